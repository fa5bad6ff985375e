' Prints a stored sales document on a fiscal printer. Immediate invoices are built from non-fiscal
' lines, and all other types print as a fiscal receipt. The single function loads the document
' with its payment schedule, opens and status-checks the printer with one reopen retry, and opens
' the receipt or invoice. It then sends header lines, per-row sale and discount lines,
' document-level discounts, an optional VAT summary, payments, and the close and cut commands. A
' Boolean flag carries success through each stage, so after a checked call fails the later guarded
' stages are skipped. The printer port is closed on the way out in every case.
Imports System.Data.SqlClient
Imports Priradex.Data
Imports ClassiInterfaccia
Imports ClassiArticolo.ClassiArticoli
Imports EvBox.ClassiGestionePosti
Imports EvBox.ClassiGestionePosti.ClassiGestionePosti
Imports ClassiAnagrafica.ClassiAnagrafica
Imports Printers

Namespace EvBox
Partial Public Class frmRicevutaFattura
    Inherits ClassiInterfaccia.frmBase

#Region "Stampa Scontrino"

    ''' <summary>
    ''' Returns the last value of bRet, which is True only when each checked printer call up to the
    ''' close succeeded. oListReferenceFatturaElettronica may be Nothing or empty, and it is read
    ''' only for immediate invoices. Exceptions from loading the document or from unguarded printer
    ''' calls are not caught here: the Finally block closes the port and the exception reaches the
    ''' caller. Calls for optional lines (internal number, store, operator, separators, descriptive
    ''' receipt lines) do not assign bRet, so their failures do not stop printing.
    ''' </summary>
    Private Function StampaScontrino(ByVal IdDoc As Long, ByVal oPrinter As IPrinterFiscale, ByVal oListReferenceFatturaElettronica As Dictionary(Of Long, Dictionary(Of String, Object))) As Boolean
        Dim bRet As Boolean = True

        ' Row counter used only to space out the paper status check inside the row loop.
        Dim nCount As Long = 0

        Try
        ' The document is loaded through the form's connection. Its type, parties, rows and totals
        ' drive every later branch.
        Dim oDoc As New ClassiArticolo.ClassiArticoli.clsDocumento(IdDoc, Me.Connection)

        ' Payment schedules must be loaded here because the payment stage near the end iterates
        ' oDoc.Scadenze and their Pagamenti.
        oDoc.LoadScadenzePagamenti()

        ' Stays Nothing when the document has no operator id, which suppresses the operator line
        ' even when the setting is enabled.
        Dim oOperatore As clsOperatoreBox = Nothing
        If oDoc.IdOperatore > 0 Then
            oOperatore = New clsOperatoreBox(oDoc.IdOperatore, Me.Connection)
        End If

        ' An already open port skips Open and goes straight to the status check. Any exception
        ' from Open or CheckStatus becomes False instead of propagating.
        If Not oPrinter.IsOpen Then
            Try
                oPrinter.Open()

                bRet = oPrinter.CheckStatus(True)
            Catch ex As Exception
                bRet = False
            End Try
        Else
            bRet = oPrinter.CheckStatus(True)
        End If

        ' One recovery attempt: the port is closed, reopened and checked again. Exceptions in
        ' these steps are swallowed, so if the retry throws, bRet keeps the False value from the
        ' first attempt.
        If bRet = False Then
            Try
                oPrinter.CloseComPort()

                oPrinter.Open()
            Catch ex As Exception
            End Try

            Try
                bRet = oPrinter.CheckStatus(True)
            Catch ex As Exception
            End Try
        End If
        ' Only a report. The function carries on with bRet False, so every guarded stage below is
        ' skipped and the Finally block still closes the port.
        If bRet = False Then
            BoxMsgBox.Message("Errore di comunicazione con la stampante.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End If

        If bRet = True Then
            ' Invoices are opened with the discounted total and the document counter, receipts
            ' with the id only. Every later call passes the same IdDoc to tie its line to this
            ' document.
            If oDoc.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then
                bRet = oPrinter.ApriFattura(oDoc.IdDoc, oDoc.ImportoScontato, oDoc.Contatore)
            Else
                bRet = oPrinter.ApriScontrino(oDoc.IdDoc)
            End If
            If bRet = False Then
                BoxMsgBox.Message("Errore di comunicazione con la stampante.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
            End If
        End If

        ' Invoice header order: issuer block, blank line, customer block, blank line, number and
        ' date, blank line. Each line prints only while the previous one succeeded, so the first
        ' failure stops the rest of the header and, through bRet, everything after it.
        If oDoc.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then
            'intestazione documento emittente
            If bRet = True Then
                bRet = oPrinter.DocNonFiscaleRIGA(oDoc.IdDoc, 0, "Intest. / Cod.Fisc. Emittente", IPrinterFiscale.TypeFont.Normal)
            End If
            If bRet = True Then
                bRet = oPrinter.DocNonFiscaleRIGA(oDoc.IdDoc, 0, oDoc.Mittente.Descr, IPrinterFiscale.TypeFont.Normal)
            End If
            If bRet = True Then
                bRet = oPrinter.DocNonFiscaleRIGA(oDoc.IdDoc, 0, oDoc.Mittente.Indirizzo.Trim & " " & oDoc.Mittente.Civico, IPrinterFiscale.TypeFont.Normal)
            End If
            If bRet = True Then
                bRet = oPrinter.DocNonFiscaleRIGA(oDoc.IdDoc, 0, oDoc.Mittente.Cap, IPrinterFiscale.TypeFont.Normal)
            End If
            If bRet = True Then
                bRet = oPrinter.DocNonFiscaleRIGA(oDoc.IdDoc, 0, "(" & Trim(oDoc.Mittente.Prov) & ") " & oDoc.Mittente.Localita, IPrinterFiscale.TypeFont.Normal)
            End If
            ' When the tax code and VAT number are equal, the value is printed once after
            ' "C.F./P.I. ". Otherwise both are joined with a slash. The comparison is exact, so a
            ' trailing space makes them differ.
            If bRet = True Then
                Dim strCodiceFiscale As String = ""
                If oDoc.Mittente.CodFisc = oDoc.Mittente.PartitaIVA Then
                    strCodiceFiscale = "C.F./P.I. " & oDoc.Mittente.CodFisc
                Else
                    strCodiceFiscale = "C.F./P.I. " & oDoc.Mittente.CodFisc & "/" & oDoc.Mittente.PartitaIVA
                End If
                bRet = oPrinter.DocNonFiscaleRIGA(oDoc.IdDoc, 0, strCodiceFiscale, IPrinterFiscale.TypeFont.Normal)
            End If
            If bRet = True Then
                bRet = oPrinter.DocNonFiscaleRIGA(oDoc.IdDoc, 0, " ", IPrinterFiscale.TypeFont.Normal)
            End If

            'intestazione documento intestatario
            If bRet = True Then
                ' The customer block mirrors the issuer block field for field, taken from
                ' Destinatario.
                bRet = oPrinter.DocNonFiscaleRIGA(oDoc.IdDoc, 0, "Intest. / Cod.Fisc. Cliente", IPrinterFiscale.TypeFont.Normal)
            End If
            If bRet = True Then
                bRet = oPrinter.DocNonFiscaleRIGA(oDoc.IdDoc, 0, oDoc.Destinatario.Descr, IPrinterFiscale.TypeFont.Normal)
            End If
            If bRet = True Then
                bRet = oPrinter.DocNonFiscaleRIGA(oDoc.IdDoc, 0, oDoc.Destinatario.Indirizzo.Trim & " " & oDoc.Destinatario.Civico, IPrinterFiscale.TypeFont.Normal)
            End If
            If bRet = True Then
                bRet = oPrinter.DocNonFiscaleRIGA(oDoc.IdDoc, 0, oDoc.Destinatario.Cap, IPrinterFiscale.TypeFont.Normal)
            End If
            If bRet = True Then
                bRet = oPrinter.DocNonFiscaleRIGA(oDoc.IdDoc, 0, "(" & Trim(oDoc.Destinatario.Prov) & ") " & oDoc.Destinatario.Localita, IPrinterFiscale.TypeFont.Normal)
            End If
            If bRet = True Then
                Dim strCodiceFiscale As String = ""
                If oDoc.Destinatario.CodFisc = oDoc.Destinatario.PartitaIVA Then
                    strCodiceFiscale = "C.F./P.I. " & oDoc.Destinatario.CodFisc
                Else
                    strCodiceFiscale = "C.F./P.I. " & oDoc.Destinatario.CodFisc & "/" & oDoc.Destinatario.PartitaIVA
                End If
                bRet = oPrinter.DocNonFiscaleRIGA(oDoc.IdDoc, 0, strCodiceFiscale, IPrinterFiscale.TypeFont.Normal)
            End If
            If bRet = True Then
                bRet = oPrinter.DocNonFiscaleRIGA(oDoc.IdDoc, 0, " ", IPrinterFiscale.TypeFont.Normal)
            End If

            If bRet = True Then
                ' Builds a number-and-date line with the date as dd-mm-yyyy. The pad width is 32
                ' minus the length of the counter-based text and is computed before the
                ' Riferimento branch. With counter 125, "Fatt. Nr: 125" is 13 characters, so the
                ' 10-character date is padded to 19 and the line is 32 wide. When Riferimento is
                ' set, it replaces the counter in the text but the same width is kept.
                Dim strNumDoc As String = "Fatt. Nr: " & oDoc.Contatore.ToString.Trim
                If Trim(oDoc.Riferimento) <> "" Then
                    strNumDoc = "Fatt. Nr: " & oDoc.Riferimento & " " & String.Concat(oDoc.DataIns.Day.ToString("00"), "-", oDoc.DataIns.Month.ToString("00"), "-", oDoc.DataIns.Year.ToString("0000")).PadLeft(32 - strNumDoc.Length)
                Else
                    strNumDoc &= String.Concat(oDoc.DataIns.Day.ToString("00"), "-", oDoc.DataIns.Month.ToString("00"), "-", oDoc.DataIns.Year.ToString("0000")).PadLeft(32 - strNumDoc.Length)
                End If
                bRet = oPrinter.DocNonFiscaleRIGA(oDoc.IdDoc, 0, strNumDoc, IPrinterFiscale.TypeFont.Normal)
            End If
            If bRet = True Then
                bRet = oPrinter.DocNonFiscaleRIGA(oDoc.IdDoc, 0, " ", IPrinterFiscale.TypeFont.Normal)
            End If

            ' Extra reference data for the invoice. Only keys starting with "PRINT_" whose value
            ' is neither Nothing nor empty as text are printed, as two lines: the key without its
            ' six-character prefix, then the value. Key "PRINT_Codice" with value "A1" prints
            ' "Codice" and then "A1". Outer entries holding Nothing are skipped. An exception on
            ' one element is swallowed, so the remaining elements are still tried while bRet
            ' holds.
            If bRet AndAlso oListReferenceFatturaElettronica IsNot Nothing AndAlso oListReferenceFatturaElettronica.Count > 0 Then
                For Each oDatiFiscali In oListReferenceFatturaElettronica
                    If oDatiFiscali.Value Is Nothing Then Continue For
                    For Each oElm In oDatiFiscali.Value
                        If bRet AndAlso oElm.Key.StartsWith("PRINT_") AndAlso oElm.Value IsNot Nothing Then
                            Try
                                Dim strKeyPrint As String = oElm.Key.Substring(6)
                                Dim strKeyValue As String = oElm.Value.ToString

                                If Not String.IsNullOrEmpty(strKeyValue) Then
                                    bRet = oPrinter.DocNonFiscaleRIGA(oDoc.IdDoc, 0, strKeyPrint, IPrinterFiscale.TypeFont.Normal)
                                    If bRet Then bRet = oPrinter.DocNonFiscaleRIGA(oDoc.IdDoc, 0, strKeyValue, IPrinterFiscale.TypeFont.Normal)
                                End If
                            Catch ex As Exception

                            End Try
                        End If
                    Next
                Next
            End If
        End If

        ' Everything from here to the final close runs only when opening and, for invoices, the
        ' header succeeded. The closing error message at the end belongs to this block too.
        If bRet = True Then

            ' Block for the internal document number, store and operator lines. Invoices use
            ' non-fiscal lines and receipts use additional sale lines. None of these results is
            ' written to bRet.
            If Not oClientPc Is Nothing Then
                Dim bDatoAggiunto As Boolean = False

                If oDoc.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then
                    oPrinter.DocNonFiscaleRIGA(oDoc.IdDoc, 0, " ", IPrinterFiscale.TypeFont.Normal)

                    oPrinter.DocNonFiscaleRIGA(oDoc.IdDoc, 0, "Documento interno n." & oDoc.IdDoc.ToString.Trim, IPrinterFiscale.TypeFont.Normal)
                Else
                    oPrinter.RigaVenditaAggiuntiva(oDoc.IdDoc, 0, " ")

                    oPrinter.RigaVenditaAggiuntiva(oDoc.IdDoc, 0, "Documento interno n." & oDoc.IdDoc.ToString.Trim)
                End If

                ' Workstation setting with "DISABILITATO" as default, so the store line prints
                ' only when the property is explicitly "ABILITATO".
                If oClientPc.GetProprieta("PRINT_CASSA_SCONTRINO", "DISABILITATO") = "ABILITATO" Then
                    bDatoAggiunto = True
                    If oDoc.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then
                        oPrinter.DocNonFiscaleRIGA(oDoc.IdDoc, 0, "Cassa " & oClientPc.Descr, IPrinterFiscale.TypeFont.Normal)
                    Else
                        oPrinter.RigaVenditaAggiuntiva(oDoc.IdDoc, 0, "Cassa " & oClientPc.Descr)
                    End If
                End If

                ' Operator text is the first name, a space, the surname's first letter and a
                ' period. When either name is blank, it falls back to the operator id. If the
                ' loaded operator's id differs from the document's, a fresh operator is loaded by
                ' the document's id and used instead.
                If Not oOperatore Is Nothing AndAlso oClientPc.GetProprieta("PRINT_OPERATORE_SCONTRINO", "DISABILITATO") = "ABILITATO" Then
                    Dim strDesOperatore As String = ""
                    If oOperatore.IdOperatore = oDoc.IdOperatore Then
                        If oOperatore.Nome.Trim <> "" AndAlso oOperatore.Cognome.Trim <> "" Then
                            strDesOperatore = oOperatore.Nome & " " & oOperatore.Cognome.Substring(0, 1) & "."
                        ElseIf oOperatore.IdOperatore.ToString.Trim <> "" Then
                            strDesOperatore = oOperatore.IdOperatore.ToString
                        End If
                    Else
                        Dim oOperatoreTmp As New clsOperatoreBox(oDoc.IdOperatore, Me.Connection)
                        If oOperatoreTmp.Nome.Trim <> "" AndAlso oOperatoreTmp.Cognome.Trim <> "" Then
                            strDesOperatore = oOperatoreTmp.Nome & " " & oOperatoreTmp.Cognome.Substring(0, 1) & "."
                        ElseIf oOperatoreTmp.IdOperatore.ToString.Trim <> "" Then
                            strDesOperatore = oOperatoreTmp.IdOperatore.ToString
                        End If

                    End If
                    If strDesOperatore.Trim <> "" Then
                        bDatoAggiunto = True
                        If oDoc.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then
                            oPrinter.DocNonFiscaleRIGA(oDoc.IdDoc, 0, "Oper. " & strDesOperatore, IPrinterFiscale.TypeFont.Normal)
                        Else
                            oPrinter.RigaVenditaAggiuntiva(oDoc.IdDoc, 0, "Oper. " & strDesOperatore)
                        End If
                    End If
                End If

                ' The 35-underscore rule and a blank line close this block only when a store or
                ' operator line was printed. The internal number line alone does not trigger them.
                If bDatoAggiunto Then
                    If oDoc.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then
                        oPrinter.DocNonFiscaleRIGA(oDoc.IdDoc, 0, "_".PadRight(35, "_"), IPrinterFiscale.TypeFont.Normal)

                        oPrinter.DocNonFiscaleRIGA(oDoc.IdDoc, 0, " ", IPrinterFiscale.TypeFont.Normal)
                    Else
                        oPrinter.RigaVenditaAggiuntiva(oDoc.IdDoc, 0, "_".PadRight(35, "_"))

                        oPrinter.RigaVenditaAggiuntiva(oDoc.IdDoc, 0, " ")
                    End If
                End If
            End If

            ' Each row may print a descriptive quantity line and then its sale lines. Rows with
            ' Qta zero or negative print nothing, but they still count toward the status-check
            ' spacing.
            For Each oRiga As ClassiArticolo.ClassiArticoli.clsRigaDocumento In oDoc.Righe
                nCount += 1

                If oRiga.Qta > 0 Then
                    ' A descriptive line is printed only when it adds information, so a single
                    ' piece (Qta 1 in unit "NR") gets just its sale line. The general setting read
                    ' below defaults to enabled, unlike the workstation settings above. For Qta 3
                    ' in "NR", the line is the price with two decimals, the currency description,
                    ' " X " and 3. On invoices these lines assign bRet; on receipts their result
                    ' is ignored.
                    If oRiga.Qta <> 1 Or oRiga.ScalaUdm.Sigla <> "NR" Then
                        If oRiga.ScalaUdm.Sigla = "NR" Then
                            If oClientPc.ProprietaGenerali.GetProprieta("STAMPASCONTRINO_QTA_PREZZO_UNITARIO", "ABILITATO") = "ABILITATO" Then
                                ' Main rows (SubRiga 0) show price and quantity. Sub-rows are
                                ' indented by one space, and when their discounted amount is zero
                                ' they show only the quantity followed by " X".
                                If oRiga.SubRiga = 0 Then
                                    If oDoc.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then
                                        bRet = oPrinter.DocNonFiscaleRIGA(oDoc.IdDoc, 0, Format(oRiga.PrezzoLordo, "#,##0.00") & " " & oDoc.Valuta.Descr.Trim & " X " & oRiga.Qta.ToString, IPrinterFiscale.TypeFont.Normal)
                                    Else
                                        oPrinter.RigaVenditaAggiuntiva(oDoc.IdDoc, oRiga.IdVend, Format(oRiga.PrezzoLordo, "#,##0.00") & " " & oDoc.Valuta.Descr.Trim & " X " & oRiga.Qta.ToString)
                                    End If
                                Else
                                    If oRiga.ImportoScontato = 0 Then
                                        If oDoc.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then
                                            bRet = oPrinter.DocNonFiscaleRIGA(oDoc.IdDoc, 0, " " & oRiga.Qta.ToString & " X", IPrinterFiscale.TypeFont.Normal)
                                        Else
                                            oPrinter.RigaVenditaAggiuntiva(oDoc.IdDoc, oRiga.IdVend, " " & oRiga.Qta.ToString & " X")
                                        End If

                                    Else
                                        If oDoc.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then
                                            bRet = oPrinter.DocNonFiscaleRIGA(oDoc.IdDoc, 0, " " & Format(oRiga.PrezzoLordo, "#,##0.00") & " " & oDoc.Valuta.Descr.Trim & " X " & oRiga.Qta.ToString, IPrinterFiscale.TypeFont.Normal)
                                        Else
                                            oPrinter.RigaVenditaAggiuntiva(oDoc.IdDoc, oRiga.IdVend, " " & Format(oRiga.PrezzoLordo, "#,##0.00") & " " & oDoc.Valuta.Descr.Trim & " X " & oRiga.Qta.ToString)
                                        End If

                                    End If
                                End If
                            End If
                        Else
                            ' For units other than "NR", the unit price comes from the article's
                            ' quantity per price-list unit. With PrezzoLordo 12 and a unit
                            ' quantity of 4, nPrezzoTmp is 3, and the line shows that price, " al
                            ' ", the unit sigla, " X ", the quantity and the sigla again. When the
                            ' unit quantity is 1, PrezzoLordo is printed directly.
                            Dim nQtaUnitariaConf = oRiga.Articolo.QtaUnitariaListino(oRiga.Listino.IdPrezzo)
                            Dim nPrezzoTmp As Decimal = 0

                            If nQtaUnitariaConf <> 1 Then
                                nPrezzoTmp = oRiga.PrezzoLordo / nQtaUnitariaConf

                                If oClientPc.ProprietaGenerali.GetProprieta("STAMPASCONTRINO_QTA_PREZZO_UNITARIO", "ABILITATO") = "ABILITATO" Then
                                    If oRiga.SubRiga = 0 Then
                                        If oDoc.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then
                                            bRet = oPrinter.DocNonFiscaleRIGA(oDoc.IdDoc, 0, Format(nPrezzoTmp.ToString, "#,##0.00") & oDoc.Valuta.Descr.Trim & " al " & oRiga.ScalaUdm.Sigla & " X " & oRiga.Qta.ToString & " " & oRiga.ScalaUdm.Sigla, IPrinterFiscale.TypeFont.Normal)
                                        Else
                                            oPrinter.RigaVenditaAggiuntiva(oDoc.IdDoc, oRiga.IdVend, Format(nPrezzoTmp.ToString, "#,##0.00") & oDoc.Valuta.Descr.Trim & " al " & oRiga.ScalaUdm.Sigla & " X " & oRiga.Qta.ToString & " " & oRiga.ScalaUdm.Sigla)
                                        End If
                                    Else
                                        If oRiga.ImportoScontato = 0 Then
                                            If oDoc.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then
                                                bRet = oPrinter.DocNonFiscaleRIGA(oDoc.IdDoc, 0, " " & oRiga.Qta.ToString & " " & oRiga.ScalaUdm.Sigla & " X", IPrinterFiscale.TypeFont.Normal)
                                            Else
                                                oPrinter.RigaVenditaAggiuntiva(oDoc.IdDoc, oRiga.IdVend, " " & oRiga.Qta.ToString & " " & oRiga.ScalaUdm.Sigla & " X")
                                            End If


                                        Else
                                            If oDoc.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then
                                                bRet = oPrinter.DocNonFiscaleRIGA(oDoc.IdDoc, 0, " " & Format(nPrezzoTmp.ToString, "#,##0.00") & oDoc.Valuta.Descr.Trim & " al " & oRiga.ScalaUdm.Sigla & " X " & oRiga.Qta.ToString & " " & oRiga.ScalaUdm.Sigla, IPrinterFiscale.TypeFont.Normal)
                                            Else
                                                oPrinter.RigaVenditaAggiuntiva(oDoc.IdDoc, oRiga.IdVend, " " & Format(nPrezzoTmp.ToString, "#,##0.00") & oDoc.Valuta.Descr.Trim & " al " & oRiga.ScalaUdm.Sigla & " X " & oRiga.Qta.ToString & " " & oRiga.ScalaUdm.Sigla)
                                            End If
                                        End If
                                    End If
                                End If
                            Else
                                If oClientPc.ProprietaGenerali.GetProprieta("STAMPASCONTRINO_QTA_PREZZO_UNITARIO", "ABILITATO") = "ABILITATO" Then
                                    If oRiga.SubRiga = 0 Then
                                        If oDoc.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then
                                            bRet = oPrinter.DocNonFiscaleRIGA(oDoc.IdDoc, 0, Format(oRiga.PrezzoLordo, "#,##0.00") & " " & oDoc.Valuta.Descr.Trim & " al " & oRiga.ScalaUdm.Sigla & " X " & oRiga.Qta.ToString & " " & oRiga.ScalaUdm.Sigla, IPrinterFiscale.TypeFont.Normal)
                                        Else
                                            oPrinter.RigaVenditaAggiuntiva(oDoc.IdDoc, oRiga.IdVend, Format(oRiga.PrezzoLordo, "#,##0.00") & " " & oDoc.Valuta.Descr.Trim & " al " & oRiga.ScalaUdm.Sigla & " X " & oRiga.Qta.ToString & " " & oRiga.ScalaUdm.Sigla)
                                        End If
                                    Else
                                        If oRiga.ImportoScontato = 0 Then
                                            If oDoc.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then
                                                bRet = oPrinter.DocNonFiscaleRIGA(oDoc.IdDoc, 0, " " & oRiga.Qta.ToString & " " & oRiga.ScalaUdm.Sigla & " X", IPrinterFiscale.TypeFont.Normal)
                                            Else
                                                oPrinter.RigaVenditaAggiuntiva(oDoc.IdDoc, oRiga.IdVend, " " & oRiga.Qta.ToString & " " & oRiga.ScalaUdm.Sigla & " X")
                                            End If

                                        Else
                                            If oDoc.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then
                                                bRet = oPrinter.DocNonFiscaleRIGA(oDoc.IdDoc, 0, " " & Format(oRiga.PrezzoLordo, "#,##0.00") & " " & oDoc.Valuta.Descr.Trim & " al " & oRiga.ScalaUdm.Sigla & " X " & oRiga.Qta.ToString & " " & oRiga.ScalaUdm.Sigla, IPrinterFiscale.TypeFont.Normal)
                                            Else
                                                oPrinter.RigaVenditaAggiuntiva(oDoc.IdDoc, oRiga.IdVend, " " & Format(oRiga.PrezzoLordo, "#,##0.00") & " " & oDoc.Valuta.Descr.Trim & " al " & oRiga.ScalaUdm.Sigla & " X " & oRiga.Qta.ToString & " " & oRiga.ScalaUdm.Sigla)
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If

                    ' Sale-line stage, reached only while bRet is still True after the descriptive
                    ' line.
                    If bRet = True Then
                        ' Rows with a discount. On invoices, and on receipts for the three KUBE F
                        ' models, the sale line carries the discounted amount and a note "(Sconto
                        ' importo - sconto)" follows. On other printers a receipt sells the full
                        ' Importo and then sends a fiscal discount of ValSconto on the same VAT
                        ' department. With Importo 10 and ValSconto 2 this gives either a sale of
                        ' 8 plus the note, or a sale of 10 and a discount of 2.
                        If oRiga.ValSconto <> 0 Then
                            If oRiga.SubRiga = 0 Then
                                If oPrinter.Modello = "CUSTOM KUBE F" OrElse _
                                    oPrinter.Modello = "CUSTOM KUBE F WIN7GREATER" OrElse _
                                    oPrinter.Modello = "CUSTOM KUBE F ROMANIA" Then
                                    If oDoc.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then
                                        oPrinter.DocNonFiscaleRIGA_VALORIZZATA(oDoc.IdDoc, oRiga.IdVend, oRiga.Articolo.Descr, oRiga.ImportoScontato, IPrinterFiscale.TypeFont.Normal)
                                        oPrinter.DocNonFiscaleRIGA(oDoc.IdDoc, 0, "  (Sconto " & oRiga.Importo & " - " & Format(oRiga.ValSconto, "#,##0.00") & ")", IPrinterFiscale.TypeFont.Normal)
                                    Else
                                        oPrinter.RigaVenditaRepartoFiscale(oDoc.IdDoc, oRiga.IdVend, oRiga.Iva.Reparto, oRiga.Articolo.Descr, oRiga.ImportoScontato, oRiga.Qta)
                                        oPrinter.RigaVenditaAggiuntiva(oDoc.IdDoc, oRiga.IdVend, "  (Sconto " & oRiga.Importo & " - " & Format(oRiga.ValSconto, "#,##0.00") & ")")
                                    End If
                                Else
                                    If oDoc.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then
                                        oPrinter.DocNonFiscaleRIGA_VALORIZZATA(oDoc.IdDoc, oRiga.IdVend, oRiga.Articolo.Descr, oRiga.ImportoScontato, IPrinterFiscale.TypeFont.Normal)
                                        oPrinter.DocNonFiscaleRIGA(oDoc.IdDoc, 0, "  (Sconto " & oRiga.Importo & " - " & Format(oRiga.ValSconto, "#,##0.00") & ")", IPrinterFiscale.TypeFont.Normal)
                                    Else
                                        oPrinter.RigaVenditaRepartoFiscale(oDoc.IdDoc, oRiga.IdVend, oRiga.Iva.Reparto, oRiga.Articolo.Descr, oRiga.Importo, oRiga.Qta)
                                        oPrinter.RigaScontoRepartoFiscale(oDoc.IdDoc, oRiga.IdVend, oRiga.Iva.Reparto, "Sconto", oRiga.ValSconto)
                                    End If

                                End If
                            Else
                                ' Discounted sub-rows are sold at their discounted amount, with a
                                ' leading space on receipts. The note is added only when that
                                ' amount is not zero.
                                If oRiga.ImportoScontato = 0 Then
                                    If oDoc.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then
                                        oPrinter.DocNonFiscaleRIGA_VALORIZZATA(oDoc.IdDoc, oRiga.IdVend, oRiga.Articolo.Descr, oRiga.ImportoScontato, IPrinterFiscale.TypeFont.Normal)
                                    Else
                                        oPrinter.RigaVenditaRepartoFiscale(oDoc.IdDoc, oRiga.IdVend, oRiga.Iva.Reparto, " " & oRiga.Articolo.Descr, oRiga.ImportoScontato, oRiga.Qta)
                                    End If
                                Else
                                    If oDoc.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then
                                        oPrinter.DocNonFiscaleRIGA_VALORIZZATA(oDoc.IdDoc, oRiga.IdVend, oRiga.Articolo.Descr, oRiga.ImportoScontato, IPrinterFiscale.TypeFont.Normal)
                                        oPrinter.DocNonFiscaleRIGA(oDoc.IdDoc, 0, "  (Sconto " & oRiga.Importo & " - " & Format(oRiga.ValSconto, "#,##0.00") & ")", IPrinterFiscale.TypeFont.Normal)
                                    Else
                                        oPrinter.RigaVenditaRepartoFiscale(oDoc.IdDoc, oRiga.IdVend, oRiga.Iva.Reparto, " " & oRiga.Articolo.Descr, oRiga.ImportoScontato, oRiga.Qta)
                                        oPrinter.RigaVenditaAggiuntiva(oDoc.IdDoc, oRiga.IdVend, "  (Sconto " & oRiga.Importo & " - " & Format(oRiga.ValSconto, "#,##0.00") & ")")
                                    End If
                                End If
                            End If
                        Else
                            ' Without a row discount, receipts sell the full Importo, while
                            ' invoices print ImportoScontato as a valued line.
                            If oDoc.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then
                                oPrinter.DocNonFiscaleRIGA_VALORIZZATA(oDoc.IdDoc, oRiga.IdVend, oRiga.Articolo.Descr, oRiga.ImportoScontato, IPrinterFiscale.TypeFont.Normal)
                            Else
                                oPrinter.RigaVenditaRepartoFiscale(oDoc.IdDoc, oRiga.IdVend, oRiga.Iva.Reparto, oRiga.Articolo.Descr, oRiga.Importo, oRiga.Qta)
                            End If
                        End If
                    End If
                End If

                ' nCount reaches 11 on the eleventh row, the check runs and the counter restarts
                ' at 1, so later checks fall on rows 21, 31 and so on. The check runs only when
                ' the printer reports ControlloCarta, and its result replaces bRet.
                If nCount > 10 Then
                    nCount = 1
                    If oPrinter.ControlloCarta Then
                        bRet = oPrinter.CheckStatusInStampa
                        If bRet = False Then
                            BoxMsgBox.Message("Errore di comunicazione con la stampante.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                        End If
                    End If
                End If

                ' Tested after every row. A failed descriptive line on an invoice or a failed
                ' status check stops the loop, while the sale calls themselves never set bRet.
                If bRet = False Then
                    Exit For
                End If
            Next


            If bRet = True Then
                ' A fixed (ValSconto) or percentage (PercSconto) document discount is split by VAT
                ' rate through GetTotaliIVA. One fiscal discount per rate is sent, on receipts
                ' only; invoices get no line here. The text shows the fixed value when it is
                ' positive, otherwise the percentage, followed by the rate's total. The amount
                ' sent is each rate's ValScontoImporto. An exception on one rate is swallowed and
                ' the next rate is tried.
                If oDoc.ValSconto > 0 Or oDoc.PercSconto > 0 Then
                    Dim oListIVA As Collections.SortedList

                    oListIVA = oDoc.GetTotaliIVA(Me.Connection)

                    Dim oTotIVA As ClassiArticolo.ClassiArticoli.clsRigaRiepilogoIvaDocumento = Nothing

                    For Each oRigaIva As DictionaryEntry In oListIVA
                        Try
                            oTotIVA = CType(oRigaIva.Value, ClassiArticolo.ClassiArticoli.clsRigaRiepilogoIvaDocumento)

                            If oDoc.TipoDocumento.IdTipoDocumento <> clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then
                                If oDoc.ValSconto > 0 Then
                                    oPrinter.RigaScontoRepartoFiscale(oDoc.IdDoc, 0, oTotIVA.Iva.Reparto, "Sconto " & oTotIVA.ValSconto.ToString("#,##0.00") & " su " & Format(oTotIVA.TotaleImportoPerAliquota, "#,##0.00"), oTotIVA.ValScontoImporto)
                                Else
                                    oPrinter.RigaScontoRepartoFiscale(oDoc.IdDoc, 0, oTotIVA.Iva.Reparto, "Sconto " & oDoc.PercSconto.ToString.Trim & "% su " & Format(oTotIVA.TotaleImportoPerAliquota, "#,##0.00"), oTotIVA.ValScontoImporto)
                                End If
                            End If
                        Catch ex As Exception
                        End Try
                    Next
                End If

                ' Optional VAT summary, disabled by default. Normal receipts use additional sale
                ' lines, and every other document type, not only invoices, uses non-fiscal lines.
                ' The table is a blank line, a header, one row per rate, a dashed rule as wide as
                ' the total line, the total line and a closing blank line.
                If oClientPc.ProprietaGenerali.GetProprieta("STAMPASCONTRINO_PROSPETTO_IVA", "DISABILITATO") = "ABILITATO" Then
                    Dim oListIVA As Collections.SortedList

                    oListIVA = oDoc.GetTotaliIVA(Nothing)

                    If Not oListIVA Is Nothing AndAlso oListIVA.Count > 0 Then
                        Dim strProspettoIva As String = ""

                        If oDoc.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoScontrinoNORMALE Then
                            oPrinter.RigaVenditaAggiuntiva(oDoc.IdDoc, 0, "")
                        Else
                            oPrinter.DocNonFiscaleRIGA(oDoc.IdDoc, 0, "", IPrinterFiscale.TypeFont.Normal)
                        End If

                        strProspettoIva = "ALIQ.     IMPONIBILE         IVA"
                        If oDoc.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoScontrinoNORMALE Then
                            oPrinter.RigaVenditaAggiuntiva(oDoc.IdDoc, 0, strProspettoIva)
                        Else
                            oPrinter.DocNonFiscaleRIGA(oDoc.IdDoc, 0, strProspettoIva, IPrinterFiscale.TypeFont.Normal)
                        End If

                        Dim nTotImponibile As Decimal = 0
                        Dim nTotImposta As Decimal = 0

                        For Each oRigaIva As DictionaryEntry In oListIVA
                            Dim oTotIVA As ClassiArticolo.ClassiArticoli.clsRigaRiepilogoIvaDocumento = CType(oRigaIva.Value, ClassiArticolo.ClassiArticoli.clsRigaRiepilogoIvaDocumento)

                            ' Undiscounted per-rate totals are used when the document's discounted
                            ' amount is zero, discounted ones otherwise, and tax is the rate's
                            ' total minus its taxable base. Each row is the rate text padded to 6,
                            ' four spaces, the base right-aligned in 10, two spaces and the tax
                            ' right-aligned in 10. That gives 32 characters with amounts ending at
                            ' columns 20 and 32, under the header. A rate of 22 with total 122 and
                            ' base 100 shows "22%", then 100 and 22 with two decimals.
                            If oDoc.ImportoScontato = 0 Then
                                nTotImponibile += oTotIVA.TotaleImponibilePerAliquota
                                nTotImposta += (oTotIVA.TotaleImportoPerAliquota - oTotIVA.TotaleImponibilePerAliquota)
                                strProspettoIva = (oTotIVA.Iva.Perc.ToString.Trim & "%").PadRight(6) & "    " & oTotIVA.TotaleImponibilePerAliquota.ToString("#,##0.00").Trim.PadLeft(10) & "  " & (oTotIVA.TotaleImportoPerAliquota - oTotIVA.TotaleImponibilePerAliquota).ToString("#,##0.00").PadLeft(10)
                            Else
                                nTotImponibile += oTotIVA.TotaleImponibileScontatoPerAliquota
                                nTotImposta += (oTotIVA.TotaleImportoScontatoPerAliquota - oTotIVA.TotaleImponibileScontatoPerAliquota)
                                strProspettoIva = (oTotIVA.Iva.Perc.ToString.Trim & "%").PadRight(6) & "    " & oTotIVA.TotaleImponibileScontatoPerAliquota.ToString("#,##0.00").Trim.PadLeft(10) & "  " & (oTotIVA.TotaleImportoScontatoPerAliquota - oTotIVA.TotaleImponibileScontatoPerAliquota).ToString("#,##0.00").PadLeft(10)
                            End If

                            If oDoc.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoScontrinoNORMALE Then
                                ' bRet takes each row's result in turn, so the last printed row
                                ' decides its value. The rule and total lines after the loop do
                                ' not change it.
                                bRet = oPrinter.RigaVenditaAggiuntiva(oDoc.IdDoc, 0, strProspettoIva)
                            Else
                                bRet = oPrinter.DocNonFiscaleRIGA(oDoc.IdDoc, 0, strProspettoIva, IPrinterFiscale.TypeFont.Normal)
                            End If

                        Next
                        ' The total line uses the same layout: "TOT." plus spaces fills 10
                        ' characters, then base and tax right-aligned in 10 each with two spaces
                        ' between. The dashed rule copies its length.
                        Dim strTot As String = "TOT.      " & nTotImponibile.ToString("#,##0.00").Trim.PadLeft(10) & "  " & nTotImposta.ToString("#,##0.00").Trim.PadLeft(10)
                        If oDoc.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoScontrinoNORMALE Then
                            oPrinter.RigaVenditaAggiuntiva(oDoc.IdDoc, 0, "-".PadRight(strTot.Length, "-"))

                            oPrinter.RigaVenditaAggiuntiva(oDoc.IdDoc, 0, strTot)

                            oPrinter.RigaVenditaAggiuntiva(oDoc.IdDoc, 0, "")
                        Else
                            oPrinter.DocNonFiscaleRIGA(oDoc.IdDoc, 0, "-".PadRight(strTot.Length, "-"), IPrinterFiscale.TypeFont.Normal)

                            oPrinter.DocNonFiscaleRIGA(oDoc.IdDoc, 0, strTot, IPrinterFiscale.TypeFont.Normal)

                            oPrinter.DocNonFiscaleRIGA(oDoc.IdDoc, 0, "", IPrinterFiscale.TypeFont.Normal)
                        End If
                    End If
                End If
            End If

            ' Extra status check made only on the three KUBE F models, after rows and discounts
            ' and before payments.
            If bRet = True Then
                If Not oPrinter Is Nothing Then
                    If oPrinter.Modello = "CUSTOM KUBE F" OrElse _
                        oPrinter.Modello = "CUSTOM KUBE F WIN7GREATER" OrElse _
                        oPrinter.Modello = "CUSTOM KUBE F ROMANIA" Then
                        bRet = oPrinter.CheckStatus(True)
                        If bRet = False Then
                            BoxMsgBox.Message("Errore di comunicazione con la stampante.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                        End If
                    End If

                End If
            End If

            ' The follow-up invoice notice is printed on receipts, while every earlier checked
            ' step succeeded, whenever a credit customer id is set. A
            ' failure loading the customer or printing is swallowed, so the receipt continues
            ' without it. The notice prints VAT number, then tax code.
            If bRet = True AndAlso oDoc.TipoDocumento.IdTipoDocumento <> clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA AndAlso nIdAnagraficaACredito > 0 Then
                Try
                    Dim oAnaACredito As New ClassiArticolo.ClassiArticoli.clsAnagrafica(nIdAnagraficaACredito, Me.Connection)

                    oPrinter.RigaVenditaAggiuntiva(oDoc.IdDoc, 0, " ")
                    oPrinter.RigaVenditaAggiuntiva(oDoc.IdDoc, 0, "Seguirà fattura: ")
                    oPrinter.RigaVenditaAggiuntiva(oDoc.IdDoc, 0, "Ragione Sociale")
                    oPrinter.RigaVenditaAggiuntiva(oDoc.IdDoc, 0, oAnaACredito.Descr)
                    oPrinter.RigaVenditaAggiuntiva(oDoc.IdDoc, 0, "P.I./C.F.")
                    oPrinter.RigaVenditaAggiuntiva(oDoc.IdDoc, 0, oAnaACredito.PartitaIVA.Trim & "/" & oAnaACredito.CodFisc.Trim)
                    oPrinter.RigaVenditaAggiuntiva(oDoc.IdDoc, 0, " ")
                Catch ex As Exception

                End Try
            End If

            ' Invoices first print "Totale" in large font with the discounted amount, then each
            ' payment as a valued large line. Receipts send each payment as a fiscal payment typed
            ' by the first matching flag: cash, virtual, ticket, coupon, prepaid or on credit. A
            ' method with none of these flags sends nothing on a receipt.
            If bRet = True Then
                If oDoc.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then
                    oPrinter.DocNonFiscaleRIGA_VALORIZZATA(oDoc.IdDoc, 0, "Totale", oDoc.ImportoScontato, IPrinterFiscale.TypeFont.Large)
                End If

                ' Change is accumulated only from cash payments, as amount paid minus amount due:
                ' paying 50 against 42.30 adds 7.70. It is printed only on invoices and only when
                ' the sum is positive.
                Dim nResto As Decimal = 0

                For Each oScadenza As clsScadenza In oDoc.Scadenze
                    For Each oPag As clsPagamento In oScadenza.Pagamenti
                        If oDoc.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then
                            oPrinter.DocNonFiscaleRIGA_VALORIZZATA(oDoc.IdDoc, 0, oPag.ModPag.Descr, oPag.ImportoPagato, IPrinterFiscale.TypeFont.Large)
                        Else
                            If oPag.ModPag.IsCash Then
                                oPrinter.RigaPagamento(oDoc.IdDoc, oPag.IdPag, oPag.ModPag.Descr, oPag.ImportoPagato, Printers.IPrinterFiscale.DefTypePayment.Cash)
                            ElseIf oPag.ModPag.IsVirtual Then
                                oPrinter.RigaPagamento(oDoc.IdDoc, oPag.IdPag, oPag.ModPag.Descr, oPag.ImportoPagato, Printers.IPrinterFiscale.DefTypePayment.Vitual)
                            ElseIf oPag.ModPag.IsTicketRestaurant Then
                                oPrinter.RigaPagamento(oDoc.IdDoc, oPag.IdPag, oPag.ModPag.Descr, oPag.ImportoPagato, Printers.IPrinterFiscale.DefTypePayment.Ticket)
                            ElseIf oPag.ModPag.IsCoupon Then
                                oPrinter.RigaPagamento(oDoc.IdDoc, oPag.IdPag, oPag.ModPag.Descr, oPag.ImportoPagato, Printers.IPrinterFiscale.DefTypePayment.Coupon)
                            ElseIf oPag.ModPag.IsPrepagato Then
                                oPrinter.RigaPagamento(oDoc.IdDoc, oPag.IdPag, oPag.ModPag.Descr, oPag.ImportoPagato, Printers.IPrinterFiscale.DefTypePayment.PrePagato)
                            ElseIf oPag.ModPag.IsACredito Then
                                oPrinter.RigaPagamento(oDoc.IdDoc, oPag.IdPag, oPag.ModPag.Descr, oPag.ImportoPagato, Printers.IPrinterFiscale.DefTypePayment.Check)
                            End If
                        End If

                        If oPag.ModPag.IsCash Then
                            nResto += oPag.ImportoPagato - oPag.ImportoPagamento
                        ElseIf oPag.ModPag.IsVirtual Then

                        ElseIf oPag.ModPag.IsTicketRestaurant Then

                        ElseIf oPag.ModPag.IsCoupon Then

                        ElseIf oPag.ModPag.IsPrepagato Then

                        ElseIf oPag.ModPag.IsACredito Then

                        End If

                        ' Each payment's status replaces bRet, but the inner loop still finishes
                        ' the current schedule's payments. The outer loop exits only after that
                        ' schedule.
                        bRet = oPrinter.CheckStatusInStampa
                    Next

                    If bRet = False Then
                        Exit For
                    End If
                Next

                If oDoc.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then
                    If nResto > 0 Then
                        oPrinter.DocNonFiscaleRIGA_VALORIZZATA(oDoc.IdDoc, 0, "RESTO", nResto, IPrinterFiscale.TypeFont.Normal)
                    End If
                End If
            End If

            ' Closing runs only while bRet is True, so after any earlier failure neither the close
            ' nor the cut is sent.
            If bRet = True Then
                If oDoc.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then
                    bRet = oPrinter.ChiudiFattura(oDoc.IdDoc)
                Else
                    bRet = oPrinter.ChiudiScontrino(oDoc.IdDoc)
                End If
            End If

            ' The partial cut follows only a successful close, and its result is not checked.
            If bRet = True Then
                oPrinter.TaglioParziale(oDoc.IdDoc)
            End If

            ' One message covers any failure from the rows onward, including a failed close.
            ' Failures before the rows were already reported above.
            If bRet = False Then
                BoxMsgBox.Message("Errore di comunicazione con la stampante.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
            End If
        End If


        Finally
        ' Runs on success, failure and exception alike. The port is closed whenever it is open, so
        ' each call leaves the printer closed and the next call reopens it at the top. Setting the
        ' parameter to Nothing only clears this method's copy of the reference, since it is passed
        ' ByVal.
        If Not oPrinter Is Nothing Then
            If oPrinter.IsOpen Then
                oPrinter.CloseComPort()
            End If

            oPrinter = Nothing
        End If
        End Try

        Return bRet
    End Function
#End Region

End Class
End Namespace
