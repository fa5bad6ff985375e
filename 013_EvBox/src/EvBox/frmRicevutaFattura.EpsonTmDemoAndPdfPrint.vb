' Prints a sales document (receipt or deferred invoice) in three ways: to a serial printer driven
' through clsCustomKubeCOM, to an on-screen non-fiscal printer with a background image, or to a
' PDF that is previewed and then deleted. The two receipt paths load the document with its payment
' schedule, gate each step on a single Boolean, and check the printer for near-end paper and error
' text. They then fill a KubeBill with header, issuer, optional recipient, body, discount,
' reference, payment and footer data, call makeReceipt and send its print_commands in order.
' Client PC properties read through oClientPc.GetProprieta choose double copy, footer, blackmark
' and pre-printed options, with separate keys for invoices and receipts. The remaining handlers
' manage which of the receipt, ticket and pre-bill buttons is focused and start a long-press timer
' on the customer button.
Imports ClassiArticolo.ClassiArticoli
Imports ClassiInterfaccia
Imports Priradex.Data
Imports Printers

Namespace EvBox
Partial Public Class frmRicevutaFattura
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' Prints document nIdDoc on the serial printer built from oPrinter.Parametri. The Boolean
    ''' result is returned boxed as Object: False when the printer cannot be created or opened, when
    ''' the user declines on low paper, or when the printer reports error text; otherwise True after
    ''' every command is sent.
    ''' </summary>
    Public Function StampaRicevutaFattura_EpsonTML90Seriale(ByVal nIdDoc As Long, ByVal oPrinter As mdlPrintDef.clsPrinter, ByVal oListReferenceFatturaElettronica As Dictionary(Of Long, Dictionary(Of String, Object))) As Object

        ' Each later stage runs only while this flag is still True, so the first failure skips
        ' everything after it and becomes the return value.
        Dim bRitorno As Boolean = True
        Dim oDoc As clsDocumento = New clsDocumento(nIdDoc, oConnection)
        ' Payment schedules must be loaded here because the payment-method text below walks
        ' oDoc.Scadenze and their Pagamenti.
        oDoc.LoadScadenzePagamenti()
        Dim oStampante As clsCustomKubeCOM

        ' Nothing from the initializer counts as failure; the message is shown once and every
        ' later stage is skipped.
        oStampante = InitStampanteCustomKubeCOM(oPrinter.Parametri)
        bRitorno = (oStampante IsNot Nothing)
        If Not bRitorno Then
            BoxMsgBox.Message("Impossibile inizializzare la stampante.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End If

        If bRitorno Then

            ' When the first open fails, the port is closed with any error ignored and one more
            ' open is tried; an exception on that retry counts as failure.
            bRitorno = oStampante.Open

            If Not bRitorno Then

                Try
                    oStampante.Close()
                Catch ex As Exception
                End Try

                Try
                    bRitorno = oStampante.Open
                Catch ex As Exception
                    bRitorno = False
                End Try
            End If
            If Not bRitorno Then
                BoxMsgBox.Message("Impossibile comunicare con la stampante.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
            End If
        End If

        ' The Finally closes the COM port whenever it is still open, including when a stage below
        ' throws; the Nothing check covers a failed initialization.
        Try
        If bRitorno Then
            ' On a near-end-paper warning, printing continues only if the user answers Yes.
            If oStampante.ControlloQuasiFineCarta Then
                bRitorno = (BoxMsgBox.Message("Carta quasi finita, proseguire comunque ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes)
            End If
        End If

        If bRitorno Then
            ' Any non-blank ErrorMessage stops the print and is shown to the user as is.
            bRitorno = (oStampante.ErrorMessage.Trim = "")
            If Not bRitorno Then
                BoxMsgBox.Message(oStampante.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
            End If
        End If

        If bRitorno Then

            ' Double copy is on only when the property reads ABILITATO; the key is
            ' FATTURA_DOPPIA_COPIA for deferred invoices and RICEVUTA_FISCALE_DOPPIA_COPIA for
            ' everything else.
            Dim bDoubleCopy As Boolean = True
            If oDoc.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.FatturaDifferita Then
                bDoubleCopy = (oClientPc.GetProprieta("FATTURA_DOPPIA_COPIA", "ABILITATO") = "ABILITATO")
            Else
                bDoubleCopy = (oClientPc.GetProprieta("RICEVUTA_FISCALE_DOPPIA_COPIA", "ABILITATO") = "ABILITATO")
            End If

            Dim oStampaRicevuta As KubeBill = New KubeBill(bDoubleCopy)
            oStampaRicevuta.ListReferenceFatturaElettronica = oListReferenceFatturaElettronica

            oStampaRicevuta.header.Cassa = oClientPc.Descr
            oStampaRicevuta.header.Cameriere = ""
            oStampaRicevuta.header.Tavolo = GetNomiTavoli()

            oStampaRicevuta.emittente.Denominazione = oDoc.Mittente.Descr
            oStampaRicevuta.emittente.Indirizzo = oDoc.Mittente.Indirizzo.Trim + " " + oDoc.Mittente.Civico
            oStampaRicevuta.emittente.Cap = oDoc.Mittente.Cap
            oStampaRicevuta.emittente.Localita = oDoc.Mittente.Localita
            oStampaRicevuta.emittente.Cf = oDoc.Mittente.CodFisc
            oStampaRicevuta.emittente.Pi = oDoc.Mittente.PartitaIVA
            oStampaRicevuta.emittente.Tel = oDoc.Mittente.Telefono
            oStampaRicevuta.emittente.Fax = oDoc.Mittente.Fax


            ' The recipient block is filled only for a deferred invoice, which also sets
            ' Isfattura; other documents get empty recipient fields. Province and town are joined,
            ' e.g. Prov "XX " and Localita "Town" give "(XX) Town".
            If oDoc.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.FatturaDifferita Then
                oStampaRicevuta.header.Isfattura = True
                oStampaRicevuta.intestazione.Denominazione = oDoc.Destinatario.Descr
                oStampaRicevuta.intestazione.Indirizzo = oDoc.Destinatario.Indirizzo.Trim + " " + oDoc.Destinatario.Civico
                oStampaRicevuta.intestazione.Cap = oDoc.Destinatario.Cap
                oStampaRicevuta.intestazione.Localita = "(" + oDoc.Destinatario.Prov.Trim + ") " + oDoc.Destinatario.Localita
                oStampaRicevuta.intestazione.Cf = oDoc.Destinatario.CodFisc
                oStampaRicevuta.intestazione.Pi = oDoc.Destinatario.PartitaIVA
            Else
                oStampaRicevuta.header.Isfattura = False
                oStampaRicevuta.intestazione.Denominazione = ""
                oStampaRicevuta.intestazione.Indirizzo = ""
                oStampaRicevuta.intestazione.Cap = ""
                oStampaRicevuta.intestazione.Localita = ""
                oStampaRicevuta.intestazione.Cf = ""
                oStampaRicevuta.intestazione.Pi = ""
            End If

            oStampaRicevuta.header.Fattura = oDoc.Contatore.ToString

            ' The date is printed as day-month-year with two-digit day and month, separated by
            ' dashes.
            oStampaRicevuta.header.Data = Format(oDoc.DataIns, "dd-MM-yyyy")

            oStampaRicevuta.footer.It_msg = ""
            oStampaRicevuta.footer.Eng_msg = ""

            If bRitorno Then

                ' Main rows (SubRiga 0) print as is. Sub-rows are skipped when quantity is 1 and
                ' the unit symbol is "NR". Because Or does not short-circuit, ScalaUdm is read
                ' even when Qta differs from 1. A printed sub-row is prefixed " + " when the
                ' article's variant keyed by its own IdArticolo is InAggiunta, " - " for any other
                ' variant type, and three spaces when no such variant exists. The VAT amount is
                ' discounted total minus discounted taxable, e.g. 12.20 - 10.00 = 2.20.
                For Each oRig As ClassiArticolo.ClassiArticoli.clsRigaDocumento In oDoc.Righe
                    If oRig.SubRiga > 0 Then
                        If oRig.Qta <> 1 Or oRig.ScalaUdm.Sigla <> "NR" Then
                            If oRig.Articolo.Varianti.Contains(oRig.Articolo.IdArticolo.ToString) Then
                                If CType(oRig.Articolo.Varianti(oRig.Articolo.IdArticolo.ToString), clsVarianteArticolo).TipoVariante = clsVarianteArticolo.DefTipoVariante.InAggiunta Then
                                    oStampaRicevuta.addBody(oRig.Qta, " + " + oRig.Articolo.Descr, oRig.ImportoScontato, oRig.ImponibileScontato, oRig.Iva.Perc, oRig.ImportoScontato - oRig.ImponibileScontato, oRig.PrezzoLordo)
                                Else
                                    oStampaRicevuta.addBody(oRig.Qta, " - " + oRig.Articolo.Descr, oRig.ImportoScontato, oRig.ImponibileScontato, oRig.Iva.Perc, oRig.ImportoScontato - oRig.ImponibileScontato, oRig.PrezzoLordo)
                                End If
                            Else
                                oStampaRicevuta.addBody(oRig.Qta, "   " + oRig.Articolo.Descr, oRig.ImportoScontato, oRig.ImponibileScontato, oRig.Iva.Perc, oRig.ImportoScontato - oRig.ImponibileScontato, oRig.PrezzoLordo)
                            End If
                        End If
                    Else
                        oStampaRicevuta.addBody(oRig.Qta, oRig.Articolo.Descr, oRig.ImportoScontato, oRig.ImponibileScontato, oRig.Iva.Perc, oRig.ImportoScontato - oRig.ImponibileScontato, oRig.PrezzoLordo)
                    End If
                Next
            End If

            If bRitorno Then
                ' Discount lines are added only when the document has a value or percentage
                ' discount. Each entry from CalcProspettoSconti becomes one line with quantity 1,
                ' price 0 and negated amounts, so it lowers the totals. A value discount shows the
                ' negated gross, e.g. 5 gives "Sconto -5.00"; a percentage discount shows the
                ' document percentage, e.g. 10 gives "Sconto 10.00 %".
                If oDoc.ValSconto > 0 Or oDoc.PercSconto > 0 Then
                    For Each oE As DictionaryEntry In clsScontoDocumentoPerAliquota.CalcProspettoSconti(oDoc)
                        Dim oSconto As clsScontoDocumentoPerAliquota = CType(oE.Value, clsScontoDocumentoPerAliquota)
                        If oSconto.ScontoInValore Then
                            oStampaRicevuta.addBody(1, "Sconto " + (-oSconto.TotaleScontoLordo).ToString("#,##0.00"), -oSconto.TotaleScontoLordo, -oSconto.TotaleScontoNetto, oSconto.PercIva, -oSconto.TotaleValoreIvaSconto, 0)
                        Else
                            oStampaRicevuta.addBody(1, "Sconto " + Format(oDoc.PercSconto, "#,##0.00") + " %", -oSconto.TotaleScontoLordo, -oSconto.TotaleScontoNetto, oSconto.PercIva, -oSconto.TotaleValoreIvaSconto, 0)
                        End If
                    Next
                End If
            End If

            If bRitorno Then
                ' Only keys starting with "PRINT_" are printed, as two description lines: the key
                ' without its six-character prefix, then the value. For example, "PRINT_Codice"
                ' with value "A1" prints "Codice" and then "A1". Null or empty values are skipped,
                ' and an exception on one entry is swallowed so the rest still print.
                If oStampaRicevuta.ListReferenceFatturaElettronica IsNot Nothing AndAlso oStampaRicevuta.ListReferenceFatturaElettronica.Count > 0 Then
                    For Each oReportKeyValue As KeyValuePair(Of Long, Dictionary(Of String, Object)) In oStampaRicevuta.ListReferenceFatturaElettronica
                        For Each oKeyValue As KeyValuePair(Of String, Object) In oReportKeyValue.Value
                            If oKeyValue.Key.StartsWith("PRINT_") AndAlso oKeyValue.Value IsNot Nothing Then
                                Try
                                    Dim sKey As String = oKeyValue.Key.Substring(6)
                                    Dim sValue As String = oKeyValue.Value.ToString()
                                    If (Not String.IsNullOrEmpty(sValue)) Then
                                        oStampaRicevuta.addBodyDesc(sKey)
                                        oStampaRicevuta.addBodyDesc(sValue)
                                    End If
                                Catch ex As Exception

                                End Try
                            End If
                        Next
                    Next

                End If
            End If

            ' The amount paid comes from the document itself, not from the payments summed below.
            oStampaRicevuta.pagamento.Importo = oDoc.ImportoPagato

            Dim sModPag As String = ""
            ' Joins payment-method descriptions with commas, skipping one the string so far
            ' already ends with. Only consecutive repeats are dropped: Cash, Cash, Card, Cash
            ' gives "Cash,Card,Cash". A description that matches the tail of the previous one is
            ' dropped as well.
            For Each oScad As clsScadenza In oDoc.Scadenze
                For Each oPag As clsPagamento In oScad.Pagamenti
                    If sModPag.Trim = "" Then
                        sModPag = oPag.ModPag.Descr
                    Else
                        If Not sModPag.EndsWith(oPag.ModPag.Descr) Then
                            sModPag += "," + oPag.ModPag.Descr
                        End If
                    End If
                Next
            Next
            oStampaRicevuta.pagamento.Descrizione = sModPag

            ' Footer lines are taken from the properties only when FOOTER_RICEVUTA_ABILITATO reads
            ' ABILITATO; otherwise they stay empty as set above.
            If oClientPc.GetProprieta("FOOTER_RICEVUTA_ABILITATO", "") = "ABILITATO" Then
                oStampaRicevuta.footer.It_msg = oClientPc.GetProprieta("FOOTER_RICEVUTA_RIGA1", "")
                oStampaRicevuta.footer.Eng_msg = oClientPc.GetProprieta("FOOTER_RICEVUTA_RIGA2", "")
            End If

            If oDoc.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.FatturaDifferita Then
                ' The first argument is True when the BLACKMARK property reads DISABILITATO, and
                ' the second is True when the PREFINCATA property reads ABILITATO. The key prefix
                ' again depends on whether the document is a deferred invoice.
                oStampaRicevuta.makeReceipt(oClientPc.GetProprieta("FATTURA_BLACKMARK", "ABILITATO") = "DISABILITATO", oClientPc.GetProprieta("FATTURA_PREFINCATA", "ABILITATO") = "ABILITATO")
            Else
                oStampaRicevuta.makeReceipt(oClientPc.GetProprieta("RICEVUTA_FISCALE_BLACKMARK", "ABILITATO") = "DISABILITATO", oClientPc.GetProprieta("RICEVUTA_FISCALE_PREFINCATA", "ABILITATO") = "ABILITATO")
            End If

            ' Pauses half a second after building the receipt and before the first command goes to
            ' the port.
            Threading.Thread.Sleep(500)

            Dim bStampaTavoloAltezzaDefinita As Boolean = False
            ' Commands are sent in the order makeReceipt produced them. Only the first one
            ' starting with "Tav:" is wrapped in bold on/off; later matches are sent plain.
            For Each sCmd As String In oStampaRicevuta.print_commands
                If Not bStampaTavoloAltezzaDefinita AndAlso sCmd.StartsWith("Tav:") Then
                    'in questo modo si alza di un rigo in caso di scalatura del tavolo
                    bStampaTavoloAltezzaDefinita = True
                    oStampante.FontBoldEnable()
                    oStampante.SendCommand(sCmd, False)
                    oStampante.FontBoldDisable()
                Else
                    oStampante.SendCommand(sCmd, False)
                End If
            Next
        End If
        Finally
            ' The port is closed only when it is actually open, so a failed open does not lead to
            ' a second close here.
            If oStampante IsNot Nothing AndAlso oStampante.ComPort.IsOpen Then oStampante.Close()
        End Try


        Return bRitorno

    End Function

    ''' <summary>
    ''' Builds the same KubeBill content as the serial path but prints it on a
    ''' clsPrinterNonFiscaleVideo with a background image, with no open or close step. Body rows
    ''' come from GetRigheDescrizioniRicevuteFatture instead of the row loop. Returns False on a
    ''' declined low-paper prompt or printer error text, otherwise True.
    ''' </summary>
    Public Function StampaRicevutaFattura_DemoNonFiscale(ByVal nIdDoc As Long, ByVal oPrinter As mdlPrintDef.clsPrinter, ByVal oListReferenceFatturaElettronica As Dictionary(Of Long, Dictionary(Of String, Object))) As Boolean

        Dim bRitorno As Boolean = True
        Dim oDoc As clsDocumento = New clsDocumento(nIdDoc, oConnection)
        oDoc.LoadScadenzePagamenti()
        Dim oStampante As clsPrinterNonFiscaleVideo
        oStampante = New clsPrinterNonFiscaleVideo
        bRitorno = (oStampante IsNot Nothing)

        If bRitorno Then
            ' The receipt is drawn over the BackRicevutaFattura resource image.
            oStampante.SetImage(My.Resources.BackRicevutaFattura)
        Else
            BoxMsgBox.Message("Impossibile inizializzare la stampante.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End If
        If bRitorno Then
            If oStampante.ControlloQuasiFineCarta Then
                bRitorno = (BoxMsgBox.Message("Carta quasi finita, proseguire comunque ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes)
            End If
        End If
        If bRitorno Then
            ' As on the serial path, any non-blank error text aborts and is shown.
            bRitorno = oStampante.ErrorMessage.Trim = ""
            If Not bRitorno Then
                BoxMsgBox.Message(oStampante.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
            End If
        End If

        If bRitorno Then

            ' Double-copy choice uses the same property keys and rule as the serial printer.
            Dim bDoubleCopy As Boolean = True
            If oDoc.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.FatturaDifferita Then
                bDoubleCopy = (oClientPc.GetProprieta("FATTURA_DOPPIA_COPIA", "ABILITATO") = "ABILITATO")
            Else
                bDoubleCopy = (oClientPc.GetProprieta("RICEVUTA_FISCALE_DOPPIA_COPIA", "ABILITATO") = "ABILITATO")
            End If
            Dim oStampaRicevuta As KubeBill = New KubeBill(bDoubleCopy)
            oStampaRicevuta.ListReferenceFatturaElettronica = oListReferenceFatturaElettronica

            oStampaRicevuta.header.Cassa = oClientPc.Descr
            oStampaRicevuta.header.Cameriere = ""
            oStampaRicevuta.header.Tavolo = GetNomiTavoli()

            oStampaRicevuta.emittente.Denominazione = oDoc.Mittente.Descr
            oStampaRicevuta.emittente.Indirizzo = oDoc.Mittente.Indirizzo.Trim + " " + oDoc.Mittente.Civico
            oStampaRicevuta.emittente.Cap = oDoc.Mittente.Cap
            oStampaRicevuta.emittente.Localita = oDoc.Mittente.Localita
            oStampaRicevuta.emittente.Cf = oDoc.Mittente.CodFisc
            oStampaRicevuta.emittente.Pi = oDoc.Mittente.PartitaIVA
            oStampaRicevuta.emittente.Tel = oDoc.Mittente.Telefono
            oStampaRicevuta.emittente.Fax = oDoc.Mittente.Fax


            ' Recipient data is filled only for deferred invoices and blanked otherwise, with the
            ' same "(province) town" format.
            If oDoc.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.FatturaDifferita Then
                oStampaRicevuta.header.Isfattura = True
                oStampaRicevuta.intestazione.Denominazione = oDoc.Destinatario.Descr
                oStampaRicevuta.intestazione.Indirizzo = oDoc.Destinatario.Indirizzo.Trim + " " + oDoc.Destinatario.Civico
                oStampaRicevuta.intestazione.Cap = oDoc.Destinatario.Cap
                oStampaRicevuta.intestazione.Localita = "(" + oDoc.Destinatario.Prov.Trim + ") " + oDoc.Destinatario.Localita
                oStampaRicevuta.intestazione.Cf = oDoc.Destinatario.CodFisc
                oStampaRicevuta.intestazione.Pi = oDoc.Destinatario.PartitaIVA
            Else
                oStampaRicevuta.header.Isfattura = False
                oStampaRicevuta.intestazione.Denominazione = ""
                oStampaRicevuta.intestazione.Indirizzo = ""
                oStampaRicevuta.intestazione.Cap = ""
                oStampaRicevuta.intestazione.Localita = ""
                oStampaRicevuta.intestazione.Cf = ""
                oStampaRicevuta.intestazione.Pi = ""
            End If

            oStampaRicevuta.header.Fattura = oDoc.Contatore.ToString

            oStampaRicevuta.header.Data = Format(oDoc.DataIns, "dd-MM-yyyy")

            oStampaRicevuta.footer.It_msg = ""
            oStampaRicevuta.footer.Eng_msg = ""

            If bRitorno Then

                ' Each descriptor already carries quantity, text, amounts, VAT rate and price, so
                ' no sub-row filtering or prefixing is done here.
                Dim oColl As Collection = clsDocumento.GetRigheDescrizioniRicevuteFatture(oDoc)

                For Each oSingleRiga As clsSingleRigaDescriptorRicevuteFatture In oColl
                    oStampaRicevuta.addBody(oSingleRiga.Qta, oSingleRiga.Descrizione, oSingleRiga.Importo, oSingleRiga.Imponibile, oSingleRiga.PercIva, oSingleRiga.ValIva, oSingleRiga.Prezzo)
                Next
            End If

            If bRitorno Then
                ' Discount lines follow the same rules as the serial path; the value label is
                ' built by multiplying by -1 instead of negating, with the same result.
                If oDoc.ValSconto > 0 Or oDoc.PercSconto > 0 Then
                    For Each oE As DictionaryEntry In clsScontoDocumentoPerAliquota.CalcProspettoSconti(oDoc)
                        Dim oSconto As clsScontoDocumentoPerAliquota = CType(oE.Value, clsScontoDocumentoPerAliquota)
                        If oSconto.ScontoInValore Then
                            oStampaRicevuta.addBody(1, "Sconto " + (oSconto.TotaleScontoLordo * -1).ToString("#,##0.00"), -oSconto.TotaleScontoLordo, -oSconto.TotaleScontoNetto, oSconto.PercIva, -oSconto.TotaleValoreIvaSconto, 0)
                        Else
                            oStampaRicevuta.addBody(1, "Sconto " + Format(oDoc.PercSconto, "#,##0.00") + " %", -oSconto.TotaleScontoLordo, -oSconto.TotaleScontoNetto, oSconto.PercIva, -oSconto.TotaleValoreIvaSconto, 0)
                        End If
                    Next
                End If
            End If

            If bRitorno Then
                ' Reference entries are printed with the same "PRINT_" filtering and two-line
                ' layout as the serial path.
                If oStampaRicevuta.ListReferenceFatturaElettronica IsNot Nothing AndAlso oStampaRicevuta.ListReferenceFatturaElettronica.Count > 0 Then
                    For Each oReportKeyValue As KeyValuePair(Of Long, Dictionary(Of String, Object)) In oStampaRicevuta.ListReferenceFatturaElettronica
                        For Each oKeyValue As KeyValuePair(Of String, Object) In oReportKeyValue.Value
                            If oKeyValue.Key.StartsWith("PRINT_") AndAlso oKeyValue.Value IsNot Nothing Then
                                Try
                                    Dim sKey As String = oKeyValue.Key.Substring(6)
                                    Dim sValue As String = oKeyValue.Value.ToString()
                                    If (Not String.IsNullOrEmpty(sValue)) Then
                                        oStampaRicevuta.addBodyDesc(sKey)
                                        oStampaRicevuta.addBodyDesc(sValue)
                                    End If
                                Catch ex As Exception

                                End Try
                            End If
                        Next
                    Next

                End If
            End If

            oStampaRicevuta.pagamento.Importo = oDoc.ImportoPagato

            ' Payment text uses the same consecutive-duplicate rule as the serial path.
            Dim sModPag As String = ""
            For Each oScad As clsScadenza In oDoc.Scadenze
                For Each oPag As clsPagamento In oScad.Pagamenti
                    If sModPag.Trim = "" Then
                        sModPag = oPag.ModPag.Descr
                    Else
                        If Not sModPag.EndsWith(oPag.ModPag.Descr) Then
                            sModPag += "," + oPag.ModPag.Descr
                        End If
                    End If
                Next
            Next
            oStampaRicevuta.pagamento.Descrizione = sModPag

            If oClientPc.GetProprieta("FOOTER_RICEVUTA_ABILITATO", "") = "ABILITATO" Then
                oStampaRicevuta.footer.It_msg = oClientPc.GetProprieta("FOOTER_RICEVUTA_RIGA1", "")
                oStampaRicevuta.footer.Eng_msg = oClientPc.GetProprieta("FOOTER_RICEVUTA_RIGA2", "")
            End If

            ' Receipt layout options come from the same BLACKMARK and PREFINCATA properties as the
            ' serial path.
            If oDoc.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.FatturaDifferita Then
                oStampaRicevuta.makeReceipt(oClientPc.GetProprieta("FATTURA_BLACKMARK", "ABILITATO") = "DISABILITATO", oClientPc.GetProprieta("FATTURA_PREFINCATA", "ABILITATO") = "ABILITATO")
            Else
                oStampaRicevuta.makeReceipt(oClientPc.GetProprieta("RICEVUTA_FISCALE_BLACKMARK", "ABILITATO") = "DISABILITATO", oClientPc.GetProprieta("RICEVUTA_FISCALE_PREFINCATA", "ABILITATO") = "ABILITATO")
            End If

            Dim bStampaTavoloAltezzaDefinita As Boolean = False
            ' Each command is stripped of CR, LF, CRLF, null characters and the ESC "m" sequence
            ' before PrintLine, so every command becomes one plain line of text. The first "Tav:"
            ' line is printed bold, as on the serial path.
            For Each sCmd As String In oStampaRicevuta.print_commands
                sCmd = sCmd.Replace(vbCrLf, "")
                sCmd = sCmd.Replace(vbCr, "")
                sCmd = sCmd.Replace(vbLf, "")
                sCmd = sCmd.Replace(vbNullChar, "")
                sCmd = sCmd.Replace(Chr(27) & "m", "")
                If Not bStampaTavoloAltezzaDefinita AndAlso sCmd.StartsWith("Tav:") Then
                    bStampaTavoloAltezzaDefinita = True
                    oStampante.FontBoldEnable()
                    oStampante.PrintLine(sCmd)
                    oStampante.FontBoldDisable()
                Else
                    oStampante.PrintLine(sCmd)
                End If
            Next
            ' After all lines are printed, the receipt ends with a partial cut.
            oStampante.TaglioParziale()

            oStampante = Nothing
        End If


        Return bRitorno

    End Function


    ''' <summary>
    ''' Renders the document to a PDF, previews it, deletes it and asks whether it printed
    ''' correctly. Yes returns True; No leads to a retry prompt, and declining that returns False.
    ''' If the file was not produced, an error is shown and False is returned at once without
    ''' offering a retry.
    ''' </summary>
    Public Function StampaRicevutaFattura_PDF(ByVal nIdDoc As Long, ByVal oPrinter As mdlPrintDef.clsPrinter, ByVal oListReferenceFatturaElettronica As Dictionary(Of Long, Dictionary(Of String, Object))) As Boolean

        Dim oDoc As clsDocumento = New clsDocumento(nIdDoc, oConnection)
        ' Notes and references are loaded in addition to payments, so the PDF layout can use them.
        oDoc.LoadNoteDocumento()
        oDoc.LoadRiferimenti()
        oDoc.LoadScadenzePagamenti()
        ' Each pass builds a fresh print document from the same loaded oDoc, so a retry reprints
        ' the same data without reloading it.
        Do
            Dim oPrintDoc As libPrintDocuments.clsPrintDocBase = New libPrintDocuments.clsPrintDocBase(oDoc)
            oPrintDoc.ListReferenceFatturaElettronica = oListReferenceFatturaElettronica

            Dim sFile As String = My.Application.Info.DirectoryPath + "\RF" + oDoc.IdDoc.ToString + ".PDF"
            ' The file is named after the document's counter description and placed in the
            ' application folder.
            sFile = My.Application.Info.DirectoryPath + "\" + oDoc.DescContatoreDocumento + ".PDF"
            ' A leftover file with the same name is removed first, so the existence check after
            ' PrintToFile reflects this run; a failed delete is ignored.
            If IO.File.Exists(sFile) Then
                Try
                    IO.File.Delete(sFile)
                Catch ex As Exception

                End Try
            End If
            ' Two copies are produced, captioned for the customer and for the merchant.
            oPrintDoc.PrintToFile(sFile, "Copia Cliente", "Copia Esercente")

            If IO.File.Exists(sFile) Then
                ' The file is deleted after the preview call returns, with errors ignored, before
                ' the user is asked to confirm.
                libPrintDocuments.clsPdfDocument.PrintPreviewPdf(sFile)

                Try
                    IO.File.Delete(sFile)
                Catch ex As Exception

                End Try


                If BoxMsgBox.Message(oDoc.TipoDocumento.Descr + vbCrLf + "Stampata correttamente ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                    Return True
                End If
            Else
                BoxMsgBox.Message("Errore di stampa.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                Return False
            End If
        Loop While BoxMsgBox.Message("Riprovare ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes

        Return False
    End Function

    ''' <summary>
    ''' Choosing the receipt clears focus from the ticket and pre-bill buttons and deselects the
    ''' customer record.
    ''' </summary>
    Private Sub btnRICEVUTA_Click(sender As Object, e As EventArgs) Handles btnRICEVUTA.Click

        btnSCONTRINO.FocusedButton = False
        btnPRECONTO.FocusedButton = False
        DeselectAnagrafica()
    End Sub

    Private Sub btnSCONTRINO_Click(sender As Object, e As EventArgs) Handles btnSCONTRINO.Click
        ' Ticket selection is handled entirely by CaptureScontrinoSelected.
        CaptureScontrinoSelected()
    End Sub

    ''' <summary>
    ''' Pre-bill clears the other two buttons and the customer selection, then marks itself focused.
    ''' </summary>
    Private Sub btnPRECONTO_Click(sender As Object, e As EventArgs) Handles btnPRECONTO.Click
        btnSCONTRINO.FocusedButton = False
        btnRICEVUTA.FocusedButton = False
        DeselectAnagrafica()
        btnPRECONTO.FocusedButton = True
    End Sub

    ''' <summary>
    ''' A left-button press on the customer button starts a long-press timer, but only when the
    ''' general property NUMERI_FATTURA_MANUALI reads ABILITATO.
    ''' </summary>
    Private Sub btnAnagrafica_MouseDown(sender As Object, e As MouseEventArgs) Handles btnAnagrafica.MouseDown
        If (e.Button = MouseButtons.Left) Then

            If (oClientPc.ProprietaGenerali.GetProprieta("NUMERI_FATTURA_MANUALI", "ABILITATO") = "ABILITATO") Then

                ' A timer is created only when none exists, so repeated presses do not stack
                ' timers or attach the Elapsed handler twice.
                If (oTimerMouseDownFattura Is Nothing) Then

                    ' Every 10 ms; Elapsed is raised on this form's thread, as the handler
                    ' paints the button and opens the number dialog.
                    oTimerMouseDownFattura = New Timers.Timer(10) With {.SynchronizingObject = Me}

                    btnAnagrafica.SetStartEffect(0, SECONDS_TIMER_FATTURA_MOUSE_DOWN)

                    AddHandler oTimerMouseDownFattura.Elapsed, AddressOf CaptureTimerMouseDownFatturaElapsed
                    ' The press start time is stored before the timer starts, so the Elapsed
                    ' handler has a reference point from its first tick.
                    dStartMouseDownFattura = Now
                    oTimerMouseDownFattura.Start()

                End If

            End If
        End If
    End Sub
End Class
End Namespace
