' Prints a receipt or an immediate invoice for a stored document on a Custom Kube network printer.
' It loads the document, then opens and checks the printer, and fills a KubeBill with the header,
' issuer, customer, item lines, discounts, e-invoice references and payments before asking it to
' build its command list. The commands are sent one by one and also grouped into pages, split at
' each partial-cut command. If the operator reports a failed print, the bill can be sent again
' from a chosen page. Double copy, black mark, preprinted paper and footer text are read from
' properties of the client PC.
Imports ClassiArticolo.ClassiArticoli
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Threading
Imports System.Windows.Forms
Imports ClassiGestionePosti
Imports ClassiInterfaccia
Imports Printers
Imports EvXmlData

Namespace EvBox

    Partial Public Class frmRicevutaFattura
        Inherits frmBase

        ''' <summary>
        ''' Returns the Boolean bContinue boxed as Object. Each printer check below runs only while
        ''' bContinue is still True, so the first failure skips the later steps and the whole
        ''' printing block. The printer is closed only on paths where it was opened.
        ''' </summary>
        Public Function StampaRicevutaFattura_CustomKubeRete(ByVal nIdDoc As Long, ByVal oPrinter As mdlPrintDef.clsPrinter, ByVal oListReferenceFatturaElettronica As Dictionary(Of Long, Dictionary(Of String, Object))) As Object

            Dim bContinue As Boolean = True

            Dim bStampaEseguita As Boolean = True

            ' The document is loaded by id through the form's connection, and its due dates and
            ' payments are loaded next. The payment loop further down walks oDocumento.Scadenze.
            Dim oDocumento As New clsDocumento(nIdDoc, Me.oConnection)

            oDocumento.LoadScadenzePagamenti()

            Dim oPrinterKube As clsCustomKubeEth = InitStampanteCustomKubeEth(oPrinter.Parametri)

            ' The operator is loaded only when the document has a positive operator id. Otherwise
            ' it stays Nothing and the waiter name on the header is printed empty.
            Dim oOperatore As clsOperatoreBox
            oOperatore = Nothing

            If oDocumento.IdOperatore > 0 Then
                oOperatore = New clsOperatoreBox(oDocumento.IdOperatore, Me.Connection)
            End If

            ' InitStampanteCustomKubeEth returns Nothing when the printer cannot be set up from
            ' its parameters. Open is then never called, so nothing needs closing on this path.
            bContinue = (Not oPrinterKube Is Nothing)
            If Not bContinue Then
                ClassiInterfaccia.BoxMsgBox.Message("Impossibile inizializzare la stampante.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
            End If

            If bContinue Then
                bContinue = oPrinterKube.Open()
                If Not bContinue Then
                    ClassiInterfaccia.BoxMsgBox.Message("Impossibile comunicare con la stampante.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                End If
            End If

            If bContinue Then
                ' When paper is nearly out, the operator chooses whether to go on. Answering No
                ' closes the already opened printer and stops the print.
                If oPrinterKube.ControlloQuasiFineCarta Then
                    bContinue = (ClassiInterfaccia.BoxMsgBox.Message("Carta quasi finita, proseguire comunque ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, System.Drawing.ContentAlignment.MiddleCenter) = MsgBoxResult.Yes)
                    If Not bContinue Then oPrinterKube.Close()
                    bStampaEseguita = True
                End If
            End If

            If bContinue Then
                ' Any text left in ErrorMessage after Open and the paper check is treated as a
                ' failure. It is shown to the operator and the printer is closed.
                bContinue = (oPrinterKube.ErrorMessage.Trim = "")
                If Not bContinue Then
                    ClassiInterfaccia.BoxMsgBox.Message(oPrinterKube.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                    oPrinterKube.Close()
                End If
            End If

            If bContinue Then
                ' The double copy setting comes from a different PC property for invoices and for
                ' receipts. Both default to "ABILITATO", so a PC without the property prints two
                ' copies.
                Dim bDoubleCopy As Boolean = True
                If oDocumento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then
                    bDoubleCopy = (Me.oClientPc.GetProprieta("FATTURA_DOPPIA_COPIA", "ABILITATO") = "ABILITATO")
                Else
                    bDoubleCopy = (Me.oClientPc.GetProprieta("RICEVUTA_FISCALE_DOPPIA_COPIA", "ABILITATO") = "ABILITATO")
                End If

                Dim oKubeBill As New KubeBill(bDoubleCopy)
                oKubeBill.ListReferenceFatturaElettronica = oListReferenceFatturaElettronica

                oKubeBill.header.Cassa = Me.oClientPc.Descr
                If Not oOperatore Is Nothing Then
                    oKubeBill.header.Cameriere = oOperatore.Descrizione
                Else
                    oKubeBill.header.Cameriere = ""
                End If

                oKubeBill.header.Tavolo = Me.GetNomiTavoli
                oKubeBill.emittente.Denominazione = oDocumento.Mittente.Descr
                ' Address lines are built as "street number". The locality is built as "(province)
                ' town", with the street and province trimmed first.
                oKubeBill.emittente.Indirizzo = oDocumento.Mittente.Indirizzo.Trim & " " & oDocumento.Mittente.Civico
                oKubeBill.emittente.Cap = oDocumento.Mittente.Cap
                oKubeBill.emittente.Localita = "(" & oDocumento.Mittente.Prov.Trim & ") " & oDocumento.Mittente.Localita
                oKubeBill.emittente.Cf = oDocumento.Mittente.CodFisc
                oKubeBill.emittente.Pi = oDocumento.Mittente.PartitaIVA
                oKubeBill.emittente.Tel = oDocumento.Mittente.Telefono
                oKubeBill.emittente.Fax = oDocumento.Mittente.Fax

                ' Only an immediate invoice is flagged as an invoice with the recipient printed in
                ' the heading. Any other document type starts with blank heading fields, which are
                ' filled in only when the document has a credit payment.
                If oDocumento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then
                    oKubeBill.header.Isfattura = True
                    oKubeBill.intestazione.Denominazione = oDocumento.Destinatario.Descr
                    oKubeBill.intestazione.Indirizzo = oDocumento.Destinatario.Indirizzo.Trim & " " & oDocumento.Destinatario.Civico
                    oKubeBill.intestazione.Cap = oDocumento.Destinatario.Cap
                    oKubeBill.intestazione.Localita = "(" & oDocumento.Destinatario.Prov.Trim & ") " & oDocumento.Destinatario.Localita
                    oKubeBill.intestazione.Cf = oDocumento.Destinatario.CodFisc
                    oKubeBill.intestazione.Pi = oDocumento.Destinatario.PartitaIVA
                Else
                    oKubeBill.header.Isfattura = False

                    oKubeBill.intestazione.Denominazione = ""
                    oKubeBill.intestazione.Indirizzo = ""
                    oKubeBill.intestazione.Cap = ""
                    oKubeBill.intestazione.Localita = ""
                    oKubeBill.intestazione.Cf = ""
                    oKubeBill.intestazione.Pi = ""

                    If oDocumento.ExistPagamentoCredito Then
                        'aggiungo le informazioni del cliente, perchè devo allegare un foglio firmato da stampare per ciascun ticket a credito.
                        oKubeBill.intestazione.Denominazione = oDocumento.Destinatario.Descr
                        oKubeBill.intestazione.Indirizzo = oDocumento.Destinatario.Indirizzo.Trim & " " & oDocumento.Destinatario.Civico
                        oKubeBill.intestazione.Cap = oDocumento.Destinatario.Cap
                        oKubeBill.intestazione.Localita = "(" & oDocumento.Destinatario.Prov.Trim & ") " & oDocumento.Destinatario.Localita
                        oKubeBill.intestazione.Cf = oDocumento.Destinatario.CodFisc
                        oKubeBill.intestazione.Pi = oDocumento.Destinatario.PartitaIVA
                    End If
                End If

                ' The invoice number is the document counter. The date follows the pattern
                ' dd-MM-yyyy HH:mm, with each part zero-padded to a fixed width.
                oKubeBill.header.Fattura = oDocumento.Contatore.ToString
                oKubeBill.header.Data = oDocumento.DataIns.Day.ToString("00") & "-" & oDocumento.DataIns.Month.ToString("00") & "-" & oDocumento.DataIns.Year.ToString("0000") & " " & _
                                        oDocumento.DataIns.Hour.ToString("00") & ":" & oDocumento.DataIns.Minute.ToString("00")

                oKubeBill.footer.It_msg = ""
                oKubeBill.footer.Eng_msg = ""

                If bContinue Then
                    ' Each descriptor row becomes one body line. It carries quantity, description,
                    ' amount, taxable amount, VAT rate, VAT value and unit price, in that order.
                    Dim oRigheLoad As Collection = clsDocumento.GetRigheDescrizioniRicevuteFatture(oDocumento)

                    For Each oRiga As clsSingleRigaDescriptorRicevuteFatture In oRigheLoad
                        oKubeBill.addBody(oRiga.Qta, oRiga.Descrizione, oRiga.Importo, oRiga.Imponibile, oRiga.PercIva, oRiga.ValIva, oRiga.Prezzo)
                    Next
                End If

                ' Discount lines are added only when the document has a value discount or a
                ' percentage discount above zero. CalcProspettoSconti splits the discount by VAT
                ' rate. Each rate becomes one line with quantity 1, unit price zero, and negated
                ' gross, net and VAT amounts, so they reduce the totals. For example, a gross
                ' discount of 5.00 becomes a line labelled "Sconto -5.00" with amount -5.00.
                If bContinue AndAlso (oDocumento.ValSconto > Decimal.Zero Or oDocumento.PercSconto > Decimal.Zero) Then
                    Dim oListScontiPerAliquota As Collections.SortedList = clsScontoDocumentoPerAliquota.CalcProspettoSconti(oDocumento)
                    For Each de As Collections.DictionaryEntry In oListScontiPerAliquota
                        Dim oScontoPerAliquota As clsScontoDocumentoPerAliquota = de.Value
                        If oScontoPerAliquota.ScontoInValore Then
                            oKubeBill.addBody(Decimal.One, "Sconto " & (-oScontoPerAliquota.TotaleScontoLordo).ToString("#,##0.00"), -oScontoPerAliquota.TotaleScontoLordo, -oScontoPerAliquota.TotaleScontoNetto, oScontoPerAliquota.PercIva, -oScontoPerAliquota.TotaleValoreIvaSconto, Decimal.Zero)
                        Else
                            ' A percentage discount is labelled with the document-level
                            ' percentage, so every per-rate line shows the same percent.
                            oKubeBill.addBody(Decimal.One, "Sconto " & Format(oDocumento.PercSconto, "#,##0.00") & " %", -oScontoPerAliquota.TotaleScontoLordo, -oScontoPerAliquota.TotaleScontoNetto, oScontoPerAliquota.PercIva, -oScontoPerAliquota.TotaleValoreIvaSconto, Decimal.Zero)
                        End If
                    Next
                End If

                ' Electronic invoice references add two description lines per property whose key
                ' starts with "PRINT_" and whose value is non-empty. The first line is the key
                ' without its six-character prefix, and the second is the value. For example,
                ' "PRINT_Codice" prints "Codice" and then its value. An exception on one property
                ' is swallowed, so the other properties still print.
                If bContinue AndAlso oKubeBill.ListReferenceFatturaElettronica IsNot Nothing AndAlso oKubeBill.ListReferenceFatturaElettronica.Count > 0 Then
                    For Each oReferenceSingleFattura As KeyValuePair(Of Long, Dictionary(Of String, Object)) In oKubeBill.ListReferenceFatturaElettronica
                        For Each oProprieta As KeyValuePair(Of String, Object) In oReferenceSingleFattura.Value
                            If oProprieta.Key.StartsWith("PRINT_") AndAlso oProprieta.Value IsNot Nothing Then
                                Try
                                    Dim descrFattura As String = oProprieta.Key.Substring(6)
                                    Dim valueFattura As String = oProprieta.Value.ToString()
                                    If Not String.IsNullOrEmpty(valueFattura) Then
                                        oKubeBill.addBodyDesc(descrFattura)
                                        oKubeBill.addBodyDesc(valueFattura)
                                    End If
                                Catch ex As Exception

                                End Try

                            End If
                        Next
                    Next
                End If

                ' The three payment totals are reset before they are summed from the document's
                ' payments.
                oKubeBill.pagamento.Importo = Decimal.Zero
                oKubeBill.pagamento.ImportoNonRiscosso = Decimal.Zero
                oKubeBill.pagamento.Resto = Decimal.Zero

                'variabili calcolo resto
                Dim nImportoCash As Decimal = 0
                Dim nModalitaPagamentoPrevalente As String = ""

                For Each oScadenza As clsScadenza In oDocumento.Scadenze
                    For Each oPagamento As clsPagamento In oScadenza.Pagamenti

                        ' Credit and meal-ticket payments are counted only as the amount not
                        ' collected. The loop then skips them, so they never add to the collected
                        ' amount, the cash total or the payment description.
                        If oPagamento.ModPag.IsACredito OrElse oPagamento.ModPag.IsTicketRestaurant Then
                            'pagamento a credito, non lo stampo . lo lascio come documento da scontrino
                            'sullo scontrino fiscale elettronico ovviamente verrà emesso fattura o ricevuta fiscale e quindi non deve comparirvi.
                            oKubeBill.pagamento.ImportoNonRiscosso += oPagamento.ImportoPagato
                            Continue For
                        End If

                        oKubeBill.pagamento.Importo += oPagamento.ImportoPagato

                        'somma degli importi in contanti
                        If oPagamento.ModPag.IsCash Then
                            nImportoCash += oPagamento.ImportoPagato
                        End If
                        ' Payment method names are joined with commas. A name is skipped only when
                        ' the text already ends with it, so repeats in a row collapse but repeats
                        ' further apart do not. For example, cash, cash, card gives "cash,card",
                        ' while cash, card, cash gives "cash,card,cash".
                        If nModalitaPagamentoPrevalente.Trim = "" Then
                            nModalitaPagamentoPrevalente = oPagamento.ModPag.Descr
                        Else
                            If Not nModalitaPagamentoPrevalente.EndsWith(oPagamento.ModPag.Descr) Then
                                nModalitaPagamentoPrevalente += "," & oPagamento.ModPag.Descr
                            End If
                        End If
                    Next
                Next

                oKubeBill.pagamento.Descrizione = nModalitaPagamentoPrevalente

                ' Change is printed only when the amount paid exceeds the discounted total and
                ' some of the payment was cash. For example, 50.00 paid against 42.30 with a cash
                ' payment prints change of 7.70. If no cash was taken, the change stays at zero.
                If oDocumento.ImportoPagato > oDocumento.ImportoScontato AndAlso nImportoCash > 0 Then
                    oKubeBill.pagamento.Resto = oDocumento.ImportoPagato - oDocumento.ImportoScontato
                End If


                ' Footer lines default to empty. They are set only when the footer property is
                ' exactly "ABILITATO".
                If Me.oClientPc.GetProprieta("FOOTER_RICEVUTA_ABILITATO", "") = "ABILITATO" Then
                    oKubeBill.footer.It_msg = Me.oClientPc.GetProprieta("FOOTER_RICEVUTA_RIGA1", "")
                    oKubeBill.footer.Eng_msg = Me.oClientPc.GetProprieta("FOOTER_RICEVUTA_RIGA2", "")
                End If

                If oDocumento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then
                    ' The first argument is True only when the black mark property is explicitly
                    ' "DISABILITATO". The second is True unless the preprinted paper property
                    ' holds something other than its default "ABILITATO".
                    oKubeBill.makeReceipt(Me.oClientPc.GetProprieta("FATTURA_BLACKMARK", "ABILITATO") = "DISABILITATO", Me.oClientPc.GetProprieta("FATTURA_PREFINCATA", "ABILITATO") = "ABILITATO")
                Else
                    oKubeBill.makeReceipt(Me.oClientPc.GetProprieta("RICEVUTA_FISCALE_BLACKMARK", "ABILITATO") = "DISABILITATO", Me.oClientPc.GetProprieta("RICEVUTA_FISCALE_PREFINCATA", "ABILITATO") = "ABILITATO")
                End If

                Thread.Sleep(500)

                'invio i comandi di stampa
                Dim bTavoloStampato As Boolean = False

                Dim oListPagine As New Collections.SortedList()

                Dim nNumeroPagina As Long = 1

                ' Only the first command starting with "Tav:" is printed in bold, and later ones
                ' go out in normal font. Every command is also stored under the current page, in a
                ' SortedList keyed 1, 2, 3 and so on so that sending order is kept. The
                ' partial-cut command stays on the page it ends, and the next command opens a new
                ' page. For example, A, B, cut, C gives page 1 = {A, B, cut} and page 2 = {C}.
                For Each sCmd As String In oKubeBill.print_commands

                    If Not bTavoloStampato AndAlso sCmd.StartsWith("Tav:") Then
                        bTavoloStampato = True
                        oPrinterKube.FontBoldEnable()
                        oPrinterKube.SendCommand(sCmd, False)
                        oPrinterKube.FontBoldDisable()
                    Else
                        oPrinterKube.SendCommand(sCmd, False)
                    End If


                    Dim oListComandiPagina As Collections.SortedList = Nothing
                    'gestione pagine
                    If Not oListPagine.ContainsKey(nNumeroPagina) Then
                        oListComandiPagina = New Collections.SortedList()
                        oListComandiPagina.Add(oListComandiPagina.Count + 1, sCmd)
                        oListPagine.Add(nNumeroPagina, oListComandiPagina)
                    Else
                        oListComandiPagina = oListPagine.Item(nNumeroPagina)
                        oListComandiPagina.Add(oListComandiPagina.Count + 1, sCmd)
                    End If
                    ' TranslateSingleCommand gives the exact command string for a partial cut. A
                    ' page boundary is recognised only by an exact match with that string.
                    If sCmd = oKubeBill.TranslateSingleCommand("TAGLIA_PARZIALE") Then
                        nNumeroPagina += 1
                    End If
                Next

                ' The operator is asked whether the print succeeded, and the prompt shows the page
                ' count. Answering No offers a retry. Declining the retry ends the loop and sets
                ' bContinue back to True. Accepting it sends the chosen pages again, and then the
                ' question is asked once more.
                If bStampaEseguita Then
                    Dim bRipeti As Boolean = True
                    While bRipeti
                        If BoxMsgBox.Message("L'emissione è avvenuta correttamente ? (" & oListPagine.Count & " Pagine)", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.No Then
                            'scontrino non stampato correttamente ...
                            bContinue = False
                            If BoxMsgBox.Message("Riprovare ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                If oListPagine.Count > 1 Then
                                    BoxMsgBox.Message("Riposizionare la carta nella stampante ed indicare da quale pagina ristampare.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                                Else
                                    BoxMsgBox.Message("Riposizionare la carta nella stampante e confermare per la ristampa.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                                End If
                                Application.DoEvents()

                                Dim nNumPaginaDaRistampare As Long = 0

                                ' With more than one page, the operator enters a starting page
                                ' limited to the page count. If the dialog is cancelled, the page
                                ' number stays 0 and is rejected by the range check below. With a
                                ' single page, the reprint always starts from page 1.
                                If oListPagine.Count > 1 Then

                                    Dim frm As New frmNumeroIntero()
                                    frm.TextForm = "Numero di pagina da cui ristampare"
                                    frm.MaxNumber = oListPagine.Count
                                    If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                                        nNumPaginaDaRistampare = frm.Numero
                                    End If
                                    frm.Close()
                                    frm.Dispose()
                                Else
                                    nNumPaginaDaRistampare = 1
                                End If

                                Application.DoEvents()

                                ' Before the reprint, the printer advances one page. The pages are
                                ' then resent in ascending key order from the chosen page through
                                ' the last one, each with its commands in their stored order.
                                If nNumPaginaDaRistampare >= 1 And nNumPaginaDaRistampare <= oListPagine.Count Then
                                    oPrinterKube.AvanzaPagina()
                                    bTavoloStampato = False
                                    'ristampo solo dalla pagina indicata in poi
                                    For Each oEntry As Collections.DictionaryEntry In oListPagine
                                        If CType(oEntry.Key, Long) >= nNumPaginaDaRistampare Then
                                            'ristampo la pagina in oggetto
                                            Dim oListComandiPagina As Collections.SortedList = oEntry.Value
                                            For Each oEntryComando As Collections.DictionaryEntry In oListComandiPagina
                                                Dim sCmd As String = oEntryComando.Value.ToString()

                                                ' The flag is reset before the reprint, so the first
                                                ' reprinted table line is bold as on the first pass.
                                                If Not bTavoloStampato AndAlso sCmd.StartsWith("Tav:") Then
                                                    bTavoloStampato = True
                                                    oPrinterKube.FontBoldEnable()
                                                    oPrinterKube.SendCommand(sCmd, False)
                                                    oPrinterKube.FontBoldDisable()
                                                Else
                                                    oPrinterKube.SendCommand(sCmd, False)
                                                End If
                                            Next
                                        End If
                                    Next
                                Else
                                    ' An invalid page number asks whether to abandon the reprint,
                                    ' with No as the default button. Answering No keeps the loop
                                    ' going, and answering Yes ends it with bContinue still False.
                                    bRipeti = BoxMsgBox.Message("Non si è inserito alcun numero di pagina valido." & vbNewLine & _
                                                                "Abbandonare la ristampa ?", MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, ContentAlignment.MiddleCenter) = MsgBoxResult.No
                                End If
                            Else
                                bRipeti = False
                                bContinue = True
                            End If
                        Else
                            bRipeti = False
                        End If
                    End While
                End If

                ' On this path the printer is always closed once sending and any reprints are
                ' done.
                oPrinterKube.Close()
                oPrinterKube = Nothing
            End If

            Return bContinue
        End Function
    End Class
End Namespace
