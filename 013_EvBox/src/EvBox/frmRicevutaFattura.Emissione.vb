' Builds one sales document from the order rows in the receipt panel, then saves it, records its
' payments, numbers it and prints it, and returns whether the chain succeeded. The focused type
' button picks the document type and later the printer. When none of those buttons is focused, the
' customer comes from the focused customer button and an immediate invoice is built. A single
' Boolean result runs through every stage, and each stage runs only while it is still True. A
' failed print can be retried, shown as a PDF for invoices, or undone through Abbandona. Once the
' save stage is reached, the payment lists, discounts and row controls are cleared, and modules
' registered for FINE_STAMPA_DOCUMENTO receive the new document.
Imports ClassiArticolo.ClassiArticoli
Imports ClassiAnagrafica

Namespace EvBox
Partial Public Class frmRicevutaFattura
    Inherits ClassiInterfaccia.frmBase


    ''' <summary>
    ''' Builds, saves, numbers and prints one document from the chosen order lines, and returns
    ''' whether it went through. It starts True, and an exception reaching the outer Catch makes it
    ''' return False.
    ''' </summary>
    Private Function Emissione() As Boolean


        ' The result starts True so that each later check can switch it off; every following stage
        ' tests it first, so a False set anywhere skips the remaining work.
        Emissione = True
        Try

            ' Stays 0 unless a customer is found, and 0 is what stops the emission a few lines
            ' below.
            Dim nIdAnagrafica As Long = 0

            ' These four flags are set only from oListaPagamenti after saving. Cash, prepaid or
            ' virtual payments set the first; ticket or coupon payments set the deposit flag, and
            ' tickets also set the ticket flag; on-credit payments set the last. Together they
            ' choose which follow-up records and non-fiscal slips are produced.
            Dim bIsEmittePrecontiOScontrini As Boolean = False
            Dim bIsEmitteRistorniTicket As Boolean = False
            Dim bIsEmitteRistorniDeposito As Boolean = False
            Dim bIsEmitteROinCredito As Boolean = False


            ' Looked up once, before anything else, with the PRECONTO printer type. It only gates
            ' the change-voucher branch further down, which runs just when this id is above 0.
            Dim nIdPtrStampante As Long = oClientPc.GetStampante(ClassiInterfaccia.enumTipiPrinterFatture.PRECONTO)


            ' Passed to the electronic-invoice and print routines, and set back to Nothing right
            ' before printing starts.
            Dim aRagSocOrdineFiscale As Dictionary(Of Long, Dictionary(Of String, Object)) = Nothing

            ' The receipt, cash-slip and pre-bill buttons bill nIdAnagraficaDefault, or
            ' nIdAnagraficaACredito when that id is above 0. With none of them focused, the
            ' customer comes from the customer buttons panel instead.
            If btnRICEVUTA.FocusedButton = True _
            Or btnSCONTRINO.FocusedButton = True _
            Or btnPRECONTO.FocusedButton = True Then

                nIdAnagrafica = nIdAnagraficaDefault

                If nIdAnagraficaACredito > 0 Then nIdAnagrafica = nIdAnagraficaACredito

            Else
                Dim oItemCliente As clsBtnRicevutaFattura

                ' Every control in pnlItemAnagrafica is treated as a clsBtnRicevutaFattura. A
                ' control of another type would throw, and the outer Catch would then return
                ' False.
                For Each oItemCliente In pnlItemAnagrafica.Controls

                    If oItemCliente.FocusedButton = True Then
                        nIdAnagrafica = oItemCliente.IdAnagrafica
                        ' The first focused button wins, and any later focused ones are ignored.
                        Exit For
                    End If

                Next

            End If


            ' Example: no type button is focused and no customer button is focused. nIdAnagrafica
            ' stays 0, the result becomes False and the user is asked for a customer, so no
            ' document object is ever created.
            Emissione = nIdAnagrafica > 0
            If Emissione = False Then ClassiInterfaccia.BoxMsgBox.Message("Indicare un cliente o selezionare RICEVUTA", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)


            If Emissione = True Then


                ' The document exists only in memory until SaveDocumento. The order-row state
                ' updates below are written before that save.
                Dim oNewDoc As New ClassiArticolo.ClassiArticoli.clsDocumento(Connection)

                ' The focused type button decides the document type in this order of priority.
                ' When none of the three is focused, because a customer button chose the
                ' recipient, an immediate invoice is built.
                If btnSCONTRINO.FocusedButton Then
                    oNewDoc.TipoDocumento = New ClassiArticolo.ClassiArticoli.clsTipoDocumento(clsDocumento.DefTipiDocumento.DocumentoScontrinoNORMALE, Connection)
                ElseIf btnPRECONTO.FocusedButton Then
                    oNewDoc.TipoDocumento = New ClassiArticolo.ClassiArticoli.clsTipoDocumento(clsDocumento.DefTipiDocumento.DocumentoPRE_CONTO, Connection)
                ElseIf btnRICEVUTA.FocusedButton Then
                    oNewDoc.TipoDocumento = New ClassiArticolo.ClassiArticoli.clsTipoDocumento(clsDocumento.DefTipiDocumento.DocumentoRICEVUTA_FISCALE, Connection)
                Else
                    oNewDoc.TipoDocumento = New ClassiArticolo.ClassiArticoli.clsTipoDocumento(clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA, Connection)
                End If

                ' Workstation and operator ids are copied only when those objects exist; otherwise
                ' the document keeps whatever defaults clsDocumento gives them.
                If Not oClientPc Is Nothing Then
                    oNewDoc.IdPostazione = oClientPc.ClientID
                End If

                If Not oOperatore Is Nothing Then
                    oNewDoc.IdOperatore = oOperatore.IdOperatore
                End If


                ' The sender is always the registry record with id 1. The recipient and the goods
                ' recipient are both the chosen customer, and the document currency is taken from
                ' that recipient.
                oNewDoc.Mittente = New ClassiArticolo.ClassiArticoli.clsAnagrafica(1, Connection)

                oNewDoc.Destinatario = New ClassiArticolo.ClassiArticoli.clsAnagrafica(nIdAnagrafica, Connection)
                oNewDoc.DestinatarioMerce = New ClassiArticolo.ClassiArticoli.clsAnagrafica(nIdAnagrafica, Connection)
                ' The main payment method comes from ModPagSelected. It is used as the single
                ' payment only when oListaPagamenti turns out to be empty.
                oNewDoc.ModPag = New ClassiArticolo.ClassiArticoli.clsModPag(ModPagSelected.IdModPag, Connection, False)
                oNewDoc.CondizioniDiPagamento = Nothing
                oNewDoc.Valuta = oNewDoc.Destinatario.Valuta

                ' Reused for each main row and for each of its sub-rows, so it always holds the
                ' last row built.
                Dim oNewRigaDoc As ClassiArticolo.ClassiArticoli.clsRigaDocumento = Nothing

                ' Sums the Importo of main rows only, as read from the form. It is added to
                ' nTotaleElaborato only after the document has been saved and numbered.
                Dim nTotImporto As Decimal = 0

                ' Any exception while building rows sets the result to False. That skips the state
                ' updates and the save; rows already added remain only in the in-memory document.
                Try

                    ' Each control in the receipt panel is one aggregated order line. Its
                    ' RigaAccorpata lists the main rows to bill, and each main row may carry
                    ' SubRighe.
                    For Each oItem As usrRigaOrdineDaFatturare In pnlItemRicevuta.Controls

                        For Each oRigaPr As clsRigaPrincipaleDaFatturare In oItem.RigaAccorpata.RigheDocumento


                            ' When the user changed the price, the overload taking
                            ' PrezzoModificato and a final True is used. Otherwise the constructor
                            ' gets no price at all, only the currency, the recipient's price list
                            ' and the quantity.
                            If oRigaPr.PrezzoOriginale <> oRigaPr.PrezzoModificato Then
                                ' Verifica_Modifica_Prezzo
                                oNewRigaDoc = New ClassiArticolo.ClassiArticoli.clsRigaDocumento(oRigaPr.Riga.Articolo, oNewDoc.Valuta, oNewDoc.Destinatario.TipoListino, oRigaPr.Riga.Qta, oRigaPr.PrezzoModificato, Connection, 0, True)
                            Else
                                oNewRigaDoc = New ClassiArticolo.ClassiArticoli.clsRigaDocumento(oRigaPr.Riga.Articolo, oNewDoc.Valuta, oNewDoc.Destinatario.TipoListino, oRigaPr.Riga.Qta, Connection, 0)
                            End If


                            ' These four values identify the originating order row. IdVendPrec
                            ' links the document row to its sale record, which the merge check and
                            ' the reset to state 20 both rely on.
                            oNewRigaDoc.IdGruppo = oRigaPr.Riga.IdGruppo

                            oNewRigaDoc.NumRiga = oRigaPr.Riga.NumRiga

                            oNewRigaDoc.SubRiga = oRigaPr.Riga.SubRiga

                            oNewRigaDoc.IdVendPrec = oRigaPr.Riga.IdVend

                            oNewRigaDoc.ValSconto = oRigaPr.Riga.ValSconto

                            nTotImporto += oRigaPr.Importo

                            Dim bIsAggiunta As Boolean = False


                            ' A main row matching an existing document row on group, row number,
                            ' sub-row and source sale is merged into it. Quantities and value
                            ' discounts are summed; for example, two rows of Qta 1 with ValSconto
                            ' 0.50 each become one row of Qta 2 and ValSconto 1.00.
                            For Each oNewRigRit As clsRigaDocumento In oNewDoc.Righe
                                'SETTING RIGA RESO PER FATTURA AD HOC

                                If oNewRigRit.IdGruppo = oNewRigaDoc.IdGruppo AndAlso _
                                    oNewRigRit.NumRiga = oNewRigaDoc.NumRiga AndAlso _
                                    oNewRigRit.SubRiga = oNewRigaDoc.SubRiga AndAlso _
                                    oNewRigRit.IdVendPrec = oNewRigaDoc.IdVendPrec Then


                                    bIsAggiunta = True

                                    Dim nValSconto As Decimal = oNewRigRit.ValSconto + oNewRigaDoc.ValSconto
                                    oNewRigRit.Qta += oNewRigaDoc.Qta
                                    oNewRigRit.ValSconto = nValSconto
                                    Exit For

                                End If
                            Next

                            ' Only a row that was not merged is added, followed by its sub-rows. A
                            ' merged row adds no sub-rows again, and sub-rows are always built
                            ' with the price-list constructor, without a modified price.
                            If bIsAggiunta = False Then

                                oNewDoc.AddRiga(oNewRigaDoc)

                                For Each oRigaSec As clsRigaPrincipaleDaFatturare In oRigaPr.SubRighe
                                    oNewRigaDoc = New ClassiArticolo.ClassiArticoli.clsRigaDocumento(oRigaSec.Riga.Articolo, oNewDoc.Valuta, oNewDoc.Destinatario.TipoListino, oRigaSec.Riga.Qta, Connection, 0)
                                    oNewRigaDoc.IdGruppo = oRigaSec.Riga.IdGruppo
                                    oNewRigaDoc.NumRiga = oRigaSec.Riga.NumRiga
                                    oNewRigaDoc.SubRiga = oRigaSec.Riga.SubRiga
                                    oNewRigaDoc.IdVendPrec = oRigaSec.Riga.IdVend
                                    oNewRigaDoc.ValSconto = oRigaSec.Riga.ValSconto
                                    oNewDoc.AddRiga(oNewRigaDoc)
                                Next

                            End If
                        Next

                    Next

                Catch ex As Exception
                    Emissione = False
                End Try

                '/************************************UPDATE VENDITE CHE INFLUENSEX LO STATO ORDINE***********************

                If Emissione = True Then


                    ' Second pass over the same panel. It moves the billed order rows to
                    ' IN_DOCUMENTO_FINALE before the document is saved.
                    For Each oItem As usrRigaOrdineDaFatturare In pnlItemRicevuta.Controls

                        Dim bIsAccontoCopertoCheNonInfluisceSulloStatoOrdine As Boolean = False

                        ' A line whose article is nIdArticoloCopertoBackup, and which
                        ' ExistRigaInOrdine finds in the order, is handled apart. Its sale
                        ' quantity is lowered instead of its state being changed.
                        If Not oItem.Articolo Is Nothing AndAlso oItem.Articolo.IdArticolo = nIdArticoloCopertoBackup AndAlso ExistRigaInOrdine(oItem) IsNot Nothing Then

                            bIsAccontoCopertoCheNonInfluisceSulloStatoOrdine = True

                        End If

                        Dim nStatoAvanzamento As Long = clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.IN_DOCUMENTO_FINALE

                        If bIsAccontoCopertoCheNonInfluisceSulloStatoOrdine = True Then

                            For Each oRigaPr As clsRigaPrincipaleDaFatturare In oItem.RigaAccorpata.RigheDocumento

                                Try


                                    If oRigaPr.Riga.IdVend > 0 Then

                                        ' Each sale quantity is lowered by the billed quantity and
                                        ' committed at once, independently of the later document
                                        ' save. A comma in the number is turned into a dot for the
                                        ' SQL text; for example, Qta 1,5 gives "qta - 1.5". Errors
                                        ' are ignored one row at a time.
                                        Dim SQL As String = "update vendite set qta = qta - " & oRigaPr.Qta.ToString.Replace(",", ".") & " where idvend = " & oRigaPr.Riga.IdVend.ToString

                                        Connection.ExecuteNonQuery(SQL, False)
                                        Connection.ExecuteNonQuery("commit", False)

                                    End If


                                Catch ex As Exception

                                End Try

                            Next

                            ' Moves to the next panel line, so rows of this kind keep their
                            ' current state.
                            Continue For

                        End If

                        For Each oRigaPr As clsRigaPrincipaleDaFatturare In oItem.RigaAccorpata.RigheDocumento

                            ' Once a row fails, Emissione stays False and no further rows are
                            ' updated. Sub-rows are updated only if their main row succeeded, and
                            ' the first failing sub-row stops the rest of them.
                            Emissione = Emissione AndAlso oRigaPr.Riga.UpdateStatoAvanzamento(nStatoAvanzamento)

                            If Emissione = True Then

                                For Each oRiga As clsRigaPrincipaleDaFatturare In oRigaPr.SubRighe

                                    Emissione = oRiga.Riga.UpdateStatoAvanzamento(nStatoAvanzamento)
                                    If Emissione = False Then Exit For

                                Next

                            End If

                        Next

                    Next

                End If

                '********************************************************************************************************************************
                '********************************************************************************************************************************

                ' SALVATAGGIO DOCUMENTI EMESSI ED EVENTUALE MODALITA DI PAGAMENTO AGGIUNTIVA LO SCONTO E SETTATO SULLA TESTA DEL DOCUMENTO
                ' PER LE RIGHE NON SCONTATE

                If Emissione = True Then

                    ' A value discount takes precedence over a percentage. For example,
                    ' nScontoRicevuta 5 with nPercScontoRicevuta 10 gives ValSconto 5 and
                    ' PercSconto 0. With neither above 0, both are zeroed.
                    If nScontoRicevuta > 0 Then

                        oNewDoc.ValSconto = nScontoRicevuta
                        oNewDoc.PercSconto = 0

                    Else

                        If nPercScontoRicevuta > 0 Then

                            oNewDoc.ValSconto = 0
                            oNewDoc.PercSconto = nPercScontoRicevuta

                        Else

                            oNewDoc.ValSconto = 0
                            oNewDoc.PercSconto = 0

                        End If

                    End If

                    ' The session id is copied only when both the client and its session exist.
                    If Not oClientPc Is Nothing AndAlso Not oClientPc.Sessione Is Nothing Then
                        oNewDoc.IdSessione = oClientPc.Sessione.IdSessione
                    End If
                    Emissione = oNewDoc.SaveDocumento(False, False)

                    ' Without a saved document, its order rows go back to the order in state 20, as
                    ' Abbandona puts them back, so they can be billed again.
                    If Emissione = False Then
                        For Each oRiga As clsRigaDocumento In oNewDoc.Righe
                            If oRiga.IdVendPrec > 0 Then Connection.ExecuteNonQuery("update vendite set idstato_avanzamento = 20 where idvend = :pIDVEND", New Priradex.Data.clsParameters(":pIDVEND", oRiga.IdVendPrec), False)
                        Next
                    End If


                    If Emissione = True Then

                        ' With a split payment list, each entry is recorded through
                        ' AssegnaNuovoPagamento with its own amount, and the flags are set from
                        ' its method. With an empty list, the whole ImportoScontato goes to the
                        ' document's own payment method and no flag is set.
                        If oListaPagamenti.Count > 0 Then

                            For Each oItemPg As Object In oListaPagamenti


                                ' Each entry is a DictionaryEntry whose Value is a
                                ' clsSinglePagItem; the key is not read here.
                                Dim oPg As DictionaryEntry = oItemPg

                                Dim oRowVal As clsSinglePagItem = oPg.Value

                                ' An entry sets at most one group of flags: cash, prepaid and
                                ' virtual are checked before ticket or coupon, and those before
                                ' on-credit.
                                If oRowVal.ModPag.IsCash = True OrElse oRowVal.ModPag.IsPrepagato = True OrElse oRowVal.ModPag.IsVirtual = True Then
                                    bIsEmittePrecontiOScontrini = True
                                ElseIf oRowVal.ModPag.IsTicketRestaurant = True OrElse oRowVal.ModPag.IsCoupon = True Then
                                    If oRowVal.ModPag.IsTicketRestaurant = True Then bIsEmitteRistorniTicket = True
                                    bIsEmitteRistorniDeposito = True
                                ElseIf oRowVal.ModPag.IsACredito = True Then
                                    bIsEmitteROinCredito = True
                                End If


                                AssegnaNuovoPagamento(oNewDoc, oRowVal.ModPag, oRowVal.Importo)

                            Next

                        Else

                            AssegnaNuovoPagamento(oNewDoc, oNewDoc.ModPag, oNewDoc.ImportoScontato)

                        End If

                        ' An on-credit payment with an on-credit customer above 0 creates one
                        ' to-invoice record for ImportoACredito. Otherwise, with ticket payments,
                        ' each entry in oListaTickets creates its own record with its amount and
                        ' customer. The on-credit case excludes the ticket one.
                        If bIsEmitteROinCredito = True AndAlso nIdAnagraficaACredito > 0 Then

                            Dim oDocDaF As New clsDocumentoDaFatturare(oNewDoc.IdDoc, oNewDoc.ImportoACredito, nIdAnagraficaACredito, oNewDoc.IdOperatore, oNewDoc.IdPostazione, oConnection)
                            oDocDaF.Create()

                        ElseIf bIsEmitteRistorniTicket = True AndAlso oListaTickets.Count > 0 Then

                            For Each oItemPg As Object In oListaTickets

                                Dim oPg As DictionaryEntry = oItemPg

                                Dim oRowVal As clsSinglePagItem = oPg.Value

                                Dim oTickD As New clsTicketDaFatturare(oNewDoc.IdDoc, oRowVal.Importo, oRowVal.Idanagrafica, oNewDoc.IdOperatore, oNewDoc.IdPostazione, oConnection)
                                oTickD.Create()

                            Next

                        End If

                    End If

                    ' Numbering comes after saving and payments. A pending NUM_FATTURA_MANUALE
                    ' above 0 is used only for an immediate invoice and is then reset to 0; any
                    ' other type keeps it, and takes the automatic counter.
                    If Emissione = True Then
                        If NUM_FATTURA_MANUALE > 0 Then
                            If oNewDoc.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then
                                Emissione = oNewDoc.SaveContatoreDocumentoManuale(NUM_FATTURA_MANUALE, False, 0)
                                NUM_FATTURA_MANUALE = 0
                            Else
                                Emissione = oNewDoc.SaveContatoreDocumento(False, 0)
                            End If
                        Else
                            Emissione = oNewDoc.SaveContatoreDocumento(False, 0)
                        End If

                    End If

                    ' The running total includes this document only once it is saved and numbered.
                    If Emissione = True Then nTotaleElaborato += nTotImporto

                    ' Only immediate invoices get an export id in IdExpEF_Documento. It is stored
                    ' in FattureElettronicheEmesse once the electronic invoice succeeds.
                    If Emissione = True AndAlso oNewDoc.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then
                        IdExpEF_Documento = clsCheckAnagrafica.ExpEFDocumento(oConnection, oNewDoc.IdDoc)
                    End If

                    ' The document is added to DocumentiEmessi, keyed by its id, whatever the
                    ' result so far. The cancel prompt further down counts the documents in this
                    ' list.
                    Me.DocumentiEmessi.Add(oNewDoc, oNewDoc.IdDoc.ToString, Nothing, Nothing)

                    'Stampa Documento Definitivo 
                    '**********************************************************************************************************************
                    '**********************************************************************************************************************
                    '**********************************************************************************************************************
                    Dim nIdPtr As Long = 0
                    aRagSocOrdineFiscale = Nothing

                    ' The printer type follows the document type, with a receipt using the
                    ' DOCUMENTO_NON_FISCALE printer. If no printer is configured, nIdPtr stays 0
                    ' and no printing happens below.
                    If Emissione = True Then

                        If oNewDoc.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoScontrinoNORMALE Then
                            nIdPtr = oClientPc.GetStampante(ClassiInterfaccia.enumTipiPrinterFatture.SCONTRINO)
                        ElseIf oNewDoc.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoPRE_CONTO Then
                            nIdPtr = oClientPc.GetStampante(ClassiInterfaccia.enumTipiPrinterFatture.PRECONTO)
                        ElseIf oNewDoc.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoRICEVUTA_FISCALE Then

                            nIdPtr = oClientPc.GetStampante(ClassiInterfaccia.enumTipiPrinterFatture.DOCUMENTO_NON_FISCALE)

                        ElseIf oNewDoc.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then
                            nIdPtr = oClientPc.GetStampante(ClassiInterfaccia.enumTipiPrinterFatture.FATTURE)
                        End If

                        ' When a FatturaElettronicaProvider exists, an immediate invoice first
                        ' goes through EseguiFatturazioneElettronica. A failure there skips
                        ' printing, because the print block needs the result True.
                        If oNewDoc.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA AndAlso Not FatturaElettronicaProvider Is Nothing Then

                            Emissione = EseguiFatturazioneElettronica(nIdPtr, oNewDoc, aRagSocOrdineFiscale)

                            If Emissione = True Then
                                FattureElettronicheEmesse.Add(oNewDoc.IdDoc, IdExpEF_Documento)

                            End If

                        End If

                    End If

                    ' Printing needs a printer id above 0; with 0 the document stays saved and
                    ' unprinted. Each pass clears bRetry, and only a failed print followed by Yes
                    ' repeats the attempt on the same printer.
                    If Emissione = True AndAlso nIdPtr > 0 Then

                        Dim bRetry As Boolean = True

                        Dim oPrinter As New Printers.mdlPrintDef.clsPrinter(nIdPtr, oConnection)

                        Do While bRetry = True

                            bRetry = False

                            ' Cash slips print on a fiscal driver and pre-bills reprint as an
                            ' order. Receipts and invoices take the generic path, and the result
                            ' of whichever branch runs becomes the result.
                            If oNewDoc.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoScontrinoNORMALE Then '/*STAMPA DOCUMENTO DEFINITIVO FISCALE*/

                                Dim oPrFis As Printers.IPrinterFiscale = Nothing

                                ' The printer's model string picks the fiscal driver. An unknown
                                ' model leaves oPrFis Nothing, so nothing is printed and the
                                ' result stays True.
                                Select Case oPrinter.Modello

                                    Case "EPSON T90 F"

                                        oPrFis = New Printers.clsEpsonTM90F(Connection, nIdPtr)

                                    Case "EPSON T90 F V.1"

                                        oPrFis = New Printers.clsEpsonTM90Fv1(Connection, nIdPtr)


                                    Case "CUSTOM KUBE F"
                                        oPrFis = New Printers.clsCustomKubeFiscale(Connection, nIdPtr)

                                    Case "CUSTOM KUBE F WIN7GREATER"
                                        oPrFis = New Printers.clsCustomKubeFWin7greater(Connection, nIdPtr)

                                    Case "CUSTOM KUBE F ROMANIA"
                                        oPrFis = New Printers.clsCustomKubeF_Romania(Connection, nIdPtr)

                                    Case "DEMO FISCALE"

                                        oPrFis = New Printers.clsPrinterFiscaleVideo(Connection, nIdPtr)

                                End Select

                                If Not oPrFis Is Nothing Then

                                    InitStampanteFISCALE_DaStandard(New Printers.mdlPrintDef.clsPrinter(nIdPtr, Connection), oPrFis)
                                    ' The cash slip is printed with Nothing for the extra customer
                                    ' data, while the generic path passes aRagSocOrdineFiscale.
                                    Emissione = StampaScontrino(oNewDoc.IdDoc, oPrFis, Nothing)

                                End If


                            ElseIf oNewDoc.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoPRE_CONTO Then '/*STAMPA DOCUMENTO PRECONTO COMANDE*/

                                ' The pre-bill reloads the saved document as an order, loads its
                                ' locations and reprints the complete order.
                                Dim oOrdine As New clsDocumentoOrdine(oNewDoc.IdDoc, Connection)
                                oOrdine.LoadUbicazioniInvendita()
                                Dim oStamp As New clsStampaOrdine(Connection, oOrdine, oClientPc, Nothing, False)
                                Emissione = oStamp.RiStampaOrdineCompleto(True, 0)

                            Else
                                '/*STAMPA DOCUMENTO GENERICO*/

                                If oPrinter.Tipo = CType(2, Printers.mdlPrintDef.TipoStampante) OrElse _
                               oPrinter.Tipo = CType(1, Printers.mdlPrintDef.TipoStampante) Then

                                    ' Printers of Tipo 2 or 1 use the same model-to-driver table
                                    ' as the cash slip, with aRagSocOrdineFiscale passed along.
                                    ' Any other Tipo is handled by the model-specific routines
                                    ' below.
                                    Dim oPrFis As Printers.IPrinterFiscale = Nothing

                                    Select Case oPrinter.Modello

                                        Case "EPSON T90 F"

                                            oPrFis = New Printers.clsEpsonTM90F(Connection, nIdPtr)

                                        Case "EPSON T90 F V.1"

                                            oPrFis = New Printers.clsEpsonTM90Fv1(Connection, nIdPtr)

                                        Case "CUSTOM KUBE F"
                                            oPrFis = New Printers.clsCustomKubeFiscale(Connection, nIdPtr)
                                        Case "CUSTOM KUBE F WIN7GREATER"
                                            oPrFis = New Printers.clsCustomKubeFWin7greater(Connection, nIdPtr)

                                        Case "CUSTOM KUBE F ROMANIA"
                                            oPrFis = New Printers.clsCustomKubeF_Romania(Connection, nIdPtr)

                                        Case "DEMO FISCALE"

                                            oPrFis = New Printers.clsPrinterFiscaleVideo(Connection, nIdPtr)

                                    End Select

                                    If Not oPrFis Is Nothing Then

                                        InitStampanteFISCALE_DaStandard(New Printers.mdlPrintDef.clsPrinter(nIdPtr, Connection), oPrFis)
                                        Emissione = StampaScontrino(oNewDoc.IdDoc, oPrFis, aRagSocOrdineFiscale)

                                    End If

                                Else

                                    ' Each model string calls its own print routine, and "ALTRO"
                                    ' prints to PDF. An unlisted model prints nothing and leaves
                                    ' the result True.
                                    Select Case oPrinter.Modello


                                        Case "EPSON IMPATTO"
                                            Emissione = StampaRicevutaFattura_EpsonSerialeImpatto(oNewDoc.IdDoc, oPrinter, aRagSocOrdineFiscale)

                                        Case "CUSTOM KUBE RETE"
                                            Emissione = StampaRicevutaFattura_CustomKubeRete(oNewDoc.IdDoc, oPrinter, aRagSocOrdineFiscale)

                                        Case "CUSTOM KUBE"
                                            Emissione = StampaRicevutaFattura_CustomKubeSeriale(oNewDoc.IdDoc, oPrinter, aRagSocOrdineFiscale)

                                        Case "EPSON TM-L90P"
                                            Emissione = StampaRicevutaFattura_EpsonTML90Seriale(oNewDoc.IdDoc, oPrinter, aRagSocOrdineFiscale)

                                        Case "DEMO NON FISCALE"
                                            Emissione = StampaRicevutaFattura_DemoNonFiscale(oNewDoc.IdDoc, oPrinter, aRagSocOrdineFiscale)

                                        Case "ALTRO"
                                            Emissione = StampaRicevutaFattura_PDF(oNewDoc.IdDoc, oPrinter, aRagSocOrdineFiscale)

                                    End Select

                                End If


                            End If


                            ' On failure the user can retry. Answering No on an immediate invoice
                            ' offers a PDF view instead, and that call's result replaces the
                            ' result.
                            If Emissione = False Then

                                If ClassiInterfaccia.BoxMsgBox.Message("Riprovare ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then

                                    bRetry = True

                                Else

                                    If oNewDoc.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then

                                        If ClassiInterfaccia.BoxMsgBox.Message("Visualizzare la fattura in formato PDF ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then

                                            Emissione = StampaRicevutaFattura_PDF(oNewDoc.IdDoc, oPrinter, aRagSocOrdineFiscale)

                                        End If

                                    End If

                                End If

                            End If

                        Loop

                        ' Once retries stop and the result is still False, the code counts
                        ' immediate invoices in DocumentiEmessi that are not cancelled and are
                        ' listed in FattureElettronicheEmesse. The message treats those as not
                        ' cancellable, so the prompt changes with the count.
                        If Emissione = False Then

                            Dim nCountFatElettr As Long = 0


                            For Each oDoc As clsDocumento In DocumentiEmessi

                                If Not oDoc.StatoDocumento = clsDocumento.DefStatoDocumento.Annullato AndAlso oDoc.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA _
                                   AndAlso FattureElettronicheEmesse.ContainsKey(oDoc.IdDoc) Then

                                    nCountFatElettr += 1

                                End If

                            Next


                            ' With no electronic invoice, Yes cancels through Abbandona(True). No
                            ' keeps the documents and sets the result back to True, so the
                            ' emission counts as done despite the print failure.
                            If nCountFatElettr = 0 Then


                                If ClassiInterfaccia.BoxMsgBox.Message("Annullare i Documenti emessi rimettendo i prodotti nell'ordine ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) _
                                    = MsgBoxResult.Yes Then

                                    Abbandona(True)

                                Else
                                    Emissione = True
                                End If

                            Else

                                ' Example: 3 emitted documents, 1 of them electronic. The partial
                                ' message appears, and Yes still calls Abbandona(True) for the
                                ' rest.
                                If nCountFatElettr < DocumentiEmessi.Count Then

                                    If ClassiInterfaccia.BoxMsgBox.Message(String.Format("Sono stati emessi {0} documenti di cui {1} fatture elettroniche (non annullabili).", DocumentiEmessi.Count.ToString, nCountFatElettr.ToString) & vbCrLf & _
                                       "Annullare i Documenti (non fatture) emessi rimettendo i prodotti nell'ordine ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) _
                                        = MsgBoxResult.Yes Then

                                        Abbandona(True)

                                    Else
                                        Emissione = True
                                    End If


                                Else

                                    ' When every emitted document is electronic, nothing is
                                    ' cancelled and the result is forced back to True.
                                    ClassiInterfaccia.BoxMsgBox.Message("Tutti i emessi sono in formato elettonico e non possono essere annullati.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                                    Emissione = True

                                End If

                            End If

                        End If

                        ' Each coupon in ListaCoupon receives the new document id through
                        ' SetIdDocRitiro.
                        If Emissione = True AndAlso ListaCoupon.Count > 0 Then

                            For Each oItemRisp As Object In ListaCoupon

                                Dim oItem As DictionaryEntry = oItemRisp
                                Dim oRowV As clsCouponDocumento = oItem.Value


                                oRowV.SetIdDocRitiro(oNewDoc.IdDoc)


                            Next

                        End If

                        ' A change voucher is printed only when no cash, prepaid or virtual
                        ' payment was used, a ticket or coupon payment left Resto above 0, and the
                        ' start-of-method printer id is set. It is printed only for a cash slip.
                        If Emissione = True AndAlso bIsEmittePrecontiOScontrini = False Then

                            If bIsEmitteRistorniDeposito = True AndAlso oNewDoc.Resto > 0 AndAlso nIdPtrStampante > 0 Then

                                ' The coupon record for the change is created before printing, so
                                ' it exists even if printing then fails.
                                Dim oCoup As New clsCouponDocumento(Connection)
                                oCoup.CreateNewCoupon(oNewDoc.IdDoc, oNewDoc.Resto)

                                Dim oPrinterRstNonFisc As New Printers.mdlPrintDef.clsPrinter(nIdPtrStampante, oConnection)

                                If oNewDoc.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoScontrinoNORMALE Then '/*STAMPA DOCUMENTO DEFINITIVO FISCALE*/

                                    Dim oPrFis As Printers.IPrinterFiscale = Nothing

                                    ' The driver is chosen from the main document printer's model
                                    ' and id, the same ones used for the document.
                                    Select Case oPrinter.Modello

                                        Case "EPSON T90 F"

                                            oPrFis = New Printers.clsEpsonTM90F(Connection, nIdPtr)

                                        Case "EPSON T90 F V.1"

                                            oPrFis = New Printers.clsEpsonTM90Fv1(Connection, nIdPtr)

                                        Case "CUSTOM KUBE F"
                                            oPrFis = New Printers.clsCustomKubeFiscale(Connection, nIdPtr)
                                        Case "CUSTOM KUBE F WIN7GREATER"
                                            oPrFis = New Printers.clsCustomKubeFWin7greater(Connection, nIdPtr)

                                        Case "CUSTOM KUBE F ROMANIA"
                                            oPrFis = New Printers.clsCustomKubeF_Romania(Connection, nIdPtr)

                                        Case "DEMO FISCALE"

                                            oPrFis = New Printers.clsPrinterFiscaleVideo(Connection, nIdPtr)

                                    End Select

                                    If Not oPrFis Is Nothing Then

                                        InitStampanteFISCALE_DaStandard(New Printers.mdlPrintDef.clsPrinter(nIdPtr, Connection), oPrFis)

                                        ' The Finally closes the non-fiscal document and the port
                                        ' even when opening or the header fails, so the printer is
                                        ' not left mid-document.
                                        Try
                                        If Emissione = True Then
                                            Emissione = oPrFis.DocNonFiscaleOPEN(oNewDoc.IdDoc)
                                        End If

                                        If Emissione = True Then
                                            Emissione = oPrFis.DocNonFiscaleINTESTAZIONE(oNewDoc.IdDoc)
                                        End If

                                        If Emissione = True Then

                                            oPrFis.DocNonFiscaleRIGA(oNewDoc.IdDoc, 0, " ", Printers.IPrinterFiscale.TypeFont.BIG_POS)

                                            oPrFis.DocNonFiscaleRIGA(oNewDoc.IdDoc, 0, "BUONO SPESA", Printers.IPrinterFiscale.TypeFont.BIG_POS)

                                            oPrFis.DocNonFiscaleRIGA(oNewDoc.IdDoc, 0, " ", Printers.IPrinterFiscale.TypeFont.BIG_POS)

                                            oPrFis.DocNonFiscaleRIGA(oNewDoc.IdDoc, 0, "EURO".PadLeft(30), Printers.IPrinterFiscale.TypeFont.BIG_POS)

                                            ' The label is padded so the line length depends on
                                            ' the amount's width. Example: Resto 12.50 formats to
                                            ' 5 characters, "VALORE" is padded to 26, and a space
                                            ' plus the amount make 32 characters.
                                            oPrFis.DocNonFiscaleRIGA(oNewDoc.IdDoc, 0, "VALORE".PadRight(30 - Format(oNewDoc.Resto, "#,##0.00").Trim.Length + 1) & " " & Format(oNewDoc.Resto, "#,##0.00").Trim, Printers.IPrinterFiscale.TypeFont.BIG_POS)

                                            oPrFis.DocNonFiscaleRIGA(oNewDoc.IdDoc, 0, " ", Printers.IPrinterFiscale.TypeFont.BIG_POS)
                                            oPrFis.DocNonFiscaleRIGA(oNewDoc.IdDoc, 0, " ", Printers.IPrinterFiscale.TypeFont.LITTLE_POS)
                                            oPrFis.DocNonFiscaleRIGA(oNewDoc.IdDoc, 0, " Codice", Printers.IPrinterFiscale.TypeFont.LITTLE_POS)
                                            ' The coupon id is zero-padded to 10 digits, and the
                                            ' barcode carries the same digits after BRS. Example:
                                            ' coupon 42 prints 0000000042 and the barcode
                                            ' BRS0000000042.
                                            oPrFis.DocNonFiscaleRIGA(oNewDoc.IdDoc, 0, " " & oCoup.IdCoupon.ToString.Trim.PadLeft(10, "0"c), Printers.IPrinterFiscale.TypeFont.BIG_POS)
                                            oPrFis.DocNonFiscaleRIGA(oNewDoc.IdDoc, 0, " ", Printers.IPrinterFiscale.TypeFont.LITTLE_POS)
                                            oPrFis.RigaBarCode(oNewDoc.IdDoc, 0, Printers.IPrinterFiscale.EANTypes.BarCode_CODE39, "BRS" & oCoup.IdCoupon.ToString.Trim.PadLeft(10, "0"c), True)


                                        End If

                                        Finally
                                        oPrFis.DocNonFiscaleCLOSE(oNewDoc.IdDoc)
                                        oPrFis.CloseComPort()
                                        End Try


                                    End If

                                End If

                            End If

                        End If

                        If Emissione = True Then


                            ' For a cash slip with an on-credit payment, a non-fiscal credit slip
                            ' follows. It holds the on-credit customer's name and VAT/tax codes,
                            ' the internal document id, ImportoACredito and a signature line.
                            If bIsEmitteROinCredito = True AndAlso oNewDoc.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoScontrinoNORMALE Then '/*STAMPA DOCUMENTO DEFINITIVO FISCALE*/

                                Dim oPrFis As Printers.IPrinterFiscale = Nothing

                                ' Same model-to-driver choice as for the change voucher, again on
                                ' the main document printer.
                                Select Case oPrinter.Modello

                                    Case "EPSON T90 F"

                                        oPrFis = New Printers.clsEpsonTM90F(Connection, nIdPtr)

                                    Case "EPSON T90 F V.1"

                                        oPrFis = New Printers.clsEpsonTM90Fv1(Connection, nIdPtr)

                                    Case "CUSTOM KUBE F"
                                        oPrFis = New Printers.clsCustomKubeFiscale(Connection, nIdPtr)
                                    Case "CUSTOM KUBE F WIN7GREATER"
                                        oPrFis = New Printers.clsCustomKubeFWin7greater(Connection, nIdPtr)

                                    Case "CUSTOM KUBE F ROMANIA"
                                        oPrFis = New Printers.clsCustomKubeF_Romania(Connection, nIdPtr)

                                    Case "DEMO FISCALE"

                                        oPrFis = New Printers.clsPrinterFiscaleVideo(Connection, nIdPtr)

                                End Select

                                If Not oPrFis Is Nothing Then

                                    InitStampanteFISCALE_DaStandard(New Printers.mdlPrintDef.clsPrinter(nIdPtr, Connection), oPrFis)

                                    Try
                                    If Emissione = True Then
                                        Emissione = oPrFis.DocNonFiscaleOPEN(oNewDoc.IdDoc)
                                    End If

                                    If Emissione = True Then
                                        Emissione = oPrFis.DocNonFiscaleINTESTAZIONE(oNewDoc.IdDoc)
                                    End If

                                    If Emissione = True Then

                                        oPrFis.DocNonFiscaleRIGA(oNewDoc.IdDoc, 0, " ", Printers.IPrinterFiscale.TypeFont.BIG_POS)
                                        oPrFis.DocNonFiscaleRIGA(oNewDoc.IdDoc, 0, "Ricevuta per pagamento a Credito", Printers.IPrinterFiscale.TypeFont.BIG_POS)
                                        ' Any error while loading or printing the customer details
                                        ' skips just those lines; the rest of the slip is still
                                        ' printed.
                                        If nIdAnagraficaACredito > 0 Then

                                            Try

                                                Dim oAnagACredito As New ClassiArticolo.ClassiArticoli.clsAnagrafica(nIdAnagraficaACredito, Connection)

                                                oPrFis.DocNonFiscaleRIGA(oNewDoc.IdDoc, 0, " ", Printers.IPrinterFiscale.TypeFont.LITTLE_POS)
                                                oPrFis.DocNonFiscaleRIGA(oNewDoc.IdDoc, 0, "Seguirà fattura: ", Printers.IPrinterFiscale.TypeFont.LITTLE_POS)
                                                oPrFis.DocNonFiscaleRIGA(oNewDoc.IdDoc, 0, "Ragione Sociale", Printers.IPrinterFiscale.TypeFont.LITTLE_POS)
                                                oPrFis.DocNonFiscaleRIGA(oNewDoc.IdDoc, 0, oAnagACredito.Descr, Printers.IPrinterFiscale.TypeFont.LITTLE_POS)
                                                oPrFis.DocNonFiscaleRIGA(oNewDoc.IdDoc, 0, "P.I./C.F.", Printers.IPrinterFiscale.TypeFont.LITTLE_POS)
                                                oPrFis.DocNonFiscaleRIGA(oNewDoc.IdDoc, 0, oAnagACredito.PartitaIVA.Trim & "/" & oAnagACredito.CodFisc.Trim, Printers.IPrinterFiscale.TypeFont.LITTLE_POS)

                                            Catch ex As Exception

                                            End Try

                                        End If

                                        oPrFis.DocNonFiscaleRIGA(oNewDoc.IdDoc, 0, " ", Printers.IPrinterFiscale.TypeFont.BIG_POS)

                                        oPrFis.DocNonFiscaleRIGA(oNewDoc.IdDoc, 0, "Rif.Documento interno " & oNewDoc.IdDoc.ToString, Printers.IPrinterFiscale.TypeFont.BIG_POS)

                                        ' Same padding as the voucher but based on 36. Example: an
                                        ' amount of 150.00 is 6 characters, so "VALORE" is padded
                                        ' to 31 and the line is 38 characters.
                                        oPrFis.DocNonFiscaleRIGA(oNewDoc.IdDoc, 0, "VALORE".PadRight(36 - Format(oNewDoc.ImportoACredito, "#,##0.00").Trim.Length + 1) & " " & Format(oNewDoc.ImportoACredito, "#,##0.00").Trim, Printers.IPrinterFiscale.TypeFont.BIG_POS)

                                        oPrFis.DocNonFiscaleRIGA(oNewDoc.IdDoc, 0, " ", Printers.IPrinterFiscale.TypeFont.BIG_POS)

                                        oPrFis.DocNonFiscaleRIGA(oNewDoc.IdDoc, 0, " Firma per accettazione", Printers.IPrinterFiscale.TypeFont.LITTLE_POS)
                                        oPrFis.DocNonFiscaleRIGA(oNewDoc.IdDoc, 0, " ", Printers.IPrinterFiscale.TypeFont.LITTLE_POS)
                                        ' A signature rule of 40 underscores.
                                        oPrFis.DocNonFiscaleRIGA(oNewDoc.IdDoc, 0, "_".PadRight(40, "_"c), Printers.IPrinterFiscale.TypeFont.LITTLE_POS)
                                        oPrFis.DocNonFiscaleRIGA(oNewDoc.IdDoc, 0, " ", Printers.IPrinterFiscale.TypeFont.LITTLE_POS)

                                    End If


                                    Finally
                                    oPrFis.DocNonFiscaleCLOSE(oNewDoc.IdDoc)
                                    oPrFis.CloseComPort()
                                    End Try


                                End If


                            End If
                        End If

                    End If


                    'Svuotamento Pagamenti e totali
                    ListaCoupon.Clear()
                    ' Clearing runs once the save stage is reached, whether or not saving or
                    ' printing succeeded. The row controls are copied to an array first so they
                    ' can be disposed after being removed from the panel.
                    oListaPagamenti.Clear()
                    Dim aCtlRiga(pnlItemRicevuta.Controls.Count - 1) As System.Windows.Forms.Control
                    pnlItemRicevuta.Controls.CopyTo(aCtlRiga, 0)
                    pnlItemRicevuta.Controls.Clear()
                    For Each oCtlRiga As System.Windows.Forms.Control In aCtlRiga
                        oCtlRiga.Dispose()
                    Next
                    nPercScontoRicevuta = 0
                    nScontoRicevuta = 0

                    '} FINE STAMPA 


                    Try

                        ' Every module registered for FINE_STAMPA_DOCUMENTO receives the new
                        ' document. Each call's errors are swallowed, so one module cannot stop
                        ' the others or change the result.
                        For Each oItemFn As Object In clsFunzioniGenericheCollector.GetModulesPerAzione("FINE_STAMPA_DOCUMENTO")
                            Dim oKvp As DictionaryEntry = oItemFn
                            Try

                                CType(oKvp.Value, clsFunzioneGenericaAssembly).CreateInstance.Execute(oNewDoc, Connection, "FINE_STAMPA_DOCUMENTO")

                            Catch ex As Exception

                            End Try
                        Next


                    Catch ex As Exception

                    End Try

                End If

                ' Runs whenever a customer was found, including when row building or state updates
                ' failed.
                RefreshTotali()

            End If

            ' Prepares the next invoice number after every attempt that does not throw, even when
            ' no customer was chosen.
            InitNextNumeroFattura()

        Catch ex As Exception
            ' Any exception escaping the stages above ends the emission with False. Work already
            ' committed to the database, such as state updates or the save, stays as it is.
            Emissione = False
        End Try


    End Function


End Class
End Namespace
