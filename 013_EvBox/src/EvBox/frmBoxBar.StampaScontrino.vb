' Prints the form's document either as a fiscal receipt sent step by step to Printer, or as a bill
' through the standard-printer helpers and KubeBill. Each fiscal step goes through
' FaseStampaScontrino, and the shared lOk flag stops every later step once one fails. The fiscal
' path needs lPrinterFiscale and Printer already set up by InitStampanteStandard. The non-fiscal
' path calls PrnStandardOpen, then PrnStandardApriDocumento (which builds oKubeBill), then the row
' and status helpers, and always ends with PrnStandardClose. InserisciTransFiscali runs only after
' a fully successful fiscal receipt.
Imports ClassiArticolo.ClassiArticoli
Imports Printers
Imports Printers.mdlPrintDef

Namespace EvBox
Partial Public Class frmBoxBar
    Inherits ClassiInterfaccia.frmBase

#Region "Stampa scontrino"

    ''' <summary>
    ''' Prints the current document on the workstation's printer: on the fiscal printer the
    ''' receipt (rows, discounts, payments, close, cut, drawer), on a non-fiscal one the bill
    ''' through KubeBill. A failed printer step is checked again and, if the printer stays in
    ''' error, the receipt is cancelled for the phase reached.
    ''' </summary>
    Private Function StampaScontrino() As Boolean
        ' lOk starts True, so when there is neither a fiscal Printer nor a StandardPrinter,
        ' nothing is printed and the function still returns True.
        Dim lOk As Boolean = True

        ' This return comes before the debug line, which reads Documento.IdDoc.
        If Me.Documento Is Nothing Then Return False

        DebugPrintScontrino("StampaScontrino IDDOC = " & Me.Documento.IdDoc.ToString)

        ' If lPrinterFiscale is True but Printer is Nothing, the ElseIf below still lets the
        ' standard printer handle the document.
        If lPrinterFiscale AndAlso Me.Printer IsNot Nothing Then

            Dim oDoc As clsDocumento = Me.Documento
            ' The id is held in a local that the step lambdas below capture.
            Dim nIdDoc As Long = oDoc.IdDoc

            ' An open failure is swallowed here, and the status check on the next statement
            ' decides whether printing starts.
            Try
                If Not Me.Printer.IsOpen Then Me.Printer.Open()
            Catch ex As Exception
            End Try
            lOk = CheckStampanteFiscaleInStampa()

            If lOk Then lOk = FaseStampaScontrino(DefFaseDiStampaScontrino.AperturaScontrino, Function() Me.Printer.ApriScontrino(nIdDoc))

            ' The document's number on the receipt ties the fiscal journal to it (006's journal check).
            If lOk Then Me.Printer.RigaVenditaAggiuntiva(nIdDoc, 0, "Documento interno n." & nIdDoc.ToString)

            ' The operator line is printed only when the workstation property is exactly
            ' "ABILITATO". Its default is "DISABILITATO".
            If lOk AndAlso Me.Operatore IsNot Nothing AndAlso ClientPC.GetProprieta("PRINT_OPERATORE_SCONTRINO", "DISABILITATO") = "ABILITATO" Then
                Me.Printer.RigaVenditaAggiuntiva(nIdDoc, 0, "Oper. " & Me.Operatore.Nome)
            End If

            For Each oRiga As clsRigaDocumento In oDoc.Righe
                If Not lOk Then Exit For
                ' Rows with a quantity of zero or less are not printed on the fiscal receipt.
                If oRiga.Qta <= 0 Then Continue For
                Dim oRg As clsRigaDocumento = oRiga
                ' For quantities other than 1, and unless the general property is turned off, a
                ' line is printed first with the gross unit price to two decimals, then " X " and
                ' the quantity. For example, 2.5 and 3 give "2.50 X 3", with the separators
                ' following the current culture.
                If oRg.Qta <> 1 AndAlso ClientPC.ProprietaGenerali.GetProprieta("STAMPASCONTRINO_QTA_PREZZO_UNITARIO", "ABILITATO") = "ABILITATO" Then
                    Me.Printer.RigaVenditaAggiuntiva(nIdDoc, oRg.IdVend, Format(oRg.PrezzoLordo, "#,##0.00") & " X " & oRg.Qta.ToString)
                End If
                lOk = FaseStampaScontrino(DefFaseDiStampaScontrino.RigheScontrino, Function() Me.Printer.RigaVenditaRepartoFiscale(nIdDoc, oRg.IdVend, oRg.Iva.Reparto, oRg.Articolo.Descr, oRg.Importo, oRg.Qta))
                If lOk AndAlso oRg.ValSconto <> 0 Then
                    Dim cDescSconto As String = "Sconto"
                    ' Without a positive IdSconto, or when the lookup returns an empty
                    ' description, the discount line reads "Sconto".
                    If oRg.IdSconto > 0 Then
                        Dim cDesc As String = GetDescIdScontoInStampa(CLng(oRg.IdSconto))
                        If cDesc <> "" Then cDescSconto = cDesc
                    End If
                    lOk = FaseStampaScontrino(DefFaseDiStampaScontrino.ScontiScontrino, Function() Me.Printer.RigaScontoRepartoFiscale(nIdDoc, oRg.IdVend, oRg.Iva.Reparto, cDescSconto, oRg.ValSconto))
                End If
            Next

            ' Discount on the whole document, one line per VAT rate.
            If lOk AndAlso (oDoc.ValSconto > 0 OrElse oDoc.PercSconto > 0) Then
                ' There is one discount line per entry of the VAT totals, each on the department
                ' of that rate.
                For Each oRigaIva As DictionaryEntry In oDoc.GetTotaliIVA(Me.Connection)
                    Dim oTotIVA As clsRigaRiepilogoIvaDocumento = CType(oRigaIva.Value, clsRigaRiepilogoIvaDocumento)
                    ' With an amount discount, the line shows that rate's share of the discount.
                    ' Otherwise it shows the percentage. For example, PercSconto 10 on a rate
                    ' total of 50 gives "Sconto 10% su 50.00".
                    Dim cDescr As String = "Sconto " & IIf(oDoc.ValSconto > 0, oTotIVA.ValSconto.ToString("#,##0.00"), oDoc.PercSconto.ToString.Trim & "%") & " su " & Format(oTotIVA.TotaleImportoPerAliquota, "#,##0.00")
                    lOk = FaseStampaScontrino(DefFaseDiStampaScontrino.ScontiScontrino, Function() Me.Printer.RigaScontoRepartoFiscale(nIdDoc, 0, oTotIVA.Iva.Reparto, cDescr, oTotIVA.ValScontoImporto))
                    If Not lOk Then Exit For
                Next
            End If

            ' lCash records whether any payment was cash, and only that decides the drawer opening
            ' after the close.
            Dim lCash As Boolean = False
            If lOk AndAlso oDoc.Scadenze IsNot Nothing Then
                For Each oScadenza As clsScadenza In oDoc.Scadenze
                    For Each oPag As clsPagamento In oScadenza.Pagamenti
                        Dim oP As clsPagamento = oPag
                        ' Cash is the default type, so a payment mode that matches none of the
                        ' flags below is printed as cash but does not set lCash.
                        Dim nTipo As IPrinterFiscale.DefTypePayment = IPrinterFiscale.DefTypePayment.Cash
                        If oP.ModPag.IsCash Then
                            lCash = True
                        ElseIf oP.ModPag.IsVirtual Then
                            nTipo = IPrinterFiscale.DefTypePayment.Vitual
                        ElseIf oP.ModPag.IsTicketRestaurant Then
                            nTipo = IPrinterFiscale.DefTypePayment.Ticket
                        ElseIf oP.ModPag.IsCoupon Then
                            nTipo = IPrinterFiscale.DefTypePayment.Coupon
                        ElseIf oP.ModPag.IsPrepagato Then
                            nTipo = IPrinterFiscale.DefTypePayment.PrePagato
                        ElseIf oP.ModPag.IsACredito Then
                            nTipo = IPrinterFiscale.DefTypePayment.Check
                        End If
                        lOk = FaseStampaScontrino(DefFaseDiStampaScontrino.Pagamenti, Function() Me.Printer.RigaPagamento(nIdDoc, oP.IdPag, oP.ModPag.Descr, oP.ImportoPagato, nTipo))
                        If Not lOk Then Exit For
                    Next
                    ' This passes the inner loop's exit on to the outer loop over the due dates.
                    If Not lOk Then Exit For
                Next
            End If

            If lOk Then lOk = FaseStampaScontrino(DefFaseDiStampaScontrino.ChiusuraScontrino, Function() Me.Printer.ChiudiScontrino(nIdDoc))

            If lOk Then
                ' After the close the receipt is fiscal: a failing check here only cancels the
                ' management side (the fiscal void is left to the callers).
                If Not CheckStampanteFiscaleInStampa() Then
                    AnnullaScontrinoSenzaRichieste(DefFaseDiStampaScontrino.AllaFineStampaScontrino)
                    lOk = False
                Else
                    Me.Printer.TaglioParziale(nIdDoc)
                    If lCash Then
                        ' The printer's own drawer command is sent first. The separate oCashDrawer
                        ' opens only if that command returned True and the device is enabled.
                        If Me.Printer.ApriCassetto(nIdDoc) AndAlso oCashDrawer IsNot Nothing AndAlso oCashDrawer.Enabled Then
                            oCashDrawer.Open()
                        End If
                    End If
                End If
            End If

            ' The transaction is recorded only when every step, including the check after the
            ' close, succeeded.
            If lOk Then InserisciTransFiscali(nIdDoc)

            ' The port is closed after each receipt unless it is configured to stay open. Close
            ' errors are ignored.
            If Not lComFiscaleSempreAperta Then
                Try
                    Me.Printer.CloseComPort()
                Catch ex As Exception
                End Try
            End If

        ElseIf Me.StandardPrinter IsNot Nothing Then

            ' Each step needs the previous one to succeed, but PrnStandardClose runs in every
            ' case.
            lOk = PrnStandardOpen()
            If lOk Then lOk = PrnStandardApriDocumento(True)
            If lOk Then
                For Each oRiga As clsRigaDocumento In Me.Documento.Righe
                    ' Unlike the fiscal path, every row is sent here, whatever its quantity. The
                    ' VAT argument is the discounted amount minus the discounted taxable amount,
                    ' for example 12.20 - 10.00 = 2.20.
                    PrnStandardRigaVendita(oRiga.Qta, oRiga.Articolo.Descr, oRiga.ImportoScontato, oRiga.ImponibileScontato, oRiga.Iva.Perc, oRiga.ImportoScontato - oRiga.ImponibileScontato, oRiga.PrezzoLordo)
                    If oRiga.ValSconto <> 0 Then
                        PrnStandardRigaVenditaAggiuntiva("  (Sconto " & Format(oRiga.ValSconto, "#,##0.00") & ")")
                    End If
                Next
                ' KubeBill commands are produced only for the Kube network and serial types.
                ' Windows types skip this block.
                If Me.StandardPrinter.Tipo = TipoStampante.NonFiscaleRete OrElse Me.StandardPrinter.Tipo = TipoStampante.NonFiscaleSeriale Then
                    ' With both properties at their defaults, the first argument is False and the
                    ' second is True.
                    Me.oKubeBill.makeReceipt(ClientPC.GetProprieta("RICEVUTA_FISCALE_BLACKMARK", "ABILITATO") = "DISABILITATO", ClientPC.GetProprieta("RICEVUTA_FISCALE_PREFINCATA", "ABILITATO") = "ABILITATO")
                    For Each cCmd As String In Me.oKubeBill.print_commands
                        If cCmd IsNot Nothing Then PrnStandardComando(cCmd)
                    Next
                End If
                ' The function's result is this final status. The cut and the drawer calls run
                ' whatever it returns.
                lOk = PrnStandardCheckStatus()
                PrnStandardTaglioParziale()
                PrnStandardApriCassetto()
            End If
            PrnStandardClose()

        End If

        DebugPrintScontrino("StampaScontrino IDDOC = " & Me.Documento.IdDoc.ToString & " esito " & lOk.ToString)

        Return lOk
    End Function

    ''' <summary>
    ''' Runs one printer step; on failure the printer is checked (the operator may retry) and
    ''' the step is sent once more, else the receipt is cancelled for this phase.
    ''' </summary>
    Private Function FaseStampaScontrino(ByVal nFase As DefFaseDiStampaScontrino, ByVal oPasso As Func(Of Boolean)) As Boolean
        ' The step runs at most twice: once here, and once more after a successful check.
        If oPasso() Then Return True
        DebugPrintScontrino("Errore fase " & nFase.ToString & ": " & Me.Printer.ErrorDescription)
        ' When the check fails, this returns False without calling AnnullaScontrinoSenzaRichieste
        ' here.
        If Not CheckStampanteDopoErroreRiga(nFase) Then Return False
        If oPasso() Then Return True
        AnnullaScontrinoSenzaRichieste(nFase)
        Return False
    End Function

    ''' <summary>
    ''' With FLG_TRANS_FISCALI on, the fiscal transaction of the receipt just printed (TRANS_FISCALI,
    ''' from f_trans_fiscale, as frmStorni writes it for a credit note), which 006's journal check
    ''' compares with the payments on the journal; a failure is logged, the sale stands.
    ''' </summary>
    Private Sub InserisciTransFiscali(ByVal nIdDoc As Long)
        ' The setting is read from the general properties, and its default is "DISABILITATO".
        If ClientPC.ProprietaGenerali.GetProprieta("FLG_TRANS_FISCALI", "DISABILITATO") <> "ABILITATO" Then Return
        Try
            ' Every row that f_trans_fiscale returns for the document id is inserted in one
            ' statement.
            Connection.ExecuteNonQuery("insert into trans_fiscali select * from table(f_trans_fiscale(:pIDDOC))", New Priradex.Data.clsParameters(":pIDDOC", nIdDoc))
        Catch ex As Exception
            ' The method returns normally after logging, so StampaScontrino's result is not
            ' changed.
            LogTransFiscaliNonInserite("TRANS_FISCALI non inserite IDDOC", nIdDoc, ex)
        End Try
    End Sub

#End Region

End Class
End Namespace
