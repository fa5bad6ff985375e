' Handles an article key press in the sale form. First it runs a chain of checks: database
' connection, cash drawer, printer, the article's validity window, the mandatory seller and
' password protection. Then it picks a price list and adds one or more rows to the current
' Documento. Variants, proposed menus and article functions can turn one press into a parent row
' plus sub-rows that share IdGruppo and NumRiga, while nNumRigaArticoliVarianti hands out new row
' numbers. Whenever stock checks are on, every positive CheckGiacenza call for a row that is then
' not added is matched by a call with the negated quantity. After a successful press, a promotion
' loop removes the rows that the chosen promotions consume and adds them again with promo data,
' using RimuoviRigaPadreConSubRighe to undo a parent and its sub-rows together.
Imports ClassiInterfaccia
Imports ClassiArticolo
Imports ClassiArticolo.ClassiArticoli
Imports ClassiArticolo.ClassiArticoli.FunzioniArticoli
Imports ClasseOperatore

Imports HardwareInterfaces
Imports ClassiAnagrafica
Imports System.Data.SqlClient
Imports ClassiGestionePosti
Imports libTicketoEvolution

Imports Borsellino
Imports Borsellino.clsTiketDatiCassa
Imports libPrintDocuments

Imports BorsellinoCOM

Imports EvBox.Settings
Imports libTicketoEvolution.clsTipoMenu
Imports EvDigitalSignLib
Imports CyreRix.zipUtility
Imports CheckGiornaleDiFondo

Namespace EvBox
Partial Public Class frmBoxBar
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' Ret gates each stage: a check runs only while Ret is still True, so the first failing check
    ''' decides the outcome and usually the error text. bExec is separate and tracks whether a row
    ''' should still be added once the gates have passed. It can go False, for example on a declined
    ''' DIBA view, a failed stock check, a refused function or a merge into an existing row, without
    ''' making Ret False. IdVendPrec &gt; 0 marks a line from a previous sale; it skips the password
    ''' prompt, the DIBA view, variants, variant keyboards and row merging. The function has no As
    ''' clause, so the Boolean Ret is returned as Object.
    ''' </summary>
    Private Function ExecuteArticoloPressed(ByVal oArticolo As ClassiArticoli.clsArticolo, ByVal QtaArticolo As Decimal, ByVal IdVendPrec As Long, Optional ByVal IdGruppo As Long = 0, Optional ByVal NumRiga As Long = 0, Optional ByVal SubRiga As Long = 0, Optional ByVal nPrezzoVariabile As Decimal = 0, Optional ByVal oMenuProposto As usrTastieraBox.clsItemMenuProposto = Nothing)
        Dim Ret As Boolean = True
        Dim bExec As Boolean = True

        ' Clears any multi-quantity proposal left on the document by an earlier press. It is set
        ' again further down only when the receipt view proposes a multiple for this article.
        If Not Documento Is Nothing Then
            Documento.QtaProposedMultiQta = 0
        End If

        ' Every press counts as activity, so the automatic-pause countdown starts again from zero.
        ResetTimerPausaAutomatica()

        ' The error text and the last-appended row references are cleared on every press, so a
        ' caller never reads a result left over from an earlier press. Each failing stage below
        ' overwrites the text with its own message.
        cExecuteArticoloPressedError = ""
        oLastRigaDocumentoAppended = Nothing
        oLastMainRigaDocumentoAppended = Nothing

        ' The display delay timer is stopped before the checks and again just before pricing, so
        ' it cannot tick while this press is being handled.
        TimerDisplayDELAY.Stop()

        ' The connection is checked first because the later stages all query Connection: the
        ' validity window, seller, password check, price lists and stock.
        Ret = CheckConnectionEvolution()
        If Not Ret Then
            cExecuteArticoloPressedError = "Errore di connessione al database."
        End If

        If Ret Then
            ' An enabled drawer that reports itself open blocks the sale. A missing or disabled
            ' drawer is not checked at all.
            If Not oCashDrawer Is Nothing AndAlso oCashDrawer.Enabled Then
                Ret = Not oCashDrawer.IsOpen()
                If Not Ret Then
                    cExecuteArticoloPressedError = "Cassetto Aperto."
                End If
            End If
        End If

        If Ret Then
            dStartTimerResto = Nothing

            ' At this point only the presence of the printer object is tested. With
            ' lPrinterFiscale the fiscal Printer must exist, otherwise StandardPrinter must exist.
            ' The port and status checks below run only for the fiscal printer.
            If lPrinterFiscale Then
                Ret = Not Printer Is Nothing
            Else
                Ret = Not StandardPrinter Is Nothing
            End If
        End If
        ' There are two paths. If the fiscal port is closed, it is opened, or reopened, and then
        ' checked. If it is already open, only the configured status check runs.
        If Ret AndAlso lPrinterFiscale Then
            'Verifica se connessa
            If Not Printer.IsOpen Then

                '*** PATCH PER STAMPANTE CONNESSA IN USB VIA USBCOMTOOL ON N.D.S.84972
                Try
                    Try
                        ' The first open attempt. A failure is caught here so that one retry can
                        ' be made before deciding.
                        Printer.Open()
                    Catch ex As Exception

                        ' The exception text is upper-cased and searched for 'APERTA' or 'OPEN'.
                        ' When either is found, the port is closed and opened once more, and any
                        ' failure of that retry is swallowed. The IsOpen test below then decides
                        ' the outcome on its own.
                        If ex.ToString.Trim.ToUpper.Contains("APERTA") OrElse ex.ToString.Trim.ToUpper.Contains("OPEN") Then
                            Try
                                Printer.CloseComPort()
                                Printer.Open()
                            Catch ex1 As Exception
                            End Try
                        End If

                    End Try

                    ' After the open attempts, IsOpen is the only test of success. When the port
                    ' is still closed, Ret goes False and the error text stays empty.
                    If Not Printer.IsOpen Then
                        Ret = False
                    Else
                        ' The printer's own display line is blanked only when no cinema request is
                        ' in progress and VIEW_RIGA_DISPLAY_STAMPANTE is ABILITATO, which is also
                        ' the default.
                        If Not lRichiestaCinemaInCorso AndAlso ClientPC.GetProprieta("VIEW_RIGA_DISPLAY_STAMPANTE", "ABILITATO") = "ABILITATO" Then
                            Printer.DisplayText = ""
                        End If

                        ' MOD_CHECK_STAMPANTE sets how often CheckStampanteFiscale runs. SEMPRE,
                        ' the default, runs it on every press; PRIMO_ARTICOLO runs it only when
                        ' there is no document or it has no rows yet; any other value skips it and
                        ' leaves Ret True. Example: with PRIMO_ARTICOLO and 3 rows already on the
                        ' receipt, the check is skipped.
                        If ClientPC.GetProprieta("MOD_CHECK_STAMPANTE", "SEMPRE") = "SEMPRE" OrElse (ClientPC.GetProprieta("MOD_CHECK_STAMPANTE", "SEMPRE") = "PRIMO_ARTICOLO" AndAlso (Documento Is Nothing OrElse Documento.Righe.Count = 0)) Then
                            Ret = CheckStampanteFiscale(False)
                        End If
                        If Not Ret Then
                            ' The printer's own error description is preferred. The generic
                            ' communication message is used only when that description is blank.
                            If Printer.ErrorDescription.Trim <> "" Then
                                cExecuteArticoloPressedError = Printer.ErrorDescription
                            Else
                                cExecuteArticoloPressedError = "Errore di comunicazione con la stampante."
                            End If

                        End If
                    End If
                Catch ex As Exception
                    ' Any exception in the open and check sequence is reported as a communication
                    ' failure and blocks the sale.
                    cExecuteArticoloPressedError = "Errore di comunicazione con la stampante."
                    Ret = False
                End Try

            Else

                Try
                    ' Same frequency rule as on the reopen path, applied when the port was already
                    ' open.
                    If ClientPC.GetProprieta("MOD_CHECK_STAMPANTE", "SEMPRE") = "SEMPRE" OrElse (ClientPC.GetProprieta("MOD_CHECK_STAMPANTE", "SEMPRE") = "PRIMO_ARTICOLO" AndAlso (Documento Is Nothing OrElse Documento.Righe.Count = 0)) Then
                        Ret = CheckStampanteFiscale(False)
                    End If
                Catch ex As Exception
                    cExecuteArticoloPressedError = "Errore di comunicazione con la stampante."
                    ' Only this already-open path also raises the background printer-error
                    ' message; the reopen path sets the text alone.
                    BackGroundMessagePrinterError(False, "")
                    Ret = False
                End Try
            End If
        End If

        If Ret Then
            Try
                ' Only articles that have a validity definition are tested against the current
                ' moment. The rule's description is appended to the error so the operator can see
                ' when the article may be sold. An exception during this test leaves Ret as it
                ' was.
                If Not oArticolo Is Nothing AndAlso Not oArticolo.ValiditaArticolo Is Nothing Then
                    Ret = oArticolo.ValiditaArticolo.ValidAdesso(oConnection)

                    If Not Ret Then
                        cExecuteArticoloPressedError = "Articolo non valido in questo momento:" & ControlChars.CrLf & oArticolo.ValiditaArticolo.GetDescrizione
                    End If
                End If
            Catch ex As Exception

            End Try
        End If

        ' With VENDITORE_OBBLIGATORIO set to ABILITATO, a seller must be current before any sale.
        ' When none is set, a code prompt validated by clsValidatoreCodiceVenditore is shown on
        ' top of the other windows.
        If Ret AndAlso (ClientPC.ProprietaGenerali.GetProprieta("VENDITORE_OBBLIGATORIO", "DISABILITATO")) = ("ABILITATO") Then
            If VenditoreCorrente Is Nothing Then
                Dim frm As New frmCodiceInterno
                frm.TextForm = "Codice del venditore"

                Dim Validatore As New clsValidatoreCodiceVenditore()
                Dim cCodTmp As String = ""

                Validatore.Connection = Connection
                frm.Validatore = Validatore

                frm.TopMost = True
                ' A code is taken only from an OK result with a non-blank code. Cancel or a blank
                ' entry leaves cCodTmp empty, so VenditoreCorrente is left unchanged.
                If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    If frm.Codice.Trim <> "" Then
                        cCodTmp = frm.Codice

                    End If
                End If

                frm.Close()
                frm.Dispose()

                If cCodTmp.Trim <> "" Then
                    ' The code "0" clears the current seller, which then fails the requirement
                    ' just below. Any other code builds the seller from the database through
                    ' Connection.
                    If cCodTmp.Trim = "0" Then
                        VenditoreCorrente = Nothing
                    Else
                        VenditoreCorrente = New ClassiArticolo.ClassiArticoli.clsVenditore(cCodTmp, Connection)
                    End If

                End If
            End If
            ' The gate is whether a seller exists after the prompt, whatever the dialog result
            ' was. No error text is set when it fails.
            Ret = Not VenditoreCorrente Is Nothing
        End If

        ' Password-protected articles need an operator login, except for lines from a previous
        ' sale.
        If Ret AndAlso IdVendPrec = 0 AndAlso oArticolo.ProtezioneLogin Then

            ' The badge reader and the pause timer are suspended while the modal login dialog is
            ' open, and both are restored after it whatever the outcome.
            CloseBadgeReader()
            StopTimerPausaAutomatica()

            Dim frm As New frmLoginUser(Connection, ClientPC, 0, "")
            frm.TextForm = "Articolo protetto da password"

            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                If Not frm.Operatore Is Nothing Then
                    Dim Operatore As clsOperatoreBox = frm.Operatore
                    ' CheckArticoloProtettoVendite decides, for this article and the operator who
                    ' just logged in, whether the sale is allowed. Its result is converted with
                    ' CBool.
                    Ret = CBool(clsArticolo.CheckArticoloProtettoVendite(oArticolo.IdArticolo, Operatore.IdOperatore, Connection))
                    If Not Ret Then
                        cExecuteArticoloPressedError = "Articolo protetto da password ed utilizzato per questo operatore nelle ultime 24 ore."
                    End If
                Else
                    'Errore Nell'identificazione del risoluzione utente
                    Ret = False

                End If
            Else
                ' Cancelling the login, or a login that returns no operator, blocks the sale
                ' without any error text.
                Ret = False

            End If
            frm.Close()
            frm.Dispose()

            OpenBadgeReader()
            StartTimerPausaAutomatica()

        End If

        If Ret Then

            ' ArticoloSelected is set as soon as every gate has passed, before pricing. It
            ' therefore holds the article even when no row ends up being added.
            ArticoloSelected = oArticolo

            If Not Documento Is Nothing Then

                ' On the first row of a document, the default price-list types are set up again
                ' for the current system date. When the resulting default differs from the cached
                ' nIdTipoListinoDefaultBox, the cache, its description, the bottom label and the
                ' keyboard node prices are all switched to it.
                If Documento.Righe.Count = 0 Then

                    Documento.InitTipiListiniDefault(GetSysDate())
                    If nIdTipoListinoDefaultBox <> Documento.IdTipoListinoDefault Then
                        nIdTipoListinoDefaultBox = Documento.IdTipoListinoDefault

                        Dim oTL As New clsTipoListino(nIdTipoListinoDefaultBox, Connection)
                        cDescTipoListinoDefaultBox = oTL.Descr

                        Me.lblBottomMessage.Text = "Tipo Listino " & cDescTipoListinoDefaultBox
                        ' The keyboard nodes are rebound to the new list type in the document's
                        ' currency. The date and flag passed here differ from those of the reload
                        ' below.
                        usrTastieraBox.Tastiera.Root.SetAllNodiListino(Documento.Valuta.IdValuta, nIdTipoListinoDefaultBox, Date.MinValue, False)

                        CheckReadNewListiniVendita()

                    End If

                End If
                ' Sale at cost forces list type 1 on both the document and its recipient, and
                ' refreshes the cached type and label. In that case the reload check is skipped.
                ' Otherwise CheckReadNewListiniVendita decides whether the keyboard prices must be
                ' rebound.
                If lVenditaAlCosto AndAlso Documento.IdTipoListinoDefault <> 1 Then

                    Documento.IdTipoListinoDefault = 1
                    Documento.Destinatario.TipoListino = New clsTipoListino(Documento.IdTipoListinoDefault, Connection)

                    nIdTipoListinoDefaultBox = Documento.IdTipoListinoDefault

                    Dim oTL As New clsTipoListino(nIdTipoListinoDefaultBox, Connection)
                    cDescTipoListinoDefaultBox = oTL.Descr

                    Me.lblBottomMessage.Text = "Tipo Listino " & cDescTipoListinoDefaultBox

                ElseIf CheckReadNewListiniVendita() Then
                    'Popup Wait
                    Dim frm As New frmWaitMessage()
                    ' A wait popup is shown, and DoEvents lets it paint before the rebinding runs
                    ' on the same thread. The popup is closed straight after.
                    frm.TranslateObject = True

                    frm.Message = "Aggiornamento prezzi..."
                    frm.Show()
                    Application.DoEvents()
                    'Set
                    usrTastieraBox.Tastiera.Root.SetAllNodiListino(Documento.Valuta.IdValuta, nIdTipoListinoDefaultBox, GetSysDate, Not Documento.IdTipoListinoDefault = 0)
                    frm.Close()
                    frm.Dispose()
                End If
                ' oListino stays unset on the variable-price path. QtaUnitariaListino is the
                ' quantity used for every row this press adds, unless a positive QtaArticolo
                ' overrides it.
                Dim oListino As clsListino
                Dim QtaUnitariaListino As Decimal = 0


                TimerDisplayDELAY.Stop()

                ' A variable-price article adds no row here; price entry is handed to the
                ' calculator. With nPrezzoVariabile = 0 the number form opens for the operator.
                ' Otherwise the given price is set and the input is closed at once.
                If oArticolo.PrezzoVariabile Then
                    CalcSetInputPrezzo()
                    Dim ListiniArticolo As Object = oArticolo.GetCurrentListiniArticolo(Documento.Destinatario.TipoListino.IdTipoListino, Documento.Valuta.IdValuta, Date.MinValue)
                    If nPrezzoVariabile = 0 Then
                        usrCALC.CanOpenCalcForm = True
                        usrCALC.OpenNumberForm()
                    Else
                        usrCALC.SetValue(nPrezzoVariabile)
                        CalcExitInputPrezzo(False)
                    End If

                Else

                    oListino = Nothing
                    ' Choosing the price list: a sale at cost takes the article's highest-cost
                    ' list for the recipient's type. Otherwise the document's default list types
                    ' are tried in order and the first one with a current list wins, falling back
                    ' to the recipient's type. Example: defaults {3, 5} with a current list only
                    ' for 5 gives type 5; with neither, the recipient's type is used.
                    If lVenditaAlCosto Then
                        oListino = oArticolo.GetListinoDiCostoPiuAlto(Documento.Destinatario.TipoListino.IdTipoListino, Documento.Valuta.IdValuta)
                    Else

                        If Documento.TipiListinoDefault.Count = 0 Then
                            oListino = oArticolo.GetCurrentListino(Documento.Destinatario.TipoListino.IdTipoListino, Documento.Valuta.IdValuta, Documento.DataIns)

                        Else
                            For Each IdTemp As Long In Documento.TipiListinoDefault
                                oListino = oArticolo.GetCurrentListino(IdTemp, Documento.Valuta.IdValuta, Documento.DataIns)
                                If Not oListino Is Nothing Then
                                    Exit For
                                End If
                            Next


                            If oListino Is Nothing Then
                                oListino = oArticolo.GetCurrentListino(Documento.Destinatario.TipoListino.IdTipoListino, Documento.Valuta.IdValuta, Documento.DataIns)
                            End If

                        End If

                    End If

                    ' No list means no row. The error is also shown on the bottom label, and Ret
                    ' stays True.
                    If oListino Is Nothing Then
                        cExecuteArticoloPressedError = "Nessun listino valido per il prodotto"
                        lblBottomMessage.Text = cExecuteArticoloPressedError
                    End If

                    QtaUnitariaListino = 0
                    If Not oListino Is Nothing Then
                        ' The base quantity comes from the article for the chosen price id.
                        QtaUnitariaListino = oArticolo.QtaUnitariaListino(oListino.IdPrezzo)

                        'Gestione proposta multiqta menu
                        If Me.usrViewScontrino.GetProposedMultiploQTA > 0 Then
                            'Reset
                            If TestQtaDecimaliPerArticolo(oArticolo, Me.usrViewScontrino.GetProposedMultiploQTA) Then
                                ' A multiple proposed by the receipt view replaces the base
                                ' quantity only when TestQtaDecimaliPerArticolo accepts it for
                                ' this article. The proposal is reset either way, and the quantity
                                ' finally used is stored on the document. Example: base 1 with a
                                ' proposal of 6 that is accepted gives 6.
                                QtaUnitariaListino = Me.usrViewScontrino.GetProposedMultiploQTA

                            End If
                            Me.usrViewScontrino.SetProposedMultiploRESET()
                            Documento.QtaProposedMultiQta = QtaUnitariaListino
                        End If




                        ' The DIBA view runs only for a fresh press of an article flagged
                        ' ViewDibaInVendita, outside a proposed menu, when
                        ' VIEW_ART_COMPONENTI_MENU is ABILITATO. Its result can stop the add
                        ' without failing Ret.
                        If IdVendPrec = 0 AndAlso oArticolo.ViewDibaInVendita AndAlso oMenuProposto Is Nothing AndAlso ClientPC.ProprietaGenerali.GetProprieta("VIEW_ART_COMPONENTI_MENU", "ABILITATO") = "ABILITATO" Then
                            bExec = ViewDibaArticolo(oArticolo)
                        Else
                            bExec = True
                        End If
                        If bExec Then
                            'Check Giacenza_da_non_eseguire_se_e_un_menu
                            If Must_CheckGiacenza() Then
                                ' Stock is checked for the base quantity before the row exists.
                                ' Each later path that ends without adding the row calls
                                ' CheckGiacenza again with the negated quantity, so the two calls
                                ' cancel out.
                                bExec = CheckGiacenza(oArticolo, QtaUnitariaListino, Nothing)

                            End If
                        End If

                        ' FunzioniRiga gathers, keyed by IdFunzione, the article functions that
                        ' accepted the selection. When it is not empty, the row is added through
                        ' the grouped path so the functions travel with it.
                        Dim FunzioniRiga As New SortedList
                        Dim TastiereVarianti As Boolean = False
                        If bExec Then
                            'Verifica Se è stata assegana una tastiera variante
                            Try
                                If Not oArticolo.FunzioniArticolo Is Nothing Then
                                    If Not oArticolo.FunzioniArticolo.Funzioni Is Nothing Then
                                        If oArticolo.FunzioniArticolo.Funzioni.Count > 0 Then
                                            For Each Obj As DictionaryEntry In oArticolo.FunzioniArticolo.Funzioni
                                                ' Each function is cloned before CreateInstance, so
                                                ' the instance is built on the copy rather than on
                                                ' the entry held in the article's collection.
                                                Dim oFunzione As clsFunzioneArticoloCode = CType(Obj.Value, clsFunzioneArticoloCode).Clone
                                                If oFunzione.Instance Is Nothing Then
                                                    oFunzione.CreateInstance(Connection)
                                                End If
                                                If Not oFunzione.Instance Is Nothing Then
                                                    If oFunzione.Instance.ActionImplemented(IFunzioneArticoloActions.ArticoloSelecedImplemented) Then
                                                        ' TASTIERE_VARIANTI_ARTICOLI marks a
                                                        ' variant-keyboard function. Such a function runs
                                                        ' only on a fresh press. Because the flag is
                                                        ' overwritten on each loop pass, its final value
                                                        ' comes from the last function that implements the
                                                        ' selection action, and a True value suppresses the
                                                        ' variants dialog below.
                                                        TastiereVarianti = (oFunzione.Codice = "TASTIERE_VARIANTI_ARTICOLI")

                                                        If Not TastiereVarianti OrElse IdVendPrec = 0 Then

                                                            ' A function that refuses the selection ends the
                                                            ' loop, blocks the add and fails the whole press; it
                                                            ' may write its own reason into
                                                            ' cExecuteArticoloPressedError. SortedList.Add
                                                            ' throws on a repeated IdFunzione. The surrounding
                                                            ' Catch then ends the loop, keeping the functions
                                                            ' gathered so far.
                                                            If Not oFunzione.Instance.ExecuteOnArticoloSelected(Connection, Documento, oArticolo, cExecuteArticoloPressedError) Then
                                                                bExec = False
                                                                Ret = False
                                                                Exit For
                                                            Else
                                                                FunzioniRiga.Add(oFunzione.IdFunzione, oFunzione)
                                                            End If
                                                        End If

                                                    End If
                                                End If
                                            Next
                                        End If

                                    End If
                                End If
                            Catch ex As Exception
                            End Try
                            ' Undoes the up-front stock check when a function refused the article.
                            If Not bExec Then
                                'La TshRiga non è stata inserita q.ta -
                                If Must_CheckGiacenza() Then
                                    CheckGiacenza(oArticolo, -QtaUnitariaListino, Nothing)
                                End If
                            End If

                        End If

                        If bExec Then
                            Dim VariantiOrdinamento As Boolean = False
                            ' The variants dialog is considered only when the article has variant
                            ' categories, the press is fresh, no variant-keyboard function is
                            ' active, and ExistsAlemnoUnaVarianteValida finds at least one usable
                            ' variant.
                            If oArticolo.VariantiArticoloCategoria.Count > 0 AndAlso IdVendPrec = 0 AndAlso Not TastiereVarianti Then
                                'Fare solo se ce n'è almeno una
                                VariantiOrdinamento = ExistsAlemnoUnaVarianteValida(oArticolo)
                            End If


                            If VariantiOrdinamento Then
                                ' Every variant sub-row is passed a discount of 100. When
                                ' VARIANTI_A_PAGAMENTO is PAGAMENTO, the value becomes 0 instead.
                                Dim ScontoVarianti As Decimal = 100

                                If (ClientPC.ProprietaGenerali.GetProprieta("VARIANTI_A_PAGAMENTO", "GRATIS")) = ("PAGAMENTO") Then
                                    ScontoVarianti = 0
                                End If
                                If oMenuProposto Is Nothing Then
                                    ' And binds tighter than OrElse, so this reads (min 0 and max
                                    ' 0) or (min 1 and max 1). Those pairs use the direct flow,
                                    ' where the dialog result is applied at once. Any other pair,
                                    ' such as min 1 with max 3, uses the collected flow below.
                                    If oArticolo.QtaMinVariantiInVendita = 0 AndAlso oArticolo.QtaMaxVariantiInVendita = 0 OrElse oArticolo.QtaMinVariantiInVendita = 1 AndAlso oArticolo.QtaMaxVariantiInVendita = 1 Then


                                        ' The client's TOLLERANZA_TOUCH overrides the general one,
                                        ' whose default is "10". A value of "0" or a non-numeric
                                        ' value falls back to 10. Example: "25" gives 25, "abc"
                                        ' gives 10 and "0" gives 10.
                                        Dim cToll As String = ClientPC.GetProprieta("TOLLERANZA_TOUCH", [ClientPC].ProprietaGenerali.GetProprieta("TOLLERANZA_TOUCH", "10"))

                                        Dim nToll As Single = CSng(If(cToll = "0" OrElse Not IsNumeric(cToll), 10, Single.Parse(cToll)))

                                        ' Scroll-touch is on only when the effective
                                        ' TASTIERABOX_SCROLLTOUCH_ENABLED value, client first and
                                        ' then general, is ABILITATO.
                                        Dim bScrollTouchEnable As Boolean = ClientPC.GetProprieta("TASTIERABOX_SCROLLTOUCH_ENABLED", [ClientPC].ProprietaGenerali.GetProprieta("TASTIERABOX_SCROLLTOUCH_ENABLED", "DISABILITATO")) = "ABILITATO"

                                        Dim frmVar As New frmVariantiRigaVendita(Connection, oArticolo, Documento, nToll, bScrollTouchEnable, Must_CheckGiacenza, SESSION_ID_GIACENZA, nCatGiacenza_VENDITA)
                                        If frmVar.ShowDialog = Windows.Forms.DialogResult.OK Then

                                            ' OK with nothing chosen fails only when at least one
                                            ' variant is required. Otherwise the main row alone is
                                            ' added as a group under a new number.
                                            If frmVar.VariantiSelected.Count = 0 Then
                                                If oArticolo.QtaMinVariantiInVendita > 0 Then
                                                    Ret = False
                                                Else
                                                    usrCALC.CanOpenCalcForm = True
                                                    'chiamata per quella principale con gruppo e subriga settate
                                                    If FunzioniRiga.Count > 0 Then
                                                        'eseguita subito
                                                        nNumRigaArticoliVarianti += 1
                                                        ' When functions are present, the group is always 1,
                                                        ' even if the caller passed an IdGruppo.
                                                        Ret = AggiungiRigaDocumentoGruppo(oArticolo, QtaUnitariaListino, oListino.TipoListino.IdTipoListino, 1, nNumRigaArticoliVarianti, 0, 0, FunzioniRiga)
                                                    Else
                                                        'eseguita subito
                                                        nNumRigaArticoliVarianti += 1
                                                        If IdGruppo > 0 Then
                                                            Ret = AggiungiRigaDocumentoGruppo(oArticolo, QtaUnitariaListino, oListino.TipoListino.IdTipoListino, IdGruppo, nNumRigaArticoliVarianti, 0, 0, FunzioniRiga)
                                                        Else
                                                            Ret = AggiungiRigaDocumentoGruppo(oArticolo, QtaUnitariaListino, oListino.TipoListino.IdTipoListino, 1, nNumRigaArticoliVarianti, 0, 0, FunzioniRiga)
                                                        End If

                                                    End If
                                                End If
                                            Else
                                                ' OK with variants: the main row takes a new number,
                                                ' and each chosen variant becomes sub-row 1, 2 and
                                                ' so on under the same group and NumRiga, with no
                                                ' functions. Example: two variants in group G with
                                                ' number N give rows (G,N,0), (G,N,1) and (G,N,2).
                                                ' The loop stops at the first add that fails.
                                                usrCALC.CanOpenCalcForm = True
                                                'prima la riga principale
                                                nNumRigaArticoliVarianti += 1
                                                Dim NumRigaPrincipale As Long = nNumRigaArticoliVarianti
                                                If IdGruppo > 0 Then
                                                    Ret = AggiungiRigaDocumentoGruppo(oArticolo, QtaUnitariaListino, oListino.TipoListino.IdTipoListino, IdGruppo, NumRigaPrincipale, 0, 0, FunzioniRiga)
                                                Else
                                                    Ret = AggiungiRigaDocumentoGruppo(oArticolo, QtaUnitariaListino, oListino.TipoListino.IdTipoListino, 1, NumRigaPrincipale, 0, 0, FunzioniRiga)
                                                End If


                                                If Ret Then
                                                    'ora le variati
                                                    Dim IdSubRiga As Long = 0
                                                    For Each oArt As clsArticolo In frmVar.VariantiSelected

                                                        IdSubRiga += 1

                                                        If IdGruppo > 0 Then
                                                            Ret = AggiungiRigaDocumentoGruppo(oArt, QtaUnitariaListino, oListino.TipoListino.IdTipoListino, IdGruppo, NumRigaPrincipale, IdSubRiga, ScontoVarianti, Nothing)
                                                        Else
                                                            Ret = AggiungiRigaDocumentoGruppo(oArt, QtaUnitariaListino, oListino.TipoListino.IdTipoListino, 1, NumRigaPrincipale, IdSubRiga, ScontoVarianti, Nothing)
                                                        End If

                                                        If Not Ret Then
                                                            Exit For
                                                        End If

                                                    Next

                                                End If

                                            End If


                                        Else

                                            ' Cancel fails when variants are required. Otherwise
                                            ' the plain main row is added without any group or row
                                            ' numbering.
                                            If oArticolo.QtaMinVariantiInVendita > 0 Then
                                                Ret = False
                                            Else
                                                usrCALC.CanOpenCalcForm = True
                                                'chiamata per quella principale e basta
                                                Ret = AggiungiRigaDocumento(oArticolo, QtaUnitariaListino, oListino.TipoListino.IdTipoListino, 0)
                                            End If

                                        End If

                                        frmVar.Dispose()

                                        ' Any failed outcome of the dialog undoes the up-front
                                        ' stock check.
                                        If Not Ret Then
                                            If Must_CheckGiacenza() Then
                                                CheckGiacenza(oArticolo, -QtaUnitariaListino, Nothing)
                                            End If
                                        End If

                                    Else

                                        'chiedere
                                        'eseguire la gestione delle MINIME e MASSIME VARIANTI
                                        Dim TempColl As New Collection

                                        Dim cToll As String = ClientPC.GetProprieta("TOLLERANZA_TOUCH", [ClientPC].ProprietaGenerali.GetProprieta("TOLLERANZA_TOUCH", "10"))

                                        Dim nToll As Single = CSng(If(cToll = "0" OrElse Not IsNumeric(cToll), 10, Single.Parse(cToll)))

                                        Dim bScrollTouchEnable As Boolean = ClientPC.GetProprieta("TASTIERABOX_SCROLLTOUCH_ENABLED", [ClientPC].ProprietaGenerali.GetProprieta("TASTIERABOX_SCROLLTOUCH_ENABLED", "DISABILITATO")) = "ABILITATO"

                                        Dim frmVar As New frmVariantiRigaVendita(Connection, oArticolo, Documento, nToll, bScrollTouchEnable, Must_CheckGiacenza, SESSION_ID_GIACENZA, nCatGiacenza_VENDITA)
                                        If frmVar.ShowDialog = Windows.Forms.DialogResult.OK Then
                                            ' Here, OK with nothing chosen always fails, unlike
                                            ' the direct flow. Cancel sets Ret True so that just
                                            ' the main row is added, unless variants are required.
                                            If frmVar.VariantiSelected.Count = 0 Then
                                                Ret = False
                                            Else
                                                Ret = True
                                                For Each oArt As clsArticolo In frmVar.VariantiSelected
                                                    TempColl.Add(oArt)
                                                Next

                                            End If
                                        Else
                                            If oArticolo.QtaMinVariantiInVendita > 0 Then
                                                Ret = False
                                            Else
                                                'In Caso sia annullata la richiesta aggiungo la quella principale e basta
                                                Ret = True
                                            End If
                                        End If
                                        frmVar.Dispose()
                                        If Ret Then
                                            usrCALC.CanOpenCalcForm = True
                                            'prima la riga principale - eseguita dopo
                                            nNumRigaArticoliVarianti += 1
                                            Dim NumRigaPrincipale As Long = nNumRigaArticoliVarianti
                                            ' With a caller-supplied group or row number, the main
                                            ' row reuses NumRiga so the variants attach to the
                                            ' caller's row. With IdGruppo 0 and NumRiga set, group
                                            ' 1 is used. The counter is incremented either way.
                                            ' With no variants chosen, the main row is added
                                            ' without grouping.
                                            If TempColl.Count > 0 Then
                                                If IdGruppo > 0 OrElse NumRiga > 0 Then
                                                    NumRigaPrincipale = NumRiga
                                                    Ret = AggiungiRigaDocumentoGruppo(oArticolo, QtaUnitariaListino, oListino.TipoListino.IdTipoListino, If(IdGruppo > 0, IdGruppo, 1), NumRiga, 0, 0, FunzioniRiga)
                                                Else
                                                    Ret = AggiungiRigaDocumentoGruppo(oArticolo, QtaUnitariaListino, oListino.TipoListino.IdTipoListino, 1, NumRigaPrincipale, 0, 0, FunzioniRiga)
                                                End If
                                            Else
                                                Ret = AggiungiRigaDocumento(oArticolo, QtaUnitariaListino, oListino.TipoListino.IdTipoListino, 0)
                                            End If

                                            If Ret Then
                                                'ora le variati
                                                Dim IdSubRiga As Long = 0
                                                ' Sub-rows are numbered from 1 in the order the
                                                ' dialog returned them, and all share the main row's
                                                ' number. The loop stops at the first failure.
                                                For Each oArt As clsArticolo In TempColl

                                                    IdSubRiga += 1

                                                    If IdGruppo > 0 Then
                                                        Ret = AggiungiRigaDocumentoGruppo(oArt, QtaUnitariaListino, oListino.TipoListino.IdTipoListino, IdGruppo, NumRigaPrincipale, IdSubRiga, ScontoVarianti, Nothing)
                                                    Else
                                                        Ret = AggiungiRigaDocumentoGruppo(oArt, QtaUnitariaListino, oListino.TipoListino.IdTipoListino, 1, NumRigaPrincipale, IdSubRiga, ScontoVarianti, Nothing)
                                                    End If

                                                    If Not Ret Then
                                                        Exit For
                                                    End If

                                                Next

                                            End If
                                        End If

                                        ' Undoes the up-front stock check when this flow fails or
                                        ' is refused.
                                        If Not Ret Then
                                            If Must_CheckGiacenza() Then
                                                CheckGiacenza(oArticolo, -QtaUnitariaListino, Nothing)
                                            End If
                                        End If

                                    End If


                                Else
                                    'gestiamo il menu Proposto
                                    usrCALC.CanOpenCalcForm = True
                                    'Riga Principale menu
                                    nNumRigaArticoliVarianti += 1
                                    ' For a proposed menu, no dialog is shown. The main row goes
                                    ' into group 1 under a new number, and each item of type "V"
                                    ' becomes a sub-row built from its product id, with the same
                                    ' quantity and ScontoVarianti. Items of any other type are
                                    ' skipped.
                                    Dim NumRigaPrincipale As Long = nNumRigaArticoliVarianti
                                    'eseguita dopo
                                    Ret = AggiungiRigaDocumentoGruppo(oArticolo, QtaUnitariaListino, oListino.TipoListino.IdTipoListino, 1, NumRigaPrincipale, 0, 0, FunzioniRiga)
                                    If Ret Then
                                        Dim IdSubRiga As Long = 0
                                        For Each oItem As usrTastieraBox.clsItemMenuProposto In oMenuProposto.Items

                                            If oItem.Tipo = "V" Then

                                                Dim oArt As New clsArticolo(oItem.IdProdotto, Connection)
                                                IdSubRiga += 1
                                                Ret = AggiungiRigaDocumentoGruppo(oArt, QtaUnitariaListino, oListino.TipoListino.IdTipoListino, 1, NumRigaPrincipale, IdSubRiga, ScontoVarianti, Nothing)
                                                If Not Ret Then
                                                    Exit For
                                                End If
                                            End If
                                        Next
                                    End If
                                    If Not Ret Then
                                        If Must_CheckGiacenza() Then
                                            ' Undoes the up-front stock check when the menu rows
                                            ' could not all be added.
                                            CheckGiacenza(oArticolo, -QtaUnitariaListino, Nothing)
                                        End If
                                    End If

                                End If

                            ElseIf FunzioniRiga.Count > 0 Then
                                'Mod PER FUNZIONALITA PreListClass
                                nNumRigaArticoliVarianti += 1
                                ' With article functions but no variants, the row is always
                                ' grouped, in group 1 under a new number, so FunzioniRiga is
                                ' attached. Each function that implements the added action then
                                ' runs, even when the add failed. Exceptions from those functions
                                ' are swallowed.
                                Ret = AggiungiRigaDocumentoGruppo(oArticolo, QtaUnitariaListino, oListino.TipoListino.IdTipoListino, 1, nNumRigaArticoliVarianti, 0, 0, FunzioniRiga)
                                Try
                                    For Each Obj As DictionaryEntry In FunzioniRiga
                                        Dim Item As clsFunzioneArticoloCode = CType(Obj.Value, clsFunzioneArticoloCode)
                                        If Not Item Is Nothing AndAlso Not Item.Instance Is Nothing AndAlso Item.Instance.ActionImplemented(IFunzioneArticoloActions.ArticoloAddedImplemented) Then
                                            Item.Instance.ExecuteOnArticoloAdded(Connection, Documento, oArticolo, cExecuteArticoloPressedError)
                                        End If
                                    Next
                                Catch ex As Exception
                                End Try

                                If Not Ret Then
                                    ' The add method's own error text takes precedence. The
                                    ' generic message, built from the description and quantity, is
                                    ' used only when that text is blank.
                                    If cAggiungiRigaDocumentoError.Trim = "" Then
                                        cExecuteArticoloPressedError = "Errore nell'aggiunta della riga con articolo " & oArticolo.Descr & " Q.ta' " & CStr(QtaUnitariaListino)
                                    Else
                                        cExecuteArticoloPressedError = cAggiungiRigaDocumentoError
                                    End If
                                End If
                                If Not Ret Then
                                    If Must_CheckGiacenza() Then
                                        CheckGiacenza(oArticolo, -QtaUnitariaListino, Nothing)
                                    End If
                                End If

                            Else

                                'Se Il Flag è Disabilitato Ed Aggiungo non rende Tutti gli articoli non unitari
                                If IdVendPrec = 0 AndAlso Not lScontrinoUnaRigaUnaQuantita Then
                                    'If article has been already added and not yet printed, increase the number of product, if not create a new row
                                    If (IdGruppo = 0 AndAlso NumRiga = 0) And Me.usrViewScontrino.IsSingleSelected Then

                                        ' The selected row is merged into when it holds the same
                                        ' article, has no promo and has no variants. Its quantity
                                        ' grows by the base quantity, the printer display is
                                        ' updated and the row is scrolled into view, and bExec
                                        ' goes False so no new row is created. Example: Qta 2 with
                                        ' a base of 1 gives Qta 3.
                                        If Me.usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino.Articolo.IdArticolo = oArticolo.IdArticolo Then
                                            If Me.usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino.IdPromo = 0 AndAlso Not Me.usrViewScontrino.GetIsRigaConVarianti(Me.usrViewScontrino.GetLastSelectedViewRigaScontrino) Then
                                                bExec = oArticolo.FlagBilancia
                                                ' For scale items, bExec stays True. So a matching
                                                ' row is left as it is and a new row is added.
                                                If Not oArticolo.FlagBilancia Then

                                                    Me.usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino.Qta += QtaUnitariaListino
                                                    WritePrinterDisplayRigaSelectedUpdate(Me.usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino, False)
                                                    Me.usrViewScontrino.EnsureVisibleRigaScontrino(Me.usrViewScontrino.GetLastSelectedViewRigaScontrino)
                                                End If
                                            End If
                                        Else
                                            ' When the selected row holds a different article,
                                            ' SelectViewRigaXArticolo looks for a row of this
                                            ' article. A row it finds is merged under the same
                                            ' rules.
                                            usrCALC.CanOpenCalcForm = True
                                            If Me.usrViewScontrino.SelectViewRigaXArticolo(oArticolo, True) Then
                                                If Me.usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino.IdPromo = 0 AndAlso Not Me.usrViewScontrino.GetIsRigaConVarianti(Me.usrViewScontrino.GetLastSelectedViewRigaScontrino) Then
                                                    bExec = oArticolo.FlagBilancia
                                                    If Not oArticolo.FlagBilancia Then

                                                        Me.usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino.Qta += QtaUnitariaListino
                                                        WritePrinterDisplayRigaSelectedUpdate(Me.usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino, False)
                                                        Me.usrViewScontrino.EnsureVisibleRigaScontrino(Me.usrViewScontrino.GetLastSelectedViewRigaScontrino)
                                                    End If
                                                End If
                                            End If
                                        End If
                                    Else
                                        ' Without a single selection, or when a group or row
                                        ' number was passed, the merge needs IdGruppo and NumRiga
                                        ' both 0 and a matching row with no promo. Unlike the
                                        ' single-selection branch, rows with variants are not
                                        ' excluded here.
                                        usrCALC.CanOpenCalcForm = True
                                        If IdGruppo = 0 AndAlso NumRiga = 0 AndAlso Me.usrViewScontrino.SelectViewRigaXArticolo(oArticolo, True) AndAlso Me.usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino.IdPromo = 0 Then
                                            bExec = oArticolo.FlagBilancia
                                            If Not oArticolo.FlagBilancia Then

                                                Me.usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino.Qta += QtaUnitariaListino
                                                WritePrinterDisplayRigaSelectedUpdate(Me.usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino, False)
                                                Me.usrViewScontrino.EnsureVisibleRigaScontrino(Me.usrViewScontrino.GetLastSelectedViewRigaScontrino)
                                            End If
                                        End If
                                    End If
                                End If


                                ' bExec still True means a new row is needed: the article is on
                                ' the scale, no row could be merged, merging is off, or the line
                                ' comes from a previous sale.
                                If bExec Then
                                    'E' un articolo unitario Oppure creo perchè non ne e' gia' stato inserito nessuno...
                                    usrCALC.CanOpenCalcForm = True

                                    ' Lines from a previous sale keep their IdVendPrec link
                                    ' together with the caller's group, row and sub-row. A
                                    ' positive QtaArticolo replaces the base quantity.
                                    If IdVendPrec > 0 Then
                                        'Era mandato mancato del lavoro pre-sbarrato
                                        If QtaArticolo > 0 Then
                                            'mando mancato dal pre-sbarrato
                                            Ret = AggiungiRigaDocumentoConIdVendPrec(oArticolo, QtaArticolo, oListino.TipoListino.IdTipoListino, IdVendPrec, IdGruppo, NumRiga, SubRiga)
                                        Else
                                            'non erano st mandati mancati dal lavoro presbarrato
                                            Ret = AggiungiRigaDocumentoConIdVendPrec(oArticolo, QtaUnitariaListino, oListino.TipoListino.IdTipoListino, IdVendPrec, IdGruppo, NumRiga, SubRiga)
                                        End If
                                    Else
                                        'Aggiunta riga normale
                                        Me.usrViewScontrino.UnselectAll()
                                        ' A positive QtaArticolo replaces the base quantity. A
                                        ' sale at cost passes the whole list object. A caller
                                        ' group or row number uses the grouped add with IdGruppo
                                        ' exactly as given, even 0. Otherwise a plain row is
                                        ' added.
                                        If QtaArticolo > 0 Then
                                            If lVenditaAlCosto Then
                                                Ret = AggiungiRigaDocumento(oArticolo, QtaArticolo, oListino)
                                            ElseIf IdGruppo > 0 OrElse NumRiga > 0 Then
                                                Ret = AggiungiRigaDocumentoGruppo(oArticolo, QtaArticolo, oListino.TipoListino.IdTipoListino, IdGruppo, NumRiga, 0, 0, Nothing)
                                            Else
                                                Ret = AggiungiRigaDocumento(oArticolo, QtaArticolo, oListino.TipoListino.IdTipoListino, 0)
                                            End If

                                            If Not Ret Then

                                                ' The add method's error text takes precedence over
                                                ' the generic message, which quotes QtaArticolo.
                                                If cAggiungiRigaDocumentoError.Trim = "" Then
                                                    cExecuteArticoloPressedError = "Errore nell'aggiunta della riga con articolo " & oArticolo.Descr & " Q.ta' " & CStr(QtaArticolo)

                                                Else
                                                    cExecuteArticoloPressedError = cAggiungiRigaDocumentoError
                                                End If

                                            End If

                                        Else
                                            If lVenditaAlCosto Then
                                                Ret = AggiungiRigaDocumento(oArticolo, QtaUnitariaListino, oListino)
                                            ElseIf IdGruppo > 0 OrElse NumRiga > 0 Then
                                                Ret = AggiungiRigaDocumentoGruppo(oArticolo, QtaUnitariaListino, oListino.TipoListino.IdTipoListino, IdGruppo, NumRiga, 0, 0, Nothing)
                                            Else
                                                Ret = AggiungiRigaDocumento(oArticolo, QtaUnitariaListino, oListino.TipoListino.IdTipoListino, 0)
                                            End If

                                            If Not Ret Then
                                                ' Same error rule, but the generic message quotes
                                                ' the base quantity.
                                                If cAggiungiRigaDocumentoError.Trim = "" Then
                                                    cExecuteArticoloPressedError = "Errore nell'aggiunta della riga con articolo " & oArticolo.Descr & " Q.ta' " & CStr(QtaUnitariaListino)
                                                Else
                                                    cExecuteArticoloPressedError = cAggiungiRigaDocumentoError
                                                End If
                                            End If
                                        End If

                                    End If

                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' The receipt view's multi-quantity proposal is cleared on every way out of the article
        ' stage, failures included.
        Me.usrViewScontrino.SetProposedMultiploRESET()

        ' The promotion pass runs only after a successful press, when a price is not requested for
        ' every article and the validator has promotions loaded.
        If Ret AndAlso Not lRichiediPrezzoPerOgniArticolo AndAlso Not oPromoValidator Is Nothing AndAlso oPromoValidator.ListaPromo.Count > 0 Then

            Dim bPromoOn As Boolean = False
            Dim nCount As Long = 0

            ' The wait popup stays at the top-left corner for the whole pass, and its text is
            ' updated for each promotion. TopMost is set only when no debugger is attached.
            Dim frmPopup As New frmWaitMessage
            frmPopup.Title = "Promozioni"
            frmPopup.Message = "Verifica Promozioni..."
            If Not System.Diagnostics.Debugger.IsAttached Then
                frmPopup.TopMost = True
            End If

            frmPopup.Show()
            frmPopup.Location = New System.Drawing.Point(0, 0)
            My.Application.DoEvents()

            ' Each pass checks for applicable promotions, lets the operator choose, and rebuilds
            ' the affected rows before checking again. The loop ends when CheckPromozioni finds
            ' none, when nothing is chosen, or on any exception. ResetListaPromo in Finally runs
            ' after every pass, including the last one.
            Do
                Try

                    'Separare l'articolo aggiunto prima prgentrata della promo

                    If oPromoValidator.CheckPromozioni(Documento, Connection) > 0 Then

                        Dim ListaPromoVendita As List(Of clsPromo) = Nothing
                        ' Cancelling the choice leaves ListaPromoVendita as Nothing, which ends
                        ' the loop.
                        Dim frm As New frmPromoVendita(oPromoValidator, Connection)
                        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                            ListaPromoVendita = frm.ListaPromoSelected
                        End If
                        frm.Close()
                        frm.Dispose()

                        If Not ListaPromoVendita Is Nothing Then
                            ' With document event handling on, the receipt view is detached once,
                            ' before the first rebuild, so the removals and additions below are
                            ' not loaded into it. It is attached again after the loop.
                            If lHandlerEventiDocumentoAdded AndAlso Not bPromoOn Then
                                'Resetto lo scontrino x evitare che carichi tutte le righe inserite nella documento
                                Me.usrViewScontrino.Scontrino = Nothing
                                bPromoOn = True

                            End If
                            Dim ListaItemsArticoliPromo As New List(Of frmBoxBar.clsItemRigaListaPromo)
                            Dim ListaItemsArticoliPromoRemove As New List(Of frmBoxBar.clsItemRigaListaPromo)
                            ' ListaRigheCollegate maps each affected row key to its row.
                            ' ListaTotaliRighe adds up the quantity that all chosen promotions
                            ' together take from that row. Example: two promos taking 1 and 2 from
                            ' row K give a total of 3.
                            Dim ListaRigheCollegate As New Dictionary(Of String, clsRigaDocumento)
                            Dim ListaTotaliRighe As New Dictionary(Of String, Decimal)

                            For Each oPromo As clsPromo In ListaPromoVendita
                                For Each oGruppo As KeyValuePair(Of Long, clsGruppoPromo) In oPromo.Gruppi
                                    For Each oArticoloDaScontare As KeyValuePair(Of Long, clsGruppoPromo.clsPromoCheckQta) In oGruppo.Value.ListaArticoliScontati
                                        If Not ListaRigheCollegate.ContainsKey(oArticoloDaScontare.Value.RefRigaDocumento.KeyRiga) Then
                                            ListaRigheCollegate.Add(oArticoloDaScontare.Value.RefRigaDocumento.KeyRiga, oArticoloDaScontare.Value.RefRigaDocumento)
                                        End If
                                        If Not ListaTotaliRighe.ContainsKey(oArticoloDaScontare.Value.RefRigaDocumento.KeyRiga) Then
                                            ListaTotaliRighe.Add(oArticoloDaScontare.Value.RefRigaDocumento.KeyRiga, oArticoloDaScontare.Value.Qta)
                                        Else
                                            ListaTotaliRighe(oArticoloDaScontare.Value.RefRigaDocumento.KeyRiga) += oArticoloDaScontare.Value.Qta
                                        End If
                                    Next
                                Next

                            Next

                            For Each oRiga As KeyValuePair(Of String, clsRigaDocumento) In ListaRigheCollegate
                                ' A row larger than its promo total keeps the surplus as a
                                ' remainder item, added back later without promo data. Example:
                                ' Qta 5 with a total of 3 gives a remainder of 2. Every affected
                                ' row is then removed from the document, and its full quantity
                                ' goes back through CheckGiacenza.
                                If oRiga.Value.Qta > ListaTotaliRighe(oRiga.Key) Then
                                    'Il valore superiore è normale viene elimilato dalle righe di vendita una o + promo la consumano 
                                    'quindi ricreo un rigo con la differenza e gli permetto di essere promo
                                    'Gli articoli rimossi non vengono spostati sei dpo il check promo non ci sono altre promo che validano quell'articolo.

                                    Dim DeltaQta As Decimal = oRiga.Value.Qta - ListaTotaliRighe(oRiga.Key)
                                    ListaItemsArticoliPromoRemove.Add(New frmBoxBar.clsItemRigaListaPromo(Documento, oRiga.Value, 0, 0, 0, DeltaQta, 0, 0, 0, 0))

                                End If
                                Documento.RemoveRiga(oRiga.Value, True)
                                If Must_CheckGiacenza() Then
                                    CheckGiacenza(oRiga.Value.Articolo, -oRiga.Value.Qta, oRiga.Value)
                                End If
                            Next


                            ' Each chosen promotion gets a new counter from the database. Every
                            ' discounted line is stamped with the promo id, the counter and the
                            ' group before its data are captured.
                            For Each oPromo As clsPromo In ListaPromoVendita
                                nCount += 1

                                frmPopup.Message = nCount.ToString & " " & oPromo.Descr
                                My.Application.DoEvents()
                                Dim nContatorePromo As Long = clsPromoValidator.GetNewContatorePromo(Connection)

                                For Each oGruppo As KeyValuePair(Of Long, clsGruppoPromo) In oPromo.Gruppi
                                    Dim oGruppoObj As clsGruppoPromo = oGruppo.Value

                                    For Each oArticoloDaScontareBase As KeyValuePair(Of Long, clsGruppoPromo.clsPromoCheckQta) In oGruppoObj.ListaArticoliScontati
                                        Dim oArticoloDaScontare As clsGruppoPromo.clsPromoCheckQta = oArticoloDaScontareBase.Value
                                        Dim nIdSconto As Long = 0
                                        Dim nPercIdSconto As Long = 0
                                        Dim nQtaScontata As Decimal = 0
                                        Dim nValSconto As Decimal = 0
                                        Dim RigaArt As clsRigaDocumento = oArticoloDaScontare.RefRigaDocumento

                                        RigaArt.IdPromo = oPromo.IdPromo
                                        RigaArt.ContatorePromo = nContatorePromo
                                        RigaArt.GruppoPromo = oGruppoObj.GruppoPromo

                                        oArticoloDaScontare.RefRigaDocumento = RigaArt

                                        ' Discount data are kept only for a positive discount
                                        ' value. Percentage groups keep PercSconto, converted to
                                        ' Int64, together with the value. Quantity groups keep the
                                        ' discounted quantity and the value. Any other group keeps
                                        ' only the discount id.
                                        If oArticoloDaScontare.ValoreSconto > 0 Then
                                            nIdSconto = oGruppoObj.IdSconto
                                            If oGruppoObj.IsScontoInPercentuale Then
                                                nPercIdSconto = CType(oArticoloDaScontare.PercSconto, Int64)
                                                nValSconto = oArticoloDaScontare.ValoreSconto
                                            ElseIf oGruppoObj.IsScontoInQuantita Then
                                                nQtaScontata = oArticoloDaScontare.QtaScontata
                                                nValSconto = oArticoloDaScontare.ValoreSconto
                                            End If

                                        End If

                                        ' The captured item records the quantity the promotion
                                        ' consumes, not the row's original quantity.
                                        ListaItemsArticoliPromo.Add(New frmBoxBar.clsItemRigaListaPromo(Documento, RigaArt, oPromo.IdPromo, nContatorePromo, oGruppoObj.GruppoPromo, oArticoloDaScontare.Qta, nIdSconto, nPercIdSconto, nQtaScontata, nValSconto))

                                        'Rimozione e salvataggio delle eventuali subrighe variate (menu prpesti a tastiere con gruppi). Criterio discriminante IdGruppo e NumRiga. SubRiga = 0.
                                        For Each oRigaSub As clsRigaDocumento In Documento.Righe
                                            ' Sub-rows that share the promo row's group and number
                                            ' are removed from the document.
                                            If oRigaSub.SubRiga > 0 AndAlso oRigaSub.IdGruppo = RigaArt.IdGruppo AndAlso oRigaSub.NumRiga = RigaArt.NumRiga Then
                                                Documento.RemoveRiga(oRigaSub, True)
                                                Me.Must_CheckGiacenza()
                                            End If
                                        Next

                                    Next
                                Next

                            Next

                            'Prima le promo con gli articoli varianti e poi le promo con gli articoli non varianti
                            For Each oRigaPromo As clsItemRigaListaPromo In ListaItemsArticoliPromo

                                ' Rebuild: an item with variants gets a stock check for its
                                ' quantity and is added in group 1 under a new number. The row
                                ' just appended then receives the promo and discount data and,
                                ' when set, the original seller.
                                If oRigaPromo.RigheVarianti.Count > 0 Then
                                    'Riga Varianti

                                    Dim oLastRigaPadrePromo As clsRigaDocumento = Nothing
                                    Dim bRigaReady As Boolean = False

                                    If Must_CheckGiacenza() Then
                                        bRigaReady = CheckGiacenza(oRigaPromo.RigaPrincipale.Articolo, oRigaPromo.RigaPrincipale.Qta, Nothing)
                                    Else
                                        bRigaReady = True
                                    End If

                                    If bRigaReady Then
                                        'Append Riga Principale
                                        nNumRigaArticoliVarianti += 1
                                        AggiungiRigaDocumentoGruppoPROMO(oRigaPromo.RigaPrincipale.Articolo, oRigaPromo.RigaPrincipale.Qta, oRigaPromo.RigaPrincipale.Listino.TipoListino.IdTipoListino, 1, nNumRigaArticoliVarianti, 0, 0, oRigaPromo.RigaPrincipale.ListFunzioni)
                                    End If
                                    ' The row stamped here is the one appended right after a
                                    ' passed stock check, since oLastRigaDocumentoAppended is read
                                    ' only in that case.
                                    If bRigaReady AndAlso Not oLastRigaDocumentoAppended Is Nothing Then
                                        oLastRigaPadrePromo = oLastRigaDocumentoAppended
                                        oLastRigaDocumentoAppended.IdPromo = oRigaPromo.RigaPrincipale.IdPromo
                                        oLastRigaDocumentoAppended.ContatorePromo = oRigaPromo.RigaPrincipale.ContatorePromo
                                        oLastRigaDocumentoAppended.GruppoPromo = oRigaPromo.RigaPrincipale.GruppoPromo

                                        oLastRigaDocumentoAppended.IdSconto = oRigaPromo.RigaPrincipale.IdSconto
                                        oLastRigaDocumentoAppended.PercIdSconto = oRigaPromo.RigaPrincipale.PercIdSconto
                                        oLastRigaDocumentoAppended.ValSconto = oRigaPromo.RigaPrincipale.ValSconto
                                        oLastRigaDocumentoAppended.QtaScontata = oRigaPromo.RigaPrincipale.QtaScontata

                                        If Not oRigaPromo.RigaPrincipale.Venditore Is Nothing Then
                                            oLastRigaDocumentoAppended.Venditore = oRigaPromo.RigaPrincipale.Venditore
                                        End If

                                        ' Variant sub-rows are numbered from 1 in the order of
                                        ' RigheVarianti, under the new parent's number.
                                        Dim IdRigaVariante As Object = 0

                                        Dim bReady As Boolean = True


                                        For Each oRiga As KeyValuePair(Of Long, clsRigaDocumento) In oRigaPromo.RigheVarianti
                                            IdRigaVariante += 1

                                            If Must_CheckGiacenza() Then
                                                bReady = CheckGiacenza(oRiga.Value.Articolo, oRiga.Value.Qta, Nothing)
                                            End If

                                            If Not bReady Then
                                                Exit For
                                            End If

                                            AggiungiRigaDocumentoGruppoPROMO(oRiga.Value.Articolo, oRiga.Value.Qta, oRiga.Value.Listino.TipoListino.IdTipoListino, 1, nNumRigaArticoliVarianti, CType(IdRigaVariante, Long), 0, Nothing)

                                            ' After each variant add, every sub-row of the new
                                            ' parent is given the parent's promo id, counter,
                                            ' group and seller.
                                            For Each oRigaDocumento As clsRigaDocumento In Documento.Righe
                                                If oRigaDocumento.SubRiga > 0 AndAlso oRigaDocumento.IdGruppo = oLastRigaPadrePromo.IdGruppo AndAlso oRigaDocumento.NumRiga = oLastRigaPadrePromo.NumRiga Then

                                                    oRigaDocumento.IdPromo = oRigaPromo.RigaPrincipale.IdPromo
                                                    oRigaDocumento.ContatorePromo = oRigaPromo.RigaPrincipale.ContatorePromo
                                                    oRigaDocumento.GruppoPromo = oRigaPromo.RigaPrincipale.GruppoPromo

                                                    oRigaDocumento.Venditore = oLastRigaPadrePromo.Venditore

                                                End If
                                            Next
                                        Next

                                        ' When stock fails for any variant, the parent and all
                                        ' sub-rows added so far are removed, and their quantities
                                        ' go back through CheckGiacenza.
                                        If Not bReady Then
                                            RimuoviRigaPadreConSubRighe(oLastRigaPadrePromo)
                                        End If
                                    End If
                                Else
                                    'Riga Non Varianti
                                    Dim bRigaReady As Boolean = False
                                    ' Items without variants get the same stock check and, on
                                    ' success, a new grouped row stamped with promo, discount and
                                    ' seller data.
                                    If Must_CheckGiacenza() Then
                                        bRigaReady = CheckGiacenza(oRigaPromo.RigaPrincipale.Articolo, oRigaPromo.RigaPrincipale.Qta, Nothing)

                                    Else
                                        bRigaReady = True
                                    End If
                                    If bRigaReady Then
                                        nNumRigaArticoliVarianti += 1
                                        AggiungiRigaDocumentoGruppoPROMO(oRigaPromo.RigaPrincipale.Articolo, oRigaPromo.RigaPrincipale.Qta, oRigaPromo.RigaPrincipale.Listino.TipoListino.IdTipoListino, 1, nNumRigaArticoliVarianti, 0, 0, oRigaPromo.RigaPrincipale.ListFunzioni)

                                        If Not oLastRigaDocumentoAppended Is Nothing Then

                                            oLastRigaDocumentoAppended.IdPromo = oRigaPromo.RigaPrincipale.IdPromo
                                            oLastRigaDocumentoAppended.ContatorePromo = oRigaPromo.RigaPrincipale.ContatorePromo
                                            oLastRigaDocumentoAppended.GruppoPromo = oRigaPromo.RigaPrincipale.GruppoPromo

                                            oLastRigaDocumentoAppended.IdSconto = oRigaPromo.RigaPrincipale.IdSconto
                                            oLastRigaDocumentoAppended.PercIdSconto = oRigaPromo.RigaPrincipale.PercIdSconto
                                            oLastRigaDocumentoAppended.ValSconto = oRigaPromo.RigaPrincipale.ValSconto
                                            oLastRigaDocumentoAppended.QtaScontata = oRigaPromo.RigaPrincipale.QtaScontata


                                            If Not oRigaPromo.RigaPrincipale.Venditore Is Nothing Then
                                                oLastRigaDocumentoAppended.Venditore = oRigaPromo.RigaPrincipale.Venditore
                                            End If

                                        End If
                                    End If

                                End If

                            Next

                            'Rimozione articoli promo
                            For Each oRigaPromo As clsItemRigaListaPromo In ListaItemsArticoliPromoRemove
                                ' Remainders are added back the same way, but through the ordinary
                                ' grouped add and without any promo or discount data. Only the
                                ' seller is copied onto the rows.
                                If oRigaPromo.RigheVarianti.Count > 0 Then
                                    'Riga Varianti
                                    Dim bRigaReady As Boolean = False

                                    If Must_CheckGiacenza() Then
                                        bRigaReady = CheckGiacenza(oRigaPromo.RigaPrincipale.Articolo, oRigaPromo.RigaPrincipale.Qta, Nothing)
                                    Else
                                        bRigaReady = True
                                    End If

                                    If bRigaReady Then
                                        'Append Riga Principale
                                        nNumRigaArticoliVarianti += 1
                                        AggiungiRigaDocumentoGruppo(oRigaPromo.RigaPrincipale.Articolo, oRigaPromo.RigaPrincipale.Qta, oRigaPromo.RigaPrincipale.Listino.TipoListino.IdTipoListino, 1, nNumRigaArticoliVarianti, 0, 0, oRigaPromo.RigaPrincipale.ListFunzioni)
                                    End If
                                    Dim oLastRiga As clsRigaDocumento = Nothing
                                    If bRigaReady AndAlso Not oLastRigaDocumentoAppended Is Nothing Then
                                        oLastRiga = oLastRigaDocumentoAppended
                                        If Not oRigaPromo.RigaPrincipale.Venditore Is Nothing Then
                                            oLastRigaDocumentoAppended.Venditore = oRigaPromo.RigaPrincipale.Venditore
                                        End If

                                        Dim IdRigaVariante As Object = 0

                                        Dim bReady As Boolean = True


                                        For Each oRiga As KeyValuePair(Of Long, clsRigaDocumento) In oRigaPromo.RigheVarianti
                                            IdRigaVariante += 1

                                            If Must_CheckGiacenza() Then
                                                bReady = CheckGiacenza(oRiga.Value.Articolo, oRiga.Value.Qta, Nothing)
                                            End If

                                            If Not bReady Then
                                                Exit For
                                            End If

                                            AggiungiRigaDocumentoGruppo(oRiga.Value.Articolo, oRiga.Value.Qta, oRiga.Value.Listino.TipoListino.IdTipoListino, 1, nNumRigaArticoliVarianti, CType(IdRigaVariante, Long), 0, Nothing)

                                            For Each oRigaDocumento As clsRigaDocumento In Documento.Righe
                                                ' Sub-rows of the remainder parent are given only
                                                ' the parent's seller.
                                                If oRigaDocumento.SubRiga > 0 AndAlso oRigaDocumento.IdGruppo = oLastRiga.IdGruppo AndAlso oRigaDocumento.NumRiga = oLastRiga.NumRiga Then
                                                    oRigaDocumento.Venditore = oLastRiga.Venditore
                                                End If
                                            Next

                                        Next
                                        If Not bReady Then
                                            ' A variant that fails stock removes the whole
                                            ' remainder group, as in the promo branch.
                                            RimuoviRigaPadreConSubRighe(oLastRiga)
                                        End If
                                    End If
                                    'Riga Non Varianti
                                Else
                                    Dim bRigaReady As Boolean = False
                                    If Must_CheckGiacenza() Then
                                        bRigaReady = CheckGiacenza(oRigaPromo.RigaPrincipale.Articolo, oRigaPromo.RigaPrincipale.Qta, Nothing)

                                    Else
                                        bRigaReady = True
                                    End If
                                    If bRigaReady Then
                                        nNumRigaArticoliVarianti += 1
                                        ' A remainder without variants is added back as a new
                                        ' grouped row in group 1, and the original row's seller is
                                        ' copied onto it.
                                        AggiungiRigaDocumentoGruppo(oRigaPromo.RigaPrincipale.Articolo, oRigaPromo.RigaPrincipale.Qta, oRigaPromo.RigaPrincipale.Listino.TipoListino.IdTipoListino, 1, nNumRigaArticoliVarianti, 0, 0, oRigaPromo.RigaPrincipale.ListFunzioni)
                                        If Not oLastRigaDocumentoAppended Is Nothing Then
                                            oLastRigaDocumentoAppended.Venditore = oRigaPromo.RigaPrincipale.Venditore
                                        End If
                                    End If
                                End If
                            Next

                        Else
                            Exit Do
                        End If

                    Else
                        Exit Do
                    End If

                Catch oExc As Exception
                    ' Any exception ends the promotion pass. Rows already rebuilt stay in the
                    ' document.
                    Exit Do
                Finally
                    oPromoValidator.ResetListaPromo()
                End Try
            Loop

            If Not Documento Is Nothing Then
                ' The document's multi-quantity proposal is reset after the promotion pass as well
                ' as at the start of the press.
                Documento.QtaProposedMultiQta = 0
            End If

            If bPromoOn Then
                ' The receipt view is given the document again only if it was detached during the
                ' pass, and DoEvents lets it redraw.
                Me.usrViewScontrino.Scontrino = Documento
                My.Application.DoEvents()
            End If

            frmPopup.Close()
            frmPopup.Dispose()

        End If

        ' Ret can be True even when no row was added. This happens for a variable price, when
        ' there is no valid price list, when the DIBA view is declined, or when the stock check
        ' at 333 fails. Callers must also read
        ' cExecuteArticoloPressedError and oLastRigaDocumentoAppended, not Ret alone.
        Return Ret
    End Function

    ''' <summary>
    ''' Collects the parent's sub-rows first and removes them only after the scan, so
    ''' Documento.Righe is not changed while it is being enumerated. The parent is removed last.
    ''' When stock checks are on, each removed row's quantity goes back through CheckGiacenza. A
    ''' parent with no sub-rows is removed on its own.
    ''' </summary>
    Private Sub RimuoviRigaPadreConSubRighe(ByVal oRigaPadre As clsRigaDocumento)
        Dim ListaRigheDaRimuovere As New List(Of clsRigaDocumento)
        For Each oRigaDocumento As clsRigaDocumento In Documento.Righe
            If oRigaDocumento.SubRiga > 0 AndAlso oRigaDocumento.IdGruppo = oRigaPadre.IdGruppo AndAlso oRigaDocumento.NumRiga = oRigaPadre.NumRiga Then
                ListaRigheDaRimuovere.Add(oRigaDocumento)
            End If
        Next
        ListaRigheDaRimuovere.Add(oRigaPadre)
        For Each oRigaDaRimuovere As clsRigaDocumento In ListaRigheDaRimuovere
            If Me.Must_CheckGiacenza Then
                CheckGiacenza(oRigaDaRimuovere.Articolo, -oRigaDaRimuovere.Qta, Nothing)
            End If
            Documento.RemoveRiga(oRigaDaRimuovere, True)
        Next
    End Sub



End Class
End Namespace
