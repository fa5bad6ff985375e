' Voids the sales document selected in the grid, either in full or, for a partial void with
' TaxFree, keeping only the selected lines voided. StornoDocumentoExec drives the whole flow in
' this order: rule checks and confirmations, an optional customer prompt, the choice of whether
' the provider payment can also be reversed, the TaxFree void, the suspended document for
' unselected lines, the document void, the voucher, and finally the per-payment-mode provider
' reversal with printing. The flow reads and writes form state shared with the rest of the class,
' such as nIdDocCorrente, oListIdVendSelected, nIdClientePerStorno, nIdDocSospeso and
' oFrmStornoProvider, and it is switched by oClientPc properties compared against "ABILITATO". The
' small query helpers read DOC_PAG_PROVIDER and DOCUMENTI and swallow errors, returning their
' starting default instead.
#Region "Imports"

Imports System.Math
Imports Priradex.Data
Imports ClassiInterfaccia
Imports ClassiArticolo.ClassiArticoli
Imports ClassiAnagrafica
Imports ClassiOperatore
Imports libTicketoEvolution
Imports libPrintDocuments
Imports Printers
Imports HardwareInterfaces
Imports System.Drawing.Printing
Imports EvBox.BorsellinoCOM
Imports EvBox.Borsellino
Imports CyreRix

#End Region

Namespace EvBox
Partial Public Class frmStorni
    Inherits frmBase

#Region "Declarations"
#End Region

#Region "Properties"

#End Region

#Region "Storno Documento"

    ''' <summary>
    ''' Opens the billing registry dialog with the provider check turned off and returns the chosen
    ''' IdAnagrafica on OK, or 0 otherwise; the caller treats 0 as "no customer" and cancels the
    ''' void.
    ''' </summary>
    Private Function GetClientePerStorno(ByVal CanEditAzienda As Boolean) As Long
        Dim nIdCliente As Long = 0
        Dim oFrm As New frmAnagraficaFatturazione(Me.Connection, 2, Nothing)
        oFrm.CanCheckAnagraficaProvider = False
        oFrm.CanEditAzienda = CanEditAzienda
        If oFrm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            nIdCliente = oFrm.IdAnagrafica
        End If
        Return nIdCliente
    End Function

    ''' <summary>
    ''' lParzialeConTaxFree selects the partial mode, which skips the rule checks and keeps the
    ''' lines already picked in oListIdVendSelected. Three flags carry the outcome: lStorna means
    ''' the rules and the user allow the void, lStornaPagamento means the provider payment is
    ''' reversed too, and lStornaDoc means the void has succeeded so far.
    ''' </summary>
    Private Sub StornoDocumentoExec(ByVal lParzialeConTaxFree As Boolean)
        Dim lStornaDoc As Boolean = False
        Dim lStornaPagamento As Boolean = False
        Dim nIdDocVenditaAssociata As Long = 0
        ' Distinct payment modes recorded in DOC_PAG_PROVIDER for the document; provider reversal
        ' at the end runs only when this list is not empty.
        Dim nIdModPagPOS As New List(Of Long)
        Dim oDocConPagato As clsDocumento = Nothing
        Dim ProvStorno As IModPagProvider

        ' On a full void any previous line selection is discarded: the list is emptied and each
        ' receipt panel loses its check image and takes its parent's background again.
        If Not lParzialeConTaxFree Then
            oListIdVendSelected.Clear()
            For Each oPanel As Windows.Forms.Panel In pnlScontrinoInside.Controls
                Dim oLblCheck As System.Windows.Forms.Label = Nothing
                For Each oControl As System.Windows.Forms.Control In oPanel.Controls
                    ' The check marker is the child control whose Tag is "CHECK"; panels without
                    ' one are left untouched.
                    If Not oControl.Tag Is Nothing AndAlso oControl.Tag.ToString() = "CHECK" Then
                        oLblCheck = oControl
                        Exit For
                    End If
                Next
                If Not oLblCheck Is Nothing Then
                    oLblCheck.Image = Nothing
                    oPanel.BackColor = oPanel.Parent.BackColor
                End If
            Next
        End If

        ' Without a selected grid row nothing is voided, and only the final focus-or-close step
        ' runs.
        If dgvDoc.SelectedRows.Count > 0 Then
            Dim lStorna As Boolean = False
            Dim sMotivoNonCheckStorno As String = ""
            If Not lParzialeConTaxFree Then
                ' The day-limit check runs only if the external check passed; both write into
                ' sMotivoNonCheckStorno, so the message shows the reason from whichever check
                ' failed.
                lStorna = CheckCanStornoExternal(nIdDocCorrente, sMotivoNonCheckStorno)
                If lStorna Then
                    lStorna = CheckGiorniStorno(nIdDocCorrente, sMotivoNonCheckStorno)
                End If
                If Not lStorna Then
                    BoxMsgBox.Message(False, "Impossibile annullare il documento " & vbCrLf & sMotivoNonCheckStorno, MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                End If

                ' The TaxFree question is asked only when a TaxFree provider exists and the
                ' document was issued with it; answering No clears lStorna and every later step is
                ' skipped.
                If lStorna AndAlso Not oTaxFreeProvider Is Nothing Then
                    If CheckDocumentoEmessoConTaxFree(nIdDocCorrente) Then
                        lStorna = BoxMsgBox.Message(False, "Documento emesso con TaxFree. Annullarlo comunque ?" & vbCrLf & "(Verrà annullato anche il documento TaxFree)", MsgBoxStyle.Information + MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                    End If
                End If

                If lStorna Then
                    If CheckDocumentoPagatoConCoupon(nIdDocCorrente) Then
                        lStorna = BoxMsgBox.Message(False, "Documento pagato anche con coupon. Annullarlo comunque ?", MsgBoxStyle.Information + MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                    End If
                End If

            Else
                lStorna = True
            End If

            ' The customer prompt needs both properties enabled and no customer chosen yet; a
            ' nonzero nIdClientePerStorno already held by the form skips it.
            If lStorna AndAlso Not oClientPc Is Nothing AndAlso oClientPc.ProprietaGenerali.GetProprieta("STORNO_GET_CLIENTE", "DISABILITATO") = "ABILITATO" AndAlso _
                        oClientPc.GetProprieta("STORNO_EMETTI_NOTADICREDITO", "DISABILITATO") = "ABILITATO" AndAlso nIdClientePerStorno = 0 Then
                ' Any error in this block is swallowed and leaves lStorna unchanged, so a failed
                ' lookup lets the void go on without a customer.
                Try
                    Dim lResetIdCliente As Long = 0
                    Dim oRs As IRecordSet = Connection.ExecuteQuery("select idtip_doc from v_documenti where iddoc = :pIDDOC", New clsParameters(":pIDDOC", nIdDocCorrente))
                    If Not oRs.EOF() AndAlso Not oRs.Fields("idtip_doc").IsNull Then
                        lResetIdCliente = oRs.Fields("idtip_doc").Value
                    End If
                    oRs.Close()
                    ' Only documents whose idtip_doc is 10 ask for a customer; cancelling the
                    ' dialog yields 0 and stops the void.
                    If lResetIdCliente = 10 Then 'SOLO SE SCONTRINO
                        nIdClientePerStorno = GetClientePerStorno(True)
                        lStorna = (nIdClientePerStorno > 0)
                    End If
                Catch ex As Exception

                End Try
            End If

            If lStorna Then
                ' TestIdDocConProvider also answers True when its query throws, so a lookup error
                ' leads into the provider branch rather than the plain confirmation.
                If TestIdDocConProvider(nIdDocCorrente) Then
                    Dim nIdDocPagConProvider As Long = Me.GetLastPagamentoConProvider(oClientPc.ClientID)
                    nIdDocVenditaAssociata = Me.GetLastDocumentoPostazione(oClientPc.ClientID)
                    ' Reversal is offered only when the current document is both the station's
                    ' newest document and its newest provider payment. For example, if both maxima
                    ' are 500 and the current document is 500, the reversal questions are asked;
                    ' if the current document is 498, the voucher prompt below is shown instead.
                    If nIdDocVenditaAssociata = nIdDocPagConProvider AndAlso nIdDocVenditaAssociata = nIdDocCorrente Then
                        nIdModPagPOS = Me.GetIdModPagConProvider(nIdDocVenditaAssociata)
                        Dim sDescModPag As String = ""
                        Try
                            ' Builds a comma-separated list of mode descriptions; any failure
                            ' while loading a mode empties the text and the message falls back to
                            ' "POS".
                            For Each nIdModPag As Long In nIdModPagPOS
                                Dim oModPag As New clsModPag(nIdModPag, Connection, False)
                                sDescModPag &= IIf(sDescModPag.Trim() = "", "", ", ") & oModPag.Descr
                            Next
                        Catch ex As Exception
                            sDescModPag = ""
                        End Try
                        If sDescModPag.Trim() = "" Then
                            sDescModPag = "POS"
                        End If
                        ' Two questions are asked, first the payment and then the document; the
                        ' paid document is loaded for reversal only when both answers are Yes, and
                        ' answering No to the second one stops everything.
                        lStornaPagamento = (BoxMsgBox.Message(False, cDescTipoDocumento & "  n° " & nIdDocCorrente.ToString() & " pagato con " & vbCrLf & sDescModPag & vbCrLf & "Stornare anche il pagamento ?", _
                            MsgBoxStyle.Question + MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes)
                        lStorna = (BoxMsgBox.Message(False, clsCulturMessages.Translate("Annullare") & " " & cDescTipoDocumento & "  n° " & nIdDocCorrente.ToString() & " ?", _
                            MsgBoxStyle.Question + MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes)
                        If lStornaPagamento Then
                            If lStorna Then
                                'Starting the void of the Ticket3
                                oDocConPagato = New clsDocumento(nIdDocVenditaAssociata, Connection)
                                ' The paid document is loaded together with its payment schedule
                                ' because the provider's Check, Storno and SomethingToPrint calls
                                ' below all receive it.
                                oDocConPagato.LoadScadenzePagamenti()
                                nIdModPagPOS = Me.GetIdModPagConProvider(nIdDocVenditaAssociata)
                            End If
                        End If
                    Else
                        ' When this is not the newest document the payment cannot be reversed;
                        ' answering Yes still voids the document, and a voucher may then cover the
                        ' paid amount.
                        lStornaPagamento = False
                        lStorna = (BoxMsgBox.Message(False, "Impossibile stornare il pagamento con POS" & vbCrLf & "quando non è l'ultimo documento emesso." & vbCrLf & "Proseguire comunque emettendo un buono ?", _
                            MsgBoxStyle.Question + MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes)
                    End If
                Else
                    lStorna = (BoxMsgBox.Message(False, clsCulturMessages.Translate("Annullare") & " " & cDescTipoDocumento & "  n° " & nIdDocCorrente.ToString() & " ?", _
                        MsgBoxStyle.Question + MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes)
                End If
            End If

            ' Lets pending dialog repaints run before the blocking steps.
            Application.DoEvents()
            If lStorna Then
                ' GetNota's result becomes the starting value of lStornaDoc, so a False result
                ' skips every step below.
                lStornaDoc = GetNota()
                If lStornaDoc AndAlso Not oTaxFreeProvider Is Nothing Then
                    If CheckDocumentoEmessoConTaxFree(nIdDocCorrente) Then
                        Dim lNccResi As Long = 0
                        ' With credit notes enabled, the next credit-note number is only read
                        ' here, not consumed, and stored with the document id and the current year
                        ' in TAXFREE_VOID before the provider void is attempted.
                        If Not oClientPc Is Nothing AndAlso oClientPc.GetProprieta("STORNO_EMETTI_NOTADICREDITO", "DISABILITATO") = "ABILITATO" Then
                            lNccResi = clsProgressivoDocumento.GetProgressivoDocumentoReadOnly(Connection, 12, 2)
                            'INSERISCO QUESTo N.C.C. come VOID PER TRASFERIRlo come resopda al CONTATORE TICKET nella tabella PROGRESSIVO_DOC !!
                            Dim cSQL As String = "INSERT INTO TAXFREE_VOID (IDDOC, ANNO_NCC, NUM_NCC) VALUES (" & _
                                                 ":pIDDOC, TO_NUMBER(TO_CHAR(SYSDATE,'YYYY')), :pNUM_NCC)"
                            Dim oParams As New clsParameters
                            oParams.Add(":pIDDOC", nIdDocCorrente)
                            oParams.Add(":pNUM_NCC", lNccResi)
                            Connection.ExecuteNonQuery(cSQL, oParams, False)
                        End If

                        lStornaDoc = False
                        ' Retry loop: on success the non-read-only progressive call consumes the
                        ' number. On failure the provider error is shown, Yes repeats through
                        ' Continue Do, and No leaves lStornaDoc False, which skips the rest of the
                        ' void.
                        Do
                            If oTaxFreeProvider.Void(nIdDocCorrente) Then
                                lStornaDoc = True
                                lNccResi = clsProgressivoDocumento.GetProgressivoDocumento(Connection, 12, False, 2)
                                BoxMsgBox.Message("Annullo operazione TaxFree terminata correttamente.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                            Else
                                If BoxMsgBox.Message("Attenzione !!! Annullo operazione TaxFree NON AVVENUTO." & vbCrLf & If(oTaxFreeProvider.ProviderError() Is Nothing, "", oTaxFreeProvider.ProviderError().Message & vbCrLf) & "Riprovare ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                    Continue Do
                                End If
                                lStornaDoc = False
                            End If
                            Exit Do
                        Loop
                    End If
                End If
                ' The lines not selected go into a new type-42 document for the same station and
                ' operator. A failure here is reported, stops the void and leaves nIdDocSospeso
                ' unchanged.
                If lStornaDoc AndAlso lParzialeConTaxFree Then
                    'Tento la CREAZIONE DI UN DOCUMENTO DI VENDITA con le righe Selezionate
                    'Devo rimuovere le righe già selezionate dall'ordine de Recordset
                    Try
                        ' The original document supplies the lines; the suspended document is
                        ' built with id 0 so that SaveDocumento creates a new one.
                        Dim oDoc As New clsDocumento(nIdDocCorrente, Connection)
                        Dim oDoc_Sospeso As New clsDocumento(0, Connection)
                        oDoc_Sospeso.TipoDocumento = New clsTipoDocumento(clsDocumento.DefTipiDocumento.DocumentoSospesoScontrino, Connection)
                        oDoc_Sospeso.Mittente = New clsAnagrafica(1, Connection) 'Mittente predefinito
                        oDoc_Sospeso.Destinatario = New clsAnagrafica(2, Connection)
                        oDoc_Sospeso.DestinatarioMerce = New clsAnagrafica(oDoc_Sospeso.Destinatario.IdAnagrafica, Connection)
                        oDoc_Sospeso.Valuta = New clsValuta(oDoc_Sospeso.Mittente.Valuta.IdValuta, Connection)
                        oDoc_Sospeso.IdOperatore = If(oOperatore Is Nothing, 0, oOperatore.IdOperatore)
                        oDoc_Sospeso.IdPostazione = oClientPc.ClientID

                        'Inserisco le righe non Selezionate nel documento sospeso
                        For Each oRiga As clsRigaDocumento In oDoc.Righe
                            Dim oRigaSelected As clsRigaDocumento = Nothing
                            ' A line counts as selected when its IdVend equals a key of
                            ' oListIdVendSelected after CLng.
                            For Each oDe As DictionaryEntry In oListIdVendSelected
                                If oRiga.IdVend = CLng(oDe.Key) Then
                                    oRigaSelected = oRiga
                                    Exit For
                                End If
                            Next
                            If oRigaSelected Is Nothing Then
                                'RIGA NON SELEZIONATA DA STORNARE
                                'Quindi va nel buono deve restare in scontrino
                                Dim oRigaClone As clsRigaDocumento = oRiga.Clone()
                                oRigaClone.IdVend = 0
                                oRigaClone.SetIdDoc(0)
                                'OCCHIO AI TAGLI E ALTRI dati collegati allo stesso IDVEND
                                oRigaClone.ListFunzioni = New System.Collections.SortedList
                                If Not oRiga.ListFunzioni Is Nothing Then
                                    For Each oFunz As DictionaryEntry In oRiga.ListFunzioni
                                        oRigaClone.ListFunzioni.Add(oFunz.Key, oFunz.Value)
                                    Next
                                End If
                                oDoc_Sospeso.Righe.Add(oRigaClone)
                            End If
                        Next
                        oDoc_Sospeso.Destinatario = New clsAnagrafica(2, Connection)
                        oDoc_Sospeso.DestinatarioMerce = New clsAnagrafica(2, Connection)
                        lStornaDoc = oDoc_Sospeso.SaveDocumento(False, False)
                        If lStornaDoc Then nIdDocSospeso = oDoc_Sospeso.IdDoc
                    Catch ex As Exception
                        lStornaDoc = False
                    Finally
                        ' The selection is cleared whether the save succeeded, failed or threw.
                        oListIdVendSelected.Clear()
                    End Try
                    If Not lStornaDoc Then
                        BoxMsgBox.Message("Impossibile salvare gli articoli non stornati in un nuovo documento." & vbCrLf & "Documento non annullato.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                    End If
                End If
                If lStornaDoc Then
                    ' The non-virtual paid amount is read before the void runs. nValorePagato
                    ' starts at 0, and the voucher logic below acts only if EseguiStornoDocumento
                    ' leaves it above 0.
                    Dim decModPagPOS As Decimal = GetPagatoNonVirtuale(nIdDocCorrente)
                    Dim nValorePagato As Decimal = 0
                    'STORNO DOCDOC e DOC_VEND del Documento Selezionato !!!
                    lStornaDoc = EseguiStornoDocumento(nValorePagato, oDocConPagato)
                    Application.DoEvents()
                    If lStornaDoc Then
                        ' When the provider payment will also be reversed, the voucher is limited
                        ' to the smaller amount. For example, a non-virtual payment of 30 against
                        ' a voided value of 50 gives Min(30, 50) = 30.
                        If lStornaPagamento AndAlso nIdDocVenditaAssociata > 0 AndAlso Not oDocConPagato Is Nothing AndAlso nIdModPagPOS.Count > 0 Then
                            If nValorePagato > 0 AndAlso decModPagPOS > 0 Then
                                If Not oClientPc Is Nothing AndAlso oClientPc.GetProprieta("STORNO_EMETTI_BUONO", "DISABILITATO") = "ABILITATO" Then
                                    EmissioneBuono(nIdDocCorrente, Min(decModPagPOS, nValorePagato))
                                End If
                            End If
                        Else 'StornoVoucheer
                            ' In every other case the whole voided value becomes a voucher,
                            ' provided STORNO_EMETTI_BUONO is enabled.
                            If nValorePagato > 0 Then
                                If Not oClientPc Is Nothing AndAlso oClientPc.GetProprieta("STORNO_EMETTI_BUONO", "DISABILITATO") = "ABILITATO" Then
                                    EmissioneBuono(nIdDocCorrente, nValorePagato)
                                End If
                            End If
                        End If
                    End If
                    Application.DoEvents()
                    If lStornaDoc Then
                        If lStornaPagamento AndAlso nIdDocVenditaAssociata > 0 AndAlso Not oDocConPagato Is Nothing AndAlso nIdModPagPOS.Count > 0 Then
                            ' Each payment mode is reversed on its own; the inner loop repeats an
                            ' attempt for as long as the user asks to retry.
                            For Each nIdModPag As Long In nIdModPagPOS
                                Dim lStornaModPag As Boolean = True
                                Do While lStornaModPag

                                    ProvStorno = Nothing

                                    ' A new wait window is shown at the top-left corner for each
                                    ' attempt and is closed and disposed in Finally;
                                    ' CaptureMessageStornoProvider writes the provider's progress
                                    ' into it.
                                    oFrmStornoProvider = New frmWaitMessage()
                                    oFrmStornoProvider.Message = "Avvio procedura di storno del pagamento..."
                                    oFrmStornoProvider.Show()
                                    oFrmStornoProvider.Location = New System.Drawing.Point(0, 0)
                                    oFrmStornoProvider.BringToFront()
                                    Application.DoEvents()
                                    'lo storno del Provider va fatto solo quando il payment è già avvenuto correttamente
                                    Try
                                        Dim lProvExists As Boolean = False

                                        ' Providers are cached per payment mode in the shared
                                        ' dictionary. An empty provider code or a failed creation
                                        ' caches Nothing, so a later pass finds the key, sees a
                                        ' Nothing provider and skips that mode without trying to
                                        ' create it again.
                                        If Not clsModPagProviderAssembly.ListModPagProvidersPostazione.ContainsKey(nIdModPag) Then
                                            'PER OGNI ELEMENTO IMPUTATO CARICA IL CORRETTO PROGRESSIVO AGGIORNANDO anche il PROGRESSIVO REPARTO
                                            Dim sCodiceProvider As String = clsModPag.GetCodModPagProviderPostazione(Connection, nIdModPag, oClientPc.ClientID)
                                            If sCodiceProvider.Trim() <> "" Then
                                                Try
                                                    ProvStorno = clsModPagProviderAssembly.CreateInstance(Connection, sCodiceProvider)
                                                    clsModPagProviderAssembly.ListModPagProvidersPostazione.Add(nIdModPag, ProvStorno)
                                                    lProvExists = Not ProvStorno Is Nothing
                                                Catch ex As Exception
                                                    clsModPagProviderAssembly.ListModPagProvidersPostazione.Add(nIdModPag, Nothing)
                                                End Try
                                            Else
                                                clsModPagProviderAssembly.ListModPagProvidersPostazione.Add(nIdModPag, Nothing)
                                            End If
                                        Else
                                            lProvExists = True
                                            ProvStorno = clsModPagProviderAssembly.ListModPagProvidersPostazione.Item(nIdModPag)
                                        End If

                                        If lProvExists AndAlso Not ProvStorno Is Nothing Then

                                            ' The handler is attached before Check and Storno and
                                            ' detached in Finally, so repeated attempts do not
                                            ' stack handlers on the cached provider.
                                            AddHandler ProvStorno.Operation, AddressOf CaptureMessageStornoProvider

                                            Dim oExcepProvider As Exception = Nothing
                                            Dim oRet As Boolean = False
                                            Try
                                                ' Storno runs only when Check succeeds; both report
                                                ' through oExcepProvider, and a thrown exception
                                                ' counts as failure.
                                                oRet = ProvStorno.Check(Connection, oDocConPagato, oExcepProvider)
                                                If oRet Then
                                                    oRet = ProvStorno.Storno(Connection, oDocConPagato, oExcepProvider)
                                                End If
                                            Catch ex As Exception
                                                oRet = False
                                            Finally
                                                RemoveHandler ProvStorno.Operation, AddressOf CaptureMessageStornoProvider
                                            End Try

                                            If oRet Then
                                                'Qual'ora il provider lo richieda stampo subito il contenuto del documento non fiscale
                                                lStornaModPag = False
                                                Try
                                                    If Not oPrinterFiscale Is Nothing Then
                                                        ' SomethingToPrint is polled again after each batch;
                                                        ' every batch is printed twice as a non-fiscal
                                                        ' document, as merchant copy and customer copy,
                                                        ' until the call returns Nothing or an empty array.
                                                        Dim aRowsString() As String = ProvStorno.SomethingToPrint(Connection, oDocConPagato)
                                                        Do While Not (aRowsString Is Nothing) AndAlso aRowsString.Length > 0
                                                            For i_copy As Integer = 1 To 2
                                                                ' lStornaDoc is True on entry, so this comparison
                                                                ' yields the result of the open call; a failed open
                                                                ' ends both loops and leaves lStornaDoc False, which
                                                                ' later skips LoadGrid.
                                                                lStornaDoc = (lStornaDoc = oPrinterFiscale.DocNonFiscaleOPEN(oDocConPagato.IdDoc))
                                                                If lStornaDoc Then
                                                                    Try
                                                                        oPrinterFiscale.DocNonFiscaleRIGA(oDocConPagato.IdDoc, 0, "--- " & IIf(i_copy = 1, "COPIA ESERCENTE", "COPIA CLIENTE") & " ---", IPrinterFiscale.TypeFont.Normal)
                                                                    Catch ex As Exception
                                                                    End Try
                                                                End If
                                                                If lStornaDoc Then
                                                                    Try
                                                                        For Each sRiga As String In aRowsString
                                                                            oPrinterFiscale.DocNonFiscaleRIGA(oDocConPagato.IdDoc, 0, sRiga, IPrinterFiscale.TypeFont.Normal)
                                                                        Next
                                                                    Catch ex As Exception
                                                                    Finally
                                                                        ' The close call sits in Finally, so a failing row
                                                                        ' still closes the open non-fiscal document.
                                                                        oPrinterFiscale.DocNonFiscaleCLOSE(oDocConPagato.IdDoc)
                                                                    End Try
                                                                Else
                                                                    Exit For
                                                                End If
                                                            Next
                                                            aRowsString = ProvStorno.SomethingToPrint(Connection, oDocConPagato)
                                                            If Not lStornaDoc Then
                                                                Exit Do
                                                            End If
                                                        Loop
                                                    End If
                                                Catch ex As Exception
                                                    'Nessuno rompe i coglioni sulla stampa del voucher, al massimo uno WARNING
                                                End Try
                                            End If
                                            ' Reset runs after every attempt, whether it succeeded
                                            ' or failed.
                                            ProvStorno.Reset(Connection)
                                            ' On failure a Yes answer repeats the attempt for the
                                            ' same mode, and a No answer moves on to the next
                                            ' mode.
                                            If Not oRet Then
                                                If Not oExcepProvider Is Nothing Then
                                                    lStornaModPag = (BoxMsgBox.Message("Errore durante lo storno del pagamento" & vbCrLf & oExcepProvider.Message & vbCrLf & "Riprovare ?", _
                                                                        MsgBoxStyle.Question + MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes)
                                                Else
                                                    lStornaModPag = (BoxMsgBox.Message("Errore durante lo storno del pagamento" & vbCrLf & "Riprovare ?", _
                                                                        MsgBoxStyle.Question + MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes)
                                                End If
                                            Else
                                                BoxMsgBox.Message("Storno del pagamento termninato con successo", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                                                lStornaModPag = False
                                            End If
                                        Else
                                            ' A payment mode without a provider is skipped
                                            ' silently.
                                            lStornaModPag = False
                                        End If
                                    Catch ex As Exception
                                        ' Errors outside the provider calls, such as in the
                                        ' provider lookup, also offer a retry.
                                        lStornaModPag = (BoxMsgBox.Message("Errore durante lo storno del pagamento" & vbCrLf & ex.Message & vbCrLf & "Riprovare ?", _
                                                           MsgBoxStyle.Question + MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes)
                                    Finally
                                        oFrmStornoProvider.Close()
                                        oFrmStornoProvider.Dispose()
                                        If Not ProvStorno Is Nothing Then
                                            ProvStorno = Nothing
                                        End If
                                    End Try
                                Loop
                            Next
                        End If
                    End If

                End If
                'ADESSO LA LOAD GRID SARA' TUTTO IL RESTO !!!
                If lStornaDoc Then
                    ' The grid is reloaded only when the whole flow ended with lStornaDoc True.
                    LoadGrid()
                End If
            End If
        End If

        ' When a voucher for the next receipt or a suspended document exists, the form closes with
        ' OK; otherwise it stays open and focus goes back through SetFocusOnKey.
        If BuonoProssimoScontrino Is Nothing AndAlso IdDocSospeso <= 0 Then
            SetFocusOnKey()
        Else
            DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' Handles the provider's Operation event; Refresh and DoEvents keep the message visible while
    ''' the provider call holds the UI thread. It does nothing when no wait window exists.
    ''' </summary>
    Private Sub CaptureMessageStornoProvider(ByVal Message As String)
        If Not oFrmStornoProvider Is Nothing Then
            oFrmStornoProvider.Message = Message
            oFrmStornoProvider.Refresh()
            Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' Returns True when DOC_PAG_PROVIDER has at least one row for the document; if the query
    ''' throws, the initial True is returned.
    ''' </summary>
    Private Function TestIdDocConProvider(ByVal IdDoc As Long) As Boolean
        Dim lOK As Boolean = True
        Try
            Dim cSQL As String = "SELECT * FROM DOC_PAG_PROVIDER WHERE IDDOC = :pIDDOC"
            Dim oRs As IRecordSet = Connection.ExecuteQuery(cSQL, New clsParameters(":pIDDOC", IdDoc))
            lOK = Not oRs.EOF
            oRs.Close()
        Catch ex As Exception

        End Try
        Return lOK
    End Function

    ''' <summary>
    ''' Collects the distinct, non-null IDMOD_PAG values for the document; an error returns whatever
    ''' was collected so far, possibly an empty list.
    ''' </summary>
    Private Function GetIdModPagConProvider(ByVal IdDoc As Object) As List(Of Long)
        Dim oRet As New List(Of Long)
        Try
            Dim cSQL As String = "SELECT IDMOD_PAG FROM DOC_PAG_PROVIDER WHERE IDDOC = :pIDDOC"
            Dim oRs As IRecordSet = Connection.ExecuteQuery(cSQL, New clsParameters(":pIDDOC", IdDoc))
            Do While Not oRs.EOF
                If Not oRs.Fields("idmod_pag").IsNull AndAlso Not oRet.Contains(oRs.Fields("idmod_pag").Value) Then
                    oRet.Add(oRs.Fields("idmod_pag").Value)
                End If
                oRs.MoveNext()
            Loop
            oRs.Close()
        Catch ex As Exception

        End Try
        Return oRet
    End Function

    ''' <summary>
    ''' Returns the highest IDDOC with a provider payment for the station, or 0 when there is none
    ''' or the query fails.
    ''' </summary>
    Private Function GetLastPagamentoConProvider(ByVal IdPostazione As Object) As Long
        Dim nRet As Long = 0
        Try
            Dim cSQL As String = "SELECT MAX(IDDOC) AS IDDOC FROM DOC_PAG_PROVIDER WHERE IDPOSTAZIONE = :pIDPOSTAZIONE"
            Dim oRs As IRecordSet = Connection.ExecuteQuery(cSQL, New clsParameters(":pIDPOSTAZIONE", IdPostazione))
            If Not oRs.EOF AndAlso Not oRs.Fields("iddoc").IsNull Then
                nRet = oRs.Fields("iddoc").Value
            End If
            oRs.Close()
        Catch ex As Exception

        End Try
        Return nRet
    End Function

    ''' <summary>
    ''' Returns the highest IDDOC in DOCUMENTI for the station, or 0 when there is none or the query
    ''' fails; it is compared with the value above to decide whether a payment can be reversed.
    ''' </summary>
    Private Function GetLastDocumentoPostazione(ByVal IdPostazione As Object) As Long
        Dim nRet As Long = 0
        Try
            Dim cSQL As String = "SELECT MAX(IDDOC) AS IDDOC FROM DOCUMENTI WHERE IDPOSTAZIONE = :pIDPOSTAZIONE"
            Dim oRs As IRecordSet = Connection.ExecuteQuery(cSQL, New clsParameters(":pIDPOSTAZIONE", IdPostazione))
            If Not oRs.EOF AndAlso Not oRs.Fields("iddoc").IsNull Then
                nRet = oRs.Fields("iddoc").Value
            End If
            oRs.Close()
        Catch ex As Exception

        End Try
        Return nRet
    End Function

#End Region

#Region "FormLoad"

    ''' <summary>
    ''' Stops the receipt auto-scroll timer when the form closes.
    ''' </summary>
    Private Sub frmStorni_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        StopTimerAutoScroll()
    End Sub

#End Region

#Region "Eventi"
    ''' <summary>
    ''' A manual click on the receipt scrollbar stops auto-scrolling.
    ''' </summary>
    Private Sub vScrollScontrino_MouseClicked(ByVal Value As Single) Handles vScrollScontrino.MouseClicked
        StopTimerAutoScroll()
    End Sub

#End Region

End Class
End Namespace
