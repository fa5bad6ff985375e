' Handles the sales form's on-screen keyboard. It subscribes to the keyboard's events and sends
' each function-key code to the form's own button handlers or menu entries. Codes it does not
' match go to the external keyboard modules instead. It also shows printer error text in the
' receipt view and the bottom label. It suspends the current sale by saving it as a suspended
' document and starting a new one, and later copies a chosen suspended document row by row into
' the current sale, with stock checks, grouped rows and their sub-rows, and an undo when the user
' abandons.
Imports ClassiInterfaccia.BoxMsgBox
Imports ClassiGestionePosti
Imports ClassiArticolo
Imports ClassiArticolo.ClassiArticoli
Imports ClassiArticolo.ClassiArticoli.PromoDinamiche
Imports HardwareInterfaces.Printers
Imports ClassiArticolo.ClassiArticoli.FunzioniArticoli

Namespace EvBox
Partial Public Class frmBoxBar
    Inherits ClassiInterfaccia.frmBase





#Region "Gestione Estensioni Tastiera"




#End Region


#Region "Gestione Event Tastiera"


    ''' <summary>
    ''' Routes all five keyboard events to this form's Capture handlers; it must run before the
    ''' keyboard is used, or presses have no effect on the sale.
    ''' </summary>
    Private Sub InitEvenHandlerTastiera()
        AddHandler usrTastieraBox.ArticoloPressed, AddressOf Me.CaptureArticoloPressed
        AddHandler usrTastieraBox.FunzioneTastieraPressed, AddressOf Me.CaptureFunzioneTastieraPressed
        AddHandler usrTastieraBox.CategoriaPressed, AddressOf Me.CaptureCategoriaPressed
        AddHandler usrTastieraBox.SubMenuPressed, AddressOf Me.CaptureSubMenuPressed
        AddHandler usrTastieraBox.NodeParentChanged, AddressOf Me.CaptureNodeParentChanegd
    End Sub

    ''' <summary>
    ''' Detaches only the article handler; the other four subscriptions made in
    ''' InitEvenHandlerTastiera stay attached.
    ''' </summary>
    Private Sub ClearEventHandlerTastiera()
        RemoveHandler usrTastieraBox.ArticoloPressed, AddressOf Me.CaptureArticoloPressed
    End Sub

    ''' <summary>
    ''' Keeps the current-seller button in sync whenever keyboard navigation changes the node whose
    ''' buttons are shown.
    ''' </summary>
    Private Sub CaptureNodeParentChanegd()
        ImpostaBottoneTastieraVenditoreCorrente()
    End Sub

    ''' <summary>
    ''' Check True clears the message. Check False shows, in order of precedence: the given Message,
    ''' then the printer's own error description, then a generic printer error text. Both the
    ''' receipt view and the bottom label always get the same text.
    ''' </summary>
    Public Sub BackGroundMessagePrinterError(ByVal Check As Boolean, Optional ByVal Message As String = "")

        If Not Check Then

            ' A non-blank explicit message wins and never raises the cinema message box, unlike
            ' the two printer-text branches below.
            If Message.Trim() <> "" Then
                usrViewScontrino.BackGroundMessage = Message
                lblBottomMessage.Text = Message
            Else
                ' The printer's description is used only when the fiscal flag is set, a printer
                ' object exists and its description is non-blank; any other case falls to the
                ' generic text.
                If lPrinterFiscale AndAlso Not Me.Printer Is Nothing AndAlso Me.Printer.ErrorDescription.Trim() <> "" Then
                    usrViewScontrino.BackGroundMessage = Me.Printer.ErrorDescription
                    lblBottomMessage.Text = Me.Printer.ErrorDescription
                    If lRichiestaCinemaATM Then 'hck
                        MessageBoxRichiestaCinema(Me.Printer.ErrorDescription, MsgBoxStyle.Exclamation)
                    End If
                Else
                    usrViewScontrino.BackGroundMessage = "Errore nella stampante"
                    lblBottomMessage.Text = "Errore nella stampante"
                    If lRichiestaCinemaATM Then 'hck
                        MessageBoxRichiestaCinema("Errore nella stampante", MsgBoxStyle.Exclamation)
                    End If
                End If
            End If
        Else
            ' Check True resets both displays to empty, hiding any earlier error.
            usrViewScontrino.BackGroundMessage = ""
            lblBottomMessage.Text = ""
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Maps a keyboard function code to an action, mostly by calling the matching button's Click
    ''' handler. Codes not listed here, plus FNZ_VENDITA_AL_COSTO, continue to the external-module
    ''' search at the end.
    ''' </summary>
    Private Sub CaptureFunzioneTastieraPressed(oFunzioneTastiera As ClassiArticolo.clsFunzioneTastiera, oButtonNode As ClassiArticolo.clsButtonNode)

        ' Set True by each matched case except FNZ_VENDITA_AL_COSTO; a True value keeps external
        ' modules from running for this press.
        Dim lPressedHandled As Boolean = False

        Select Case oFunzioneTastiera.Codice

            Case "LAYOUT_SX_DX"
                OpenMenuFunzioni(False, "INVERTI_LAYOUT")
                lPressedHandled = True

            Case "FNZ_TASTIERA_BACK"
                ' Click handlers are called directly with the button as sender and empty
                ' EventArgs, so a keyboard press and a toolbar click share one code path.
                btnMenuBACK_Click(btnMenuBACK, New System.EventArgs())
                lPressedHandled = True

            Case "FNZ_TASTIERA_HOME"
                ' Consumed with no action, so an external module registered under this code is
                ' never reached.
                lPressedHandled = True

            Case "FNZ_EXIT"
                btnExit_Click(btnExit, New System.EventArgs())
                lPressedHandled = True

            Case "FNZ_ICONIZE"
                ' Iconizing runs only when the client PC property reads "ABILITATO"; otherwise the
                ' press is consumed silently.
                If oClientPc.GetProprieta("FUNZ_SERVIZIO_ICONIZE", "ABILITATO") = "ABILITATO" Then
                    btnIconize_Click(btnIconize, New System.EventArgs())
                End If
                lPressedHandled = True

            Case "FNZ_PAUSE"
                If Not Me.ClientPC Is Nothing Then
                    btnPausa_Click(btnPausa, New System.EventArgs())
                End If
                lPressedHandled = True

            Case "FNZ_UNDO"
                ' Checking Enabled keeps the keyboard from bypassing a button the form has
                ' disabled; a disabled button makes the key do nothing.
                If btnUNDO.Enabled Then
                    btnUNDO_Click(btnUNDO, New System.EventArgs())
                End If
                lPressedHandled = True

            Case "FNZ_STORNI_RESI"
                btnStorno_Click(btnStorno, New System.EventArgs())
                lPressedHandled = True

            Case "FNZ_SCONTO"
                If btnSconto.Enabled Then
                    btnSconto_Click(btnSconto, New System.EventArgs())
                End If
                lPressedHandled = True

            Case "FNZ_SERVICES"
                btnFunzioni_Click(btnFunzioni, New System.EventArgs())
                lPressedHandled = True

            Case "FNZ_CASH_DRAWER"
                If oClientPc.GetProprieta("FUNZ_SERVIZIO_APERTURA_CASSETTO", "ABILITATO") = "ABILITATO" Then
                    btnOpenCashDrawer_Click(btnOpenCashDrawer, New System.EventArgs())
                End If
                lPressedHandled = True

            Case "FNZ_BAR_CODE"

                ' The barcode form opens only in ModForm mode; in any other mode the key is
                ' swallowed.
                If BarCodeMode = DefEnumBarCodeMode.ModForm Then
                    btnBarCode_Click(btnBarCode, New System.EventArgs())
                End If
                lPressedHandled = True

            Case "FNZ_SEARCH_1"
                btnRicerca_Click(btnRicerca, New System.EventArgs())
                lPressedHandled = True

            Case "FNZ_SEARCH_2"
                btnRicercaFull_Click(btnRicercaFull, New System.EventArgs())
                lPressedHandled = True

            Case "FNZ_CARDS"
                ' Cards require the button to be both visible and enabled.
                If btnCards.Visible AndAlso btnCards.Enabled Then
                    btnCards_Click(btnCards, New System.EventArgs())
                End If
                lPressedHandled = True


            Case "FNZ_LETTURA_REPARTI"
                ' Fiscal report functions open only when IdPrintScontrino is positive; with 0 the
                ' key is consumed and nothing opens.
                If IdPrintScontrino > 0 Then
                    OpenMenuFunzioni(True, "FUNZ_SERVIZIO_LETTURA_REPARTI")
                End If
                lPressedHandled = True

            Case "FNZ_CHIUSURA_GIORNATA"
                If IdPrintScontrino > 0 Then
                    OpenMenuFunzioni(True, "FUNZ_SERVIZIO_CHIUSURA_GIORNATA")
                End If
                lPressedHandled = True

            Case "FNZ_GIORNALE_DI_FONDO"
                If IdPrintScontrino > 0 Then
                    OpenMenuFunzioni(True, "FUNZ_SERVIZIO_GIORNALE_DI_FONDO")
                End If
                lPressedHandled = True

            Case "FNZ_DATA_ORA_STAMPANTE"
                If IdPrintScontrino > 0 Then
                    OpenMenuFunzioni(True, "FUNZ_SERVIZIO_DATAORA_PRINT")
                End If
                lPressedHandled = True

            Case "FNZ_RISTAMPA_CHIUSURA"
                If IdPrintScontrino > 0 Then
                    OpenMenuFunzioni(True, "FUNZ_SERVIZIO_RISTAMPA_CHIUSURA")
                End If
                lPressedHandled = True

            Case "FNZ_RICEVUTE_FATTURE"
                ' Either a positive receipt printer id or a positive invoice printer id is enough.
                If IdPrintRicevuta > 0 OrElse IdPrintFattura > 0 Then
                    OpenMenuFunzioni(True, "FUNZ_SERVIZIO_RICEVUTE_FATTURE")
                End If
                lPressedHandled = True

            Case "FNZ_LISTINO_PREZZI"
                ' Either the fiscal or the non-fiscal receipt printer id must be positive.
                If IdPrintScontrino > 0 OrElse IdPrintScontrinoNonFiscale > 0 Then
                    OpenMenuFunzioni(True, "FUNZ_SERVIZIO_LISTINO")
                End If
                lPressedHandled = True


            Case "FNZ_INCASSO_OPERATORE"
                If IdPrintScontrino > 0 OrElse IdPrintScontrinoNonFiscale > 0 Then
                    OpenMenuFunzioni(True, "FUNZ_SERVIZIO_INCASSO_OPERATORE")
                End If
                lPressedHandled = True

            Case "FNZ_ALTRI_REPORTS"
                If IdPrintScontrino > 0 OrElse IdPrintScontrinoNonFiscale > 0 Then
                    OpenMenuFunzioni(True, "FUNZ_SERVIZIO_ALTRI_REPORTS")
                End If
                lPressedHandled = True


            Case "FNZ_ORDINI"
                btnOrdini_Click(btnOrdini, New System.EventArgs())
                lPressedHandled = True

            Case "FNZ_RITIRO_ORDINI"
                ' These order codes are consumed without action and never reach external modules.
                lPressedHandled = True

            Case "FNZ_CONSEGNA_ORDINI"
                lPressedHandled = True

            Case "FNZ_ORDINI_DA_FATTURARE"
                lPressedHandled = True

            Case "FNZ_ASSEGNA_ORDINE_A_OPERATORE"
                lPressedHandled = True

            Case "FNZ_INTEGRAZIONE"
                ' Integration needs a client PC, an open session and a True result from
                ' CheckIntegrazioni.
                If Not ClientPC Is Nothing AndAlso Not ClientPC.Sessione Is Nothing AndAlso CheckIntegrazioni() Then
                    btnIntegrazione_Click(btnIntegrazione, New System.EventArgs())
                End If
                lPressedHandled = True

            Case "FNZ_PRELIEVO_BANCOMAT"
                If Not Me.ClientPC Is Nothing Then
                    Dim oSessioneVenditoreCorrente As ClassiInterfaccia.clsSessioneBox = ClientPC.Sessione
                End If
                lPressedHandled = True

            Case "FNZ_DROP"
                If Not Me.ClientPC Is Nothing Then
                    Dim oSessioneVenditoreCorrente As ClassiInterfaccia.clsSessioneBox = ClientPC.Sessione
                End If
                lPressedHandled = True

            Case "FNZ_GRATTA_VINCI"
                If Not Me.ClientPC Is Nothing Then
                    Dim oSessioneVenditoreCorrente As ClassiInterfaccia.clsSessioneBox = ClientPC.Sessione
                End If
                lPressedHandled = True

            Case "FNZ_PREFERITI"
                lPressedHandled = True

            Case "FNZ_VENDITORE"
                OpenMenuFunzioni(False, "FUNZ_VENDITORE_ATTUALE")
                lPressedHandled = True

            Case "FNZ_TRANSAZIONE_UNITA"
                If Not ClientPC.Sessione Is Nothing Then
                    InitIdtransazioneUnita()
                End If
                lPressedHandled = True

            Case "FNZ_TAXFREE_REISSUESEARCH"
                If Not oTaxFreeProvider Is Nothing Then
                    oTaxFreeProvider.ReIssueSearch()
                End If
                lPressedHandled = True

            Case "FNZ_SOSPESO_SAVE"
                ' Suspending needs a document with at least one row; with none, only an
                ' information message appears and nothing is saved.
                If Not oDocumento Is Nothing AndAlso Me.Documento.Righe.Count > 0 Then
                    SospesoSaveScontrino()
                Else
                    ClassiInterfaccia.BoxMsgBox.Message("Attenzione !!! Selezionare prima un prodotto.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                End If
                lPressedHandled = True

            Case "FNZ_SOSPESO_LOAD"
                SospesoSearchScontrino()
                lPressedHandled = True

            Case "FNZ_VENDITA_AL_COSTO"

                ' Selling at cost starts a fresh sale: existing rows are cleared by Undo before
                ' the flag is raised.
                Dim lContinue As Boolean = False

                If Not Me.Documento Is Nothing AndAlso Me.Documento.Righe.Count > 0 Then
                    ' Confirmation is asked only when rows exist; answering No leaves the sale and
                    ' the flag untouched, and an empty document proceeds without asking.
                    lContinue = (Message("Tutti i prodotti fino ad ora selezionati verranno eliminati. Procedere ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes)
                Else
                    lContinue = True
                End If

                If lContinue Then
                    ' Undo runs first so the cleared sale starts with lVenditaAlCosto already
                    ' True. This case leaves lPressedHandled False, so an external module with the
                    ' same code is also searched.
                    Undo()
                    lVenditaAlCosto = True
                End If

        End Select

        If Not lPressedHandled Then
            ' Only codes not matched above reach the external modules. The first module whose
            ' Codice matches is created and run, and the search then stops whether it ran or not.
            ' Any exception from creating or running it is reported in a message.
            If Not ClassiArticoli.clsFunzioneTastieraExternalAssembly.Modules Is Nothing Then
                If ClassiArticoli.clsFunzioneTastieraExternalAssembly.Modules.Count > 0 Then
                    Dim oEnum As IDictionaryEnumerator = ClassiArticoli.clsFunzioneTastieraExternalAssembly.Modules.GetEnumerator()
                    Do While oEnum.MoveNext()
                        Dim oEntry As DictionaryEntry = oEnum.Current()
                        Dim oFunzioneTastieraExternalAssembly As ClassiArticoli.clsFunzioneTastieraExternalAssembly = oEntry.Value
                        If oFunzioneTastieraExternalAssembly.Codice = oFunzioneTastiera.Codice Then
                            Try
                                Dim oFunzioneTastieraExternal As ClassiArticoli.IFunzioneTastieraExternal = ClassiArticoli.clsFunzioneTastieraExternalAssembly.CreateInstance(Me.Connection, oFunzioneTastieraExternalAssembly.Codice)
                                If Not oFunzioneTastieraExternal Is Nothing AndAlso oFunzioneTastieraExternal.Execute(Me) Then
                                    ' A module whose Execute returns True is kept in
                                    ' oListFunzioniTastieraExternDocumento; one that returns False
                                    ' or is Nothing is dropped.
                                    oListFunzioniTastieraExternDocumento.Add(oFunzioneTastieraExternal)
                                End If
                            Catch ex As Exception
                                ClassiInterfaccia.BoxMsgBox.Message("Errore nell'esecuzione della funzione.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                            End Try
                            Exit Do
                        End If
                    Loop
                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' Suspends the current sale: marks it as a suspended receipt, saves it, then replaces it with
    ''' a new empty document.
    ''' </summary>
    Private Sub SospesoSaveScontrino()

        Try

            ' Both the recipient and the goods recipient are replaced by a new clsAnagrafica built
            ' from id 2 before saving.
            Documento.Destinatario = New ClassiArticolo.ClassiArticoli.clsAnagrafica(2, Connection)
            Me.Documento.DestinatarioMerce = New ClassiArticolo.ClassiArticoli.clsAnagrafica(2, Connection)

            Me.Documento.TipoDocumento = New ClassiArticolo.ClassiArticoli.clsTipoDocumento(clsDocumento.DefTipiDocumento.DocumentoSospesoScontrino, Connection) 'Scontrino Post e sospeso
            ' The type must be set before SaveDocumento so the record is stored as suspended;
            ' CreaDocumento(0) follows, so a new sale starts only after the save returns.
            Documento.SaveDocumento(False, False)
            CreaDocumento(0)

        Catch ex As Exception
            ' On failure CreaDocumento is skipped, so the same document stays on screen with its
            ' recipients and type already changed.
            ClassiInterfaccia.BoxMsgBox.Message("Errore nella sospesione dello scontrino.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
        End Try

    End Sub


    ''' <summary>
    ''' Lets the user pick a suspended document and imports it into the current sale. Picking the
    ''' same id twice in this form's lifetime asks for confirmation; for example, resuming document
    ''' 15 imports it, and resuming 15 again prompts first.
    ''' </summary>
    Private Sub SospesoSearchScontrino()
        Dim oFrmListaDoc As New frmListaDoc(Connection, ClientPC, Operatore, 42, oTaxFreeProvider)
        Dim IdDoc As Long = 0

        If oFrmListaDoc.ShowDialog() = Windows.Forms.DialogResult.OK Then
            IdDoc = oFrmListaDoc.IdDocSelected
        End If

        ' The list form is closed and disposed whether the dialog ended with OK or not; IdDoc
        ' stays 0 unless OK was chosen.
        oFrmListaDoc.Close()
        oFrmListaDoc.Dispose()

        If IdDoc > 0 Then
            ' The id is recorded before ImportDocumento runs, so a failed or abandoned import
            ' still counts as resumed.
            If Not oListScontriniResumed.Contains(IdDoc) Then
                oListScontriniResumed.Add(IdDoc)
                ImportDocumento(IdDoc)
            Else
                If Message("Attenzione !!! il documento in sospeso n. " & IdDoc.ToString() & vbCrLf & " è già stato importato." & vbCrLf &
                              "Ripetere l'operazione ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                    ImportDocumento(IdDoc)
                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' Copies the rows of suspended document IdDoc into the current sale. Top rows are added one by
    ''' one. Grouped rows bring their sub-rows with them under a new group row number. A failed
    ''' stock check asks whether to abandon: No skips that row, Yes stops and undoes.
    ''' </summary>
    Private Sub ImportDocumento(ByVal IdDoc As Long)

        Dim cMessaggio As String
        Dim oDocumento As ClassiArticolo.ClassiArticoli.clsDocumento
        Dim bAbbandona As Boolean
        Dim bCheckGiacenza As Boolean
        ' Rows of the sale before the import; a failed import undoes the sale only when it added rows.
        Dim nRigheIniziali As Integer = If(Me.Documento Is Nothing, 0, Me.Documento.Righe.Count)


        Try

            ' This local shadows the form's oDocumento: it is the suspended source, while rows are
            ' added to Me.Documento.
            oDocumento = New ClassiArticolo.ClassiArticoli.clsDocumento(IdDoc, Connection)

            bAbbandona = False

            For Each oRigaDoc As ClassiArticolo.ClassiArticoli.clsRigaDocumento In oDocumento.Righe

                ' Only top-level rows with IdStato 0 start an addition; sub-rows (SubRiga > 0) are
                ' added only inside their parent's group branch below.
                If oRigaDoc.IdStato = 0 AndAlso oRigaDoc.SubRiga = 0 Then

                    bCheckGiacenza = True
                    ' With no stock check required the row always passes.
                    If Me.Must_CheckGiacenza() Then
                        bCheckGiacenza = Me.CheckGiacenza(oRigaDoc.Articolo, oRigaDoc.Qta, Nothing)
                    End If

                    If bCheckGiacenza Then
                        ' IdGruppo 0 marks a plain row, added with its article, quantity and
                        ' price-list type.
                        If (oRigaDoc.IdGruppo = 0) Then
                            '*************Gestione Normale
                            AggiungiRigaDocumento(oRigaDoc.Articolo, oRigaDoc.Qta, oRigaDoc.Listino.TipoListino.IdTipoListino, 0)

                        Else
                            '*************Gestione dei Gruppi

                            Dim oListFunzioni As New System.Collections.SortedList()

                            ' Any exception while collecting article functions is swallowed, so
                            ' the group row is still added with whatever functions were collected
                            ' so far.
                            Try
                                If Not oRigaDoc.Articolo.FunzioniArticolo Is Nothing AndAlso
                                Not oRigaDoc.Articolo.FunzioniArticolo.Funzioni Is Nothing AndAlso
                                oRigaDoc.Articolo.FunzioniArticolo.Funzioni.Count > 0 Then

                                    For Each oEntry As DictionaryEntry In oRigaDoc.Articolo.FunzioniArticolo.Funzioni

                                        ' Each function entry is cloned, so CreateInstance and the
                                        ' importing call work on the clone rather than the entry
                                        ' in the article's collection.
                                        Dim oFunzArt As FunzioniArticoli.clsFunzioneArticoloCode = DirectCast(oEntry.Value, FunzioniArticoli.clsFunzioneArticoloCode).Clone()

                                        If oFunzArt.Instance Is Nothing Then
                                            oFunzArt.CreateInstance(Me.Connection)
                                        End If

                                        If Not oFunzArt.Instance Is Nothing Then
                                            If oFunzArt.Instance.ActionImplemented(IFunzioneArticoloActions.ArticoloImportingImplemented) Then
                                                If oFunzArt.Instance.ExecuteOnArticoloImporting(Me.Connection, oDocumento, oRigaDoc, Me.cExecuteArticoloPressedError) Then
                                                    ' Only functions that implement the importing action
                                                    ' and return True from it are kept. The SortedList
                                                    ' is keyed by IdFunzione, so a repeated id throws,
                                                    ' is caught above, and ends the collection.
                                                    oListFunzioni.Add(oFunzArt.IdFunzione, oFunzArt)
                                                End If
                                            End If
                                        End If

                                    Next

                                End If

                            Catch ex As Exception

                            End Try

                            ' Each imported group gets the next form-wide row number, shared by
                            ' the group row and all its sub-rows.
                            Me.nNumRigaArticoliVarianti = Me.nNumRigaArticoliVarianti + 1
                            AggiungiRigaDocumentoGruppo(oRigaDoc.Articolo, oRigaDoc.Qta, oRigaDoc.Listino.TipoListino.IdTipoListino, oRigaDoc.IdGruppo, Me.nNumRigaArticoliVarianti, 0, 0, oListFunzioni)

                            For Each oRigaDocArt As ClassiArticolo.ClassiArticoli.clsRigaDocumento In oDocumento.Righe

                                ' Sub-rows belong to the parent when IdGruppo and NumRiga both
                                ' match and SubRiga > 0. For example, a parent with IdGruppo 5 and
                                ' NumRiga 3 brings in the rows (5, 3, 1) and (5, 3, 2) with their
                                ' own SubRiga values.
                                If oRigaDocArt.IdGruppo = oRigaDoc.IdGruppo AndAlso oRigaDocArt.NumRiga = oRigaDoc.NumRiga AndAlso oRigaDocArt.SubRiga > 0 Then

                                    bCheckGiacenza = True
                                    If Me.Must_CheckGiacenza() Then
                                        ' Sub-rows are checked and added with the parent's
                                        ' quantity, not their own Qta.
                                        bCheckGiacenza = Me.CheckGiacenza(oRigaDocArt.Articolo, oRigaDoc.Qta, Nothing)
                                    End If

                                    If bCheckGiacenza Then
                                        AggiungiRigaDocumentoGruppo(oRigaDocArt.Articolo, oRigaDoc.Qta, oRigaDocArt.Listino.TipoListino.IdTipoListino, oRigaDoc.IdGruppo, Me.nNumRigaArticoliVarianti, oRigaDocArt.SubRiga, 0, Nothing)
                                    Else

                                        ' Answering No leaves only this sub-row out and the import
                                        ' goes on.
                                        bAbbandona = MessageQuestion("Abbandonare l'importazione ?",
                                                             MsgBoxStyle.YesNo Or MsgBoxStyle.Question,
                                                             ContentAlignment.MiddleCenter) = MsgBoxResult.Yes

                                    End If

                                End If

                                ' Abandoning ends the sub-row loop; the check below the outer loop
                                ' then ends the row loop too.
                                If bAbbandona Then
                                    Exit For
                                End If

                            Next

                        End If
                    Else

                        ' A top row that fails the stock check is skipped, together with any
                        ' sub-rows it would have brought.
                        bAbbandona = MessageQuestion("Abbandonare l'importazione ?",
                                             MsgBoxStyle.YesNo Or MsgBoxStyle.Question,
                                             ContentAlignment.MiddleCenter) = MsgBoxResult.Yes

                    End If

                End If

                If bAbbandona Then
                    Exit For
                End If

            Next

            ' An exception anywhere in the import ends it with a message, and Undo() is called in
            ' the Catch when rows were already added. Only an explicit abandon reaches this call.
            If bAbbandona Then
                Me.Undo()
            End If

        Catch ex As Exception
            ClassiInterfaccia.BoxMsgBox.Message("Errore nell'importazione dello scontrino sospeso.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
            If Me.Documento IsNot Nothing AndAlso Me.Documento.Righe.Count > nRigheIniziali Then Me.Undo()
        End Try

    End Sub


    End Class

End Namespace
