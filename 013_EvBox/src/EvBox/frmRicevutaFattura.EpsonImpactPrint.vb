' Prints a receipt or an immediate invoice on an Epson impact printer connected to a serial port.
' The public function loads the sales document and its payment due dates, then builds the printer
' object from a semicolon-separated parameter string with the private helper. It opens the port
' and checks paper and error state, then fills a KubeBill with header, issuer, customer, rows,
' discounts, e-invoice references, payment and footer. makeReceipt turns the bill into a list of
' print commands, which are sent one at a time with pauses and also written to a text log. The
' port is closed when a precheck fails and again after the final line feeds.
#Region "Imports"

Imports System.IO
Imports ClassiGestionePosti
Imports ClassiArticolo.ClassiArticoli
Imports ClassiArticolo
Imports Priradex.Data
Imports ClassiOperatore
Imports ClassiInterfaccia
Imports EvXmlData
Imports System.IO.Ports
Imports Printers
Imports ClassiAnagrafica
Imports HardwareInterfaces
Imports Borsellino

#End Region

Namespace EvBox
Partial Public Class frmRicevutaFattura
    Inherits frmBase

#Region "STAMPA RICEVUTA/FATTURA - EPSON IMPATTO SERIALE"

    ''' <summary>
    ''' Costruisce la ricevuta/fattura per la stampante Epson ad impatto ed emette il comando di stampa su seriale
    ''' </summary>
    ''' <param name="nIdDoc">Chiave del documento di vendita (ricevuta/fattura)</param>
    ''' <param name="oPrinter">Oggetto stampante da usare per l'emissione della ricevuta</param>
    ''' <param name="oListReferenceFatturaElettronica">Riferimenti per la fattura elettronica</param>
    Public Function StampaRicevutaFattura_EpsonSerialeImpatto(ByVal nIdDoc As Long, ByVal oPrinter As mdlPrintDef.clsPrinter, ByVal oListReferenceFatturaElettronica As Dictionary(Of Long, Dictionary(Of String, Object))) As Boolean

        ' Risultato carries the outcome of each stage and is the return value; every later stage
        ' runs only while it is still True.
        Dim Risultato As Boolean = True

        Dim oDocumento As clsDocumento = New clsDocumento(nIdDoc, oConnection)

        ' The due dates must be loaded here, because the payment description loop further down
        ' reads oDocumento.Scadenze and their Pagamenti.
        oDocumento.LoadScadenzePagamenti()

        ' The helper returns Nothing when the parameters contain no semicolon or parsing throws,
        ' which is what the next line tests.
        Dim oEpson As clsEpsonImpattoCOM = InitStampanteOrdineEpsonImpatto(oPrinter.Parametri)
        Risultato = oEpson IsNot Nothing
        If Not Risultato Then
            BoxMsgBox.Message("Impossibile inizializzare la stampante.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End If

        If Risultato Then
            Risultato = oEpson.Open()
            If Not Risultato Then
                BoxMsgBox.Message("Impossibile comunicare con la stampante.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
            End If
        End If

        If Risultato Then
            ' Low paper only asks the user; answering No stops the print and leads to the port
            ' being closed below.
            If oEpson.ControlloQuasiFineCarta Then
                Risultato = BoxMsgBox.Message("Carta quasi finita, proseguire comunque ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
            End If
        End If


        If Risultato Then
            ' A non-blank ErrorMessage left by opening or by the paper check aborts the print.
            Risultato = oEpson.ErrorMessage.Trim = ""
            If Not Risultato Then
                BoxMsgBox.Message(oEpson.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
            End If
        End If

        ' The IsNot Nothing test short-circuits, so a failed initialisation does not throw here;
        ' the port is closed only if it was actually opened.
        If Not Risultato AndAlso oEpson IsNot Nothing AndAlso oEpson.ComPort.IsOpen Then oEpson.Close()

        If Risultato Then

            ' The double-copy setting is read from separate properties for invoices and receipts.
            ' A missing property defaults to "ABILITATO", so the duplicate is on unless it is
            ' configured otherwise.
            Dim voDupl As Boolean = True

            If oDocumento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then
                voDupl = (oClientPc.GetProprieta("FATTURA_DOPPIA_COPIA", "ABILITATO") = "ABILITATO")
            Else
                voDupl = (oClientPc.GetProprieta("RICEVUTA_FISCALE_DOPPIA_COPIA", "ABILITATO") = "ABILITATO")
            End If

            Dim ofv As KubeBill = New KubeBill(voDupl)
            ofv.ListReferenceFatturaElettronica = oListReferenceFatturaElettronica
            ofv.header.Cassa = oClientPc.Descr
            ofv.header.Cameriere = ""
            ' The waiter is left blank and the table names come from GetNomiTavoli; the "Tav:"
            ' line printed later is handled specially in the send loop.
            ofv.header.Tavolo = GetNomiTavoli()

            ofv.emittente.Denominazione = oDocumento.Mittente.Descr
            ofv.emittente.Indirizzo = oDocumento.Mittente.Indirizzo.Trim & " " & oDocumento.Mittente.Civico
            ofv.emittente.Cap = oDocumento.Mittente.Cap
            ofv.emittente.Localita = oDocumento.Mittente.Localita
            ofv.emittente.Cf = oDocumento.Mittente.CodFisc
            ofv.emittente.Pi = oDocumento.Mittente.PartitaIVA
            ofv.emittente.Tel = oDocumento.Mittente.Telefono
            ofv.emittente.Fax = oDocumento.Mittente.Fax

            If oDocumento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then 'fattura..

                ofv.header.Isfattura = True

                ofv.intestazione.Denominazione = oDocumento.Destinatario.Descr
                ofv.intestazione.Indirizzo = oDocumento.Destinatario.Indirizzo.Trim & " " & oDocumento.Destinatario.Civico
                ofv.intestazione.Cap = oDocumento.Destinatario.Cap
                ' The province is put in parentheses before the locality, e.g. Prov "XX " and
                ' Localita "Town" give "(XX) Town".
                ofv.intestazione.Localita = "(" & oDocumento.Destinatario.Prov.Trim & ") " & oDocumento.Destinatario.Localita
                ofv.intestazione.Cf = oDocumento.Destinatario.CodFisc
                ofv.intestazione.Pi = oDocumento.Destinatario.PartitaIVA

            Else ' ricevuta fiscale ..

                ' A receipt carries no customer block, so every customer field is blanked.
                ofv.header.Isfattura = False

                ofv.intestazione.Denominazione = ""
                ofv.intestazione.Indirizzo = ""
                ofv.intestazione.Cap = ""
                ofv.intestazione.Localita = ""
                ofv.intestazione.Cf = ""
                ofv.intestazione.Pi = ""

            End If

            ' The document counter is printed as the number, and the insertion date in dd-MM-yyyy
            ' form.
            ofv.header.Fattura = oDocumento.Contatore.ToString
            ofv.header.Data = Format(oDocumento.DataIns, "dd-MM-yyyy")

            ' The footer is cleared here and filled further down only when the footer property is
            ' enabled.
            ofv.footer.It_msg = ""
            ofv.footer.Eng_msg = ""

            If Risultato Then


                For Each oRiga As clsRigaDocumento In oDocumento.Righe
                    ' Sub-rows are printed with a sign prefix. With a positive quantity they carry
                    ' amounts; with zero or negative quantity they carry zero amounts, so they add
                    ' nothing to the totals. VAT is gross minus taxable, e.g. 12.20 and 10.00 give
                    ' 2.20.
                    If oRiga.SubRiga > 0 Then

                        If oRiga.Qta > 0 Then
                            ofv.addBody(oRiga.Qta, "+" & oRiga.Articolo.Descr, oRiga.ImportoScontato, oRiga.ImponibileScontato, oRiga.Iva.Perc, oRiga.ImportoScontato - oRiga.ImponibileScontato, oRiga.PrezzoLordo)
                        Else
                            ofv.addBody(oRiga.Qta, "-" & oRiga.Articolo.Descr, 0, 0, oRiga.Iva.Perc, 0, oRiga.PrezzoLordo)
                        End If

                    Else
                        ' Main rows print the discounted gross and taxable amounts and the VAT
                        ' derived from them.
                        ofv.addBody(oRiga.Qta, oRiga.Articolo.Descr, oRiga.ImportoScontato, oRiga.ImponibileScontato, oRiga.Iva.Perc, oRiga.ImportoScontato - oRiga.ImponibileScontato, oRiga.PrezzoLordo)
                    End If

                Next
            End If

            If Risultato Then

                ' CalcProspettoSconti splits the document discount by VAT rate. Each entry becomes
                ' one row with negated totals, so the discount subtracts from the bill.
                If oDocumento.ValSconto > 0 Or oDocumento.PercSconto > 0 Then
                    For Each oDe As DictionaryEntry In clsScontoDocumentoPerAliquota.CalcProspettoSconti(oDocumento)

                        ' The entry value is an Object and is converted to the discount type
                        ' implicitly.
                        Dim oSconto As clsScontoDocumentoPerAliquota = oDe.Value

                        If oSconto.ScontoInValore Then

                            ' A value discount shows its own amount in the label, e.g.
                            ' TotaleScontoLordo 5 gives "Sconto -5.00".
                            ofv.addBody(1, "Sconto " & (-oSconto.TotaleScontoLordo).ToString("#,##0.00"), -oSconto.TotaleScontoLordo, -oSconto.TotaleScontoNetto, oSconto.PercIva, -oSconto.TotaleValoreIvaSconto, 0)

                        Else
                            'sconto in perc

                            ofv.addBody(1, "Sconto " & (Format(oDocumento.PercSconto, "#,##0.00")) & " %", -oSconto.TotaleScontoLordo, -oSconto.TotaleScontoNetto, oSconto.PercIva, -oSconto.TotaleValoreIvaSconto, 0)

                        End If

                    Next

                End If

            End If

            If Risultato Then
                If ofv.ListReferenceFatturaElettronica IsNot Nothing AndAlso ofv.ListReferenceFatturaElettronica.Count > 0 Then
                    For Each oListDocReference As KeyValuePair(Of Long, Dictionary(Of String, Object)) In ofv.ListReferenceFatturaElettronica
                        For Each o As KeyValuePair(Of String, Object) In oListDocReference.Value
                            ' Only non-null values whose key starts with "PRINT_" are printed. The
                            ' label is the key after its six-character prefix, e.g. "PRINT_CIG"
                            ' gives "CIG", and the value text follows on its own row. Empty texts
                            ' are skipped, and exceptions are swallowed so one bad entry does not
                            ' stop the print.
                            If o.Key.StartsWith("PRINT_") AndAlso o.Value IsNot Nothing Then

                                Try
                                    Dim vsEtic As String = o.Key.Substring(6)
                                    Dim vsText As String = o.Value.ToString()
                                    If Not String.IsNullOrEmpty(vsText) Then
                                        ofv.addBodyDesc(vsEtic)
                                        ofv.addBodyDesc(vsText)
                                    End If
                                Catch ex As Exception
                                End Try

                            End If
                        Next
                    Next
                End If
            End If


            ' The printed payment amount is the amount paid, not the document total.
            ofv.pagamento.Importo = oDocumento.ImportoPagato

            Dim Descrizione As String = ""

            For Each oScad As clsScadenza In oDocumento.Scadenze
                For Each oPag As clsPagamento In oScad.Pagamenti
                    ' Payment method names are joined with commas. A name is skipped only when the
                    ' text so far already ends with it, so repeats in a row collapse, while A, B,
                    ' A still yields "A,B,A".
                    If Descrizione.Trim = "" Then
                        Descrizione = oPag.ModPag.Descr
                    Else
                        If Not Descrizione.EndsWith(oPag.ModPag.Descr) Then
                            Descrizione &= "," & oPag.ModPag.Descr
                        End If
                    End If
                Next
            Next


            ofv.pagamento.Descrizione = Descrizione

            ' The footer defaults to off: it is printed only when the property is exactly
            ' "ABILITATO".
            If oClientPc.GetProprieta("FOOTER_RICEVUTA_ABILITATO", "") = "ABILITATO" Then
                ofv.footer.It_msg = oClientPc.GetProprieta("FOOTER_RICEVUTA_RIGA1", "")
                ofv.footer.Eng_msg = oClientPc.GetProprieta("FOOTER_RICEVUTA_RIGA2", "")
            End If

            If oDocumento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then
                ' The first argument is True only when the blackmark property is set to
                ' "DISABILITATO". The second is True when the preprinted-form property is
                ' "ABILITATO", which is its default.
                ofv.makeReceipt(oClientPc.GetProprieta("FATTURA_BLACKMARK", "ABILITATO") = "DISABILITATO", oClientPc.GetProprieta("FATTURA_PREFINCATA", "ABILITATO") = "ABILITATO")
            Else
                ofv.makeReceipt(oClientPc.GetProprieta("RICEVUTA_FISCALE_BLACKMARK", "ABILITATO") = "DISABILITATO", oClientPc.GetProprieta("RICEVUTA_FISCALE_PREFINCATA", "ABILITATO") = "ABILITATO")
            End If

            Threading.Thread.Sleep(500)

            Dim bottomSended As Boolean = False

            Dim logFile As String = ""

            ' The log sits next to the executable and is deleted before each print, so it holds
            ' only the last job; any logging failure is ignored.
            logFile = My.Application.Info.DirectoryPath & "\epson_send_command.txt"

            Try
                If File.Exists(logFile) Then File.Delete(logFile)
            Catch ex As Exception
            End Try

            ' The counter starts at 5 and is decremented before each command, so a one-second
            ' pause comes before commands 5, 10, 15 and so on.
            Dim safeStep As Long = 5
            Dim safeCounter As Long = safeStep
            For Each vsCmd As String In ofv.print_commands
                safeCounter -= 1
                If safeCounter <= 0 Then
                    safeCounter = safeStep
                    Threading.Thread.Sleep(1000)
                End If

                ' Only the first command starting with "Tav:" is printed in bold, with bold
                ' switched off right after; later ones go through the other branches.
                If Not bottomSended AndAlso vsCmd.StartsWith("Tav:") Then

                    bottomSended = True

                    oEpson.FontBoldEnable()
                    oEpson.SendCommand(vsCmd, False)

                    Try
                        File.AppendAllText(logFile, vsCmd & vbCrLf)
                    Catch ex As Exception

                    End Try

                    oEpson.FontBoldDisable()

                ElseIf ofv.TranslateSingleCommand("TAGLIA_PARZIALE") = vsCmd Then

                    ' The partial-cut command is replaced by a line feed, so no partial cut is
                    ' sent; the log records the feed instead.
                    oEpson.SendCommand(ofv.TranslateSingleCommand("AVANZA_LINEA"), False)

                    Try
                        File.AppendAllText(logFile, ofv.TranslateSingleCommand("AVANZA_LINEA") & vbCrLf)
                    Catch ex As Exception

                    End Try

                Else


                    oEpson.SendCommand(vsCmd, False)

                    Try
                        File.AppendAllText(logFile, vsCmd & vbCrLf)
                    Catch ex As Exception

                    End Try
                End If
            Next

            ' Seven line feeds after the last command advance the paper before the port is closed.
            oEpson.SendCommand(ofv.TranslateSingleCommand("AVANZA_LINEA"), False)
            oEpson.SendCommand(ofv.TranslateSingleCommand("AVANZA_LINEA"), False)
            oEpson.SendCommand(ofv.TranslateSingleCommand("AVANZA_LINEA"), False)
            oEpson.SendCommand(ofv.TranslateSingleCommand("AVANZA_LINEA"), False)
            oEpson.SendCommand(ofv.TranslateSingleCommand("AVANZA_LINEA"), False)
            oEpson.SendCommand(ofv.TranslateSingleCommand("AVANZA_LINEA"), False)
            oEpson.SendCommand(ofv.TranslateSingleCommand("AVANZA_LINEA"), False)

            If oEpson.ComPort.IsOpen Then oEpson.Close()

            oEpson = Nothing

        End If

        Return Risultato

    End Function


    ''' <summary>
    ''' Parses a string such as "COM=COM2;BAUDRATE=9600;PARITY=None;DATABITS=8;STOPBITS=1" into port
    ''' 2, 9600 baud, Parity.None, 8 data bits and StopBits.One. Unknown keys are ignored, missing
    ''' keys keep 0, None or One, and a string with no ";" gives Nothing.
    ''' </summary>
    Private Function InitStampanteOrdineEpsonImpatto(ByVal Parametri As String) As clsEpsonImpattoCOM
        Dim Risultato As clsEpsonImpattoCOM = Nothing

        Try

            If Parametri.Contains(";") Then

                Dim Elems() As String = Parametri.Split(";")

                Dim Campo As String = ""
                Dim Valore As String = ""

                Dim par As String = ""

                Dim com As Integer = 0
                Dim baudrate As Integer = 0
                Dim parity As Parity = Parity.None
                Dim databit As Integer = 0
                Dim stopbit As StopBits = StopBits.One

                For Each par In Elems

                    If par.Contains("=") Then

                        ' Only the text between the first and second "=" is used as the value; a
                        ' pair ending in "=" gives an empty value.
                        Dim Tokens() As String = par.Split("=")

                        Campo = Tokens(0)
                        Valore = Tokens(1)

                        Select Case Campo
                            Case "COM"
                                ' The key match is case-sensitive, but the value is uppercased
                                ' before "COM" is removed, e.g. "com3" gives 3. Val returns 0 for
                                ' text that is not numeric.
                                com = Val(Valore.ToUpper.Replace("COM", ""))
                            Case "BAUDRATE"
                                baudrate = Val(Valore)
                            Case "PARITY"

                                ' Parity must match an enum name exactly, including case. Otherwise
                                ' it stays at None; stop bits also take the number and default to One.
                                For Each p As Parity In [Enum].GetValues(GetType(Parity))
                                    If p.ToString = Valore Then
                                        parity = p
                                        Exit For
                                    End If
                                Next

                            Case "DATABITS"
                                databit = Val(Valore)
                            Case "STOPBITS"
                                For Each s As StopBits In [Enum].GetValues(GetType(StopBits))
                                    ' Stop bits match either the enum name or its number, e.g. "2"
                                    ' gives StopBits.Two and "3" gives OnePointFive.
                                    If s.ToString = Valore OrElse CInt(s).ToString = Valore Then
                                        stopbit = s
                                        Exit For
                                    End If
                                Next
                        End Select

                    End If

                Next

                ' The parsed values go to the constructor as they are; any exception, including
                ' one from the constructor, makes the helper return Nothing.
                Risultato = New clsEpsonImpattoCOM(com, baudrate, parity, databit, stopbit)

            End If

        Catch ex As Exception
            Risultato = Nothing
        End Try


        Return Risultato

    End Function

#End Region

End Class
End Namespace
