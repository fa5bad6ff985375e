' Drives the calculator panel of a point-of-sale receipt form: it sets the selected row's quantity
' from calculator events, switches the calculator into price-entry or payment-entry mode, and
' leaves those modes by adding a row or recording a payment. Two flags, lInsertingPrezzoVariabile
' and InsertingValorePagamento, are set when a mode is entered and read by CalcExitInputPrezzo to
' choose its path; both calculator exit events hand control to it while a flag is set. The flag
' lPrintDocumentByEmetti splits ExecuteBtnEMETTI into two steps. The first click checks and closes
' the document. After CalcSetInputPrezzoPagamento sets the flag, the next click confirms the
' payment through CalcExitInputPrezzo. Undo rebuilds the document and, in kiosk mode, moves the
' keyboard tree back to its root.
Imports System.Windows
Imports ClassiArticolo.ClassiArticoli

Namespace EvBox
Partial Public Class frmBoxBar
    Inherits ClassiInterfaccia.frmBase

#Region " Variabili "
    ' Variabili 

    'LISTA DEI COUPON EMESSI PER NON EMETTERE LO STESSO COUPON PIU' VOLTE

    'ULTIMO COUPON SELEZIONATO IN USO 

    'ULTIMO Provider IN USO 
    'LISTA dei Provider IN USO 

#End Region

#Region "Variabili pubbliche"
    ' nel caso di stampa di scontrino aperto
    ' è necessario sapere quale stampa è effettuata poiche'
    ' si è scelto di effettuare stampa di apertura e di chiusura
#End Region

#Region "Gestione Bilancia Sulla Calcolatrice"

    '''<summary>Chiamata da un evento di modifica della quantità sulla calcolatrice.
    ''' Si occupa di aggiornare la quantità della riga attiva desunta dallo stato della calcolatrice.
    ''' La funzionalità è attiva solo in caso di stato monoselezione.</summary>
    Private Sub CaptureCalcPesoChanged(ByVal Peso As Decimal, ByVal Totale As Decimal)
        ' The event is ignored while the calculator reports LockedNumberWriteToDisplay, and also
        ' when there is no document; only a single selected row is ever changed.
        If usrCALC.LockedNumberWriteToDisplay Then Exit Sub
        If Documento Is Nothing Then Exit Sub
        'Stato Monoselezione?
        If usrViewScontrino.IsSingleSelected Then
            'attiva: aggiorno la riga
            'AGGIORNA AUTOMATICAMENTE
            usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino.Qta = Peso

            ' The discount is cleared before it is recomputed, so the discount from an earlier
            ' weight does not carry over; in the else branch it stays zero unless the article uses
            ' cent rounding.
            usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino.ValSconto = 0

            'CONTROLLO SE DEVO ARROTONDARE IL TOTALE DEL PRODOTTO AL CENTESIMO
            Dim totRiga As Decimal = usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino.Importo
            ' When the row amount is above the calculator total, the excess becomes the discount
            ' so the row matches Totale. Example: Importo 3.47 and Totale 3.40 give a difference
            ' of 0.07, which is passed to GetScontoArrotondamentoCentesimi if the article rounds,
            ' or set directly as ValSconto otherwise.
            If totRiga > Totale Then
                Try
                    ' The rounding path needs a positive quantity, an article, and
                    ' ArrotondamentoCent = 1; if any of these checks throws, the catch below falls
                    ' back to the plain difference.
                    If usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino.Qta > 0 AndAlso Not (usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino.Articolo Is Nothing) AndAlso usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino.Articolo.ArrotondamentoCent = 1 Then
                        ' A non-positive result from the rounding helper is not used; the raw
                        ' difference totRiga - Totale is set instead.
                        Dim ValoreSconto As Decimal = GetScontoArrotondamentoCentesimi(totRiga - Totale)
                        If ValoreSconto > 0 Then
                            usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino.ValSconto = ValoreSconto
                        Else
                            usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino.ValSconto = totRiga - Totale
                        End If
                    Else
                        usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino.ValSconto = totRiga - Totale
                    End If
                Catch ex As Exception
                    usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino.ValSconto = totRiga - Totale
                End Try
            Else

                Try
                    ' Here Totale is at least the row amount, so the rounding discount is worked
                    ' out from the whole Importo rather than from a difference; an exception is
                    ' swallowed and the discount stays at zero.
                    If usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino.Qta > 0 AndAlso Not (usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino.Articolo Is Nothing) AndAlso usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino.Articolo.ArrotondamentoCent = 1 Then
                        Dim ValoreSconto As Decimal = GetScontoArrotondamentoCentesimi(usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino.Importo)
                        If ValoreSconto > 0 Then
                            usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino.ValSconto = ValoreSconto
                        Else
                            usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino.ValSconto = 0
                        End If
                    End If
                Catch ex As Exception

                End Try

            End If

            ' The printer display is refreshed with the changed row whichever branch set the
            ' discount.
            WritePrinterDisplayRigaSelectedUpdate(usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino, True)
        End If
    End Sub

    ''' <summary>
    ''' Entering calculator mode resets the proposed multiplier and fills the form with usrCALCList;
    ''' DoEvents lets the list repaint at once.
    ''' </summary>
    Private Sub CaptureCalcEnterCalcMode(ByVal oCalc As usrCalculator)
        usrViewScontrino.SetProposedMultiploRESET()

        usrCALCList.Top = 0
        usrCALCList.Left = 0
        usrCALCList.Dock = DockStyle.Fill
        usrCALCList.Visible = True
        usrCALCList.BringToFront()
        My.Application.DoEvents()
    End Sub

    Private Sub CaptureCalcSymbolVisibleChanged(ByVal SymbolVisible As Boolean)
    End Sub

    ''' <summary>
    ''' A cancel during price or payment entry is passed to CalcExitInputPrezzo(True) and returns
    ''' early, so the list is not hidden on that path; otherwise the list is hidden and input goes
    ''' back to plus and minus only.
    ''' </summary>
    Private Sub CaptureCalcExitCalcModeCancel(ByVal oCalc As usrCalculator)

        If lInsertingPrezzoVariabile Then
            CalcExitInputPrezzo(True)
            Exit Sub
        End If

        If InsertingValorePagamento Then
            CalcExitInputPrezzo(True)
            Exit Sub
        End If

        usrCALCList.SendToBack()
        usrCALCList.Visible = False
        usrCALC.SetInputONLY_PLUS_MINUS()
        My.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Confirming works like cancel, but in price mode the proposed multiplier is only hidden, not
    ''' reset, before CalcExitInputPrezzo(False) reads it to set the new row's quantity.
    ''' </summary>
    Private Sub CaptureCalcExitCalcMode(ByVal oCalc As usrCalculator)

        If lInsertingPrezzoVariabile Then
            Me.usrViewScontrino.SetProposedMultiploHIDE()
            CalcExitInputPrezzo(False)
            Exit Sub
        End If

        If InsertingValorePagamento Then
            usrViewScontrino.SetProposedMultiploRESET()
            CalcExitInputPrezzo(False)
            Exit Sub
        End If

        usrCALCList.SendToBack()
        usrCALCList.Visible = False

        ' Outside the special modes, the display text becomes the quantity of the last selected
        ' row; non-numeric text leaves Qta as it was.
        If usrViewScontrino.GetLastSelectedViewRigaScontrino Is Nothing = False AndAlso usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino Is Nothing = False Then
            If IsNumeric(oCalc.txtDISPLAY.Text) Then
                usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino.Qta = CType(oCalc.txtDISPLAY.Text, Decimal)
            End If
        End If
        usrCALC.SetInputONLY_PLUS_MINUS()
        My.Application.DoEvents()
    End Sub


    ''' <summary>
    ''' Prepares payment entry: it clears the row selection, preloads the calculator with
    ''' Documento.Saldo, sets InsertingValorePagamento and configures panels by payment mode. With
    ''' no document nothing is armed. Any exception ends the setup where it happened, with no
    ''' message.
    ''' </summary>
    Private Sub CalcSetInputPrezzoPagamento()
        Try

            'SVUOTA LA SELEZIONE DELLE ROW SULLO SCONTRINO
            usrViewScontrino.UnselectAll()
            usrCALC.ResetListProposedValues()
            ' The value is zeroed and reset before Saldo is loaded, so if Documento is Nothing the
            ' calculator is left at zero.
            usrCALC.SetValue(0)
            usrCALC.ResetValue()

            If Documento Is Nothing = False Then

                usrCALC.SetValue(Documento.Saldo)

                InsertingValorePagamento = True

                ' The calculator may have been disabled by an earlier state; it is re-enabled
                ' before being configured.
                If usrCALC.Enabled = False Then
                    usrCALC.Enabled = True
                    usrCALC.SetCalculatorENABLED()
                End If


                ' GESTIONE DEL PAGAMENTO DELL'EVENTUALE QUANTITA CHE RIMANE SUL VOUCHER
                If ModPagSelected.IsCoupon Then 'pagamento con BUONO

                    ' For a coupon payment the currency symbol is removed, and all panels except
                    ' PanelCALCDOC are disabled, including the calculator keys, so the amount
                    ' comes from the coupon rather than from typing.
                    usrCALC.Symbol = ""
                    usrCALC.SymbolDisplayed = False
                    usrCALC.SetInputRESULT_TEXT("=")
                    usrCALC.SetInput_BTN_RESULT(False)
                    usrCALC.SymbolDisplayed = True
                    usrCALC.SelectAllValueOnDisplay()

                    ' MOSTRO NELLA CALCOLATRICE L'IMPORTO DEL VOUCHER
                    PanelTASTIERA.Enabled = False
                    PanelDOC.Enabled = False

                    PanelCALCDOC.Enabled = True
                    PanelCALC.Enabled = False


                    ' The coupon amount replaces Saldo in the calculator. The coupon is recorded
                    ' in ListaCoupon only if its IdCoupon is not already a key, so Add cannot
                    ' throw on a duplicate. It is then cleared, so a later call falls back to
                    ' Saldo.
                    If Not oLastCouponSelected Is Nothing Then
                        usrCALC.SetValue(oLastCouponSelected.Importo)
                        If Not ListaCoupon.ContainsKey(oLastCouponSelected.IdCoupon) Then
                            ListaCoupon.Add(oLastCouponSelected.IdCoupon, oLastCouponSelected)
                        End If
                        oLastCouponSelected = Nothing
                    End If

                ElseIf ModPagSelected.IsPrepagato = True Then
                    usrCALC.Symbol = Documento.Valuta.Simbolo
                    usrCALC.SymbolDisplayed = True
                    usrCALC.CalcTypeOfUse(2, Nothing, Nothing) = usrCalculator.DefCalcTypeOfUse.CalcUseCurrency
                    usrCALC.SetInputRESULT_TEXT("=")
                    usrCALC.SetInput_BTN_RESULT(False)
                    usrCALC.SymbolDisplayed = True
                    usrCALC.SelectAllValueOnDisplay()

                    PanelTASTIERA.Enabled = False
                    PanelDOC.Enabled = False

                    ' For prepaid payment both calculator panels are enabled only when the mode is
                    ' not a Borsellino one; otherwise the amount cannot be edited.
                    PanelCALCDOC.Enabled = ModPagSelected.Borsellino = False
                    PanelCALC.Enabled = ModPagSelected.Borsellino = False
                Else

                    'visualizza importo da pagare
                    usrCALC.Symbol = Documento.Valuta.Simbolo
                    usrCALC.SymbolDisplayed = True
                    usrCALC.CalcTypeOfUse(2, Nothing, Nothing) = usrCalculator.DefCalcTypeOfUse.CalcUseCurrency
                    usrCALC.SetInputRESULT_TEXT("=")
                    usrCALC.SetInput_BTN_RESULT(False)
                    usrCALC.SymbolDisplayed = True
                    usrCALC.SelectAllValueOnDisplay()
                    PanelTASTIERA.Enabled = False
                    PanelDOC.Enabled = False

                    PanelCALCDOC.Enabled = True
                    PanelCALC.Enabled = True

                End If

                ' The denomination panel is shown for cash or meal-ticket payment, and for prepaid
                ' payment with no card object or a blank IdTessera. It needs
                ' VISUALIZZA_TAGLI_VALUTA = "ABILITATO" and a True result from InitTagli. It sits
                ' left of PanelCALCDOC, or right of it when LayoutSX is set.
                If ModPagSelected.IsCash OrElse ModPagSelected.IsTicketRestaurant Then
                    If (oClientPc.GetProprieta("VISUALIZZA_TAGLI_VALUTA", "") = "ABILITATO") Then

                        usrTagliValuta.Size = usrTastieraBox.Size

                        If usrTagliValuta.InitTagli(Documento.Saldo, Documento.Valuta.IdValuta, Connection, LayoutSX) Then

                            If usrTagliValuta.Height < usrTastieraBox.Height Then usrTagliValuta.Height = usrTastieraBox.Height
                            usrTagliValuta.Top = PanelCALCDOC.Top
                            If LayoutSX = False Then
                                usrTagliValuta.Left = PanelCALCDOC.Left - usrTagliValuta.Width - 1
                            Else
                                usrTagliValuta.Left = PanelCALCDOC.Left + PanelCALCDOC.Width
                            End If
                            usrTagliValuta.Visible = True
                            usrTagliValuta.BringToFront()


                        End If
                    End If
                ElseIf ModPagSelected.IsPrepagato AndAlso (oBorsellinoCOM Is Nothing OrElse oBorsellinoCOM.IdTessera.Trim = "") Then
                    'CONTEGGO MONETA DI RESTO
                    If (oClientPc.GetProprieta("VISUALIZZA_TAGLI_VALUTA", "") = "ABILITATO") Then

                        usrTagliValuta.Size = usrTastieraBox.Size

                        If usrTagliValuta.InitTagli(Documento.Saldo, Documento.Valuta.IdValuta, Connection, LayoutSX) Then

                            If usrTagliValuta.Height < usrTastieraBox.Height Then usrTagliValuta.Height = usrTastieraBox.Height
                            usrTagliValuta.Top = PanelCALCDOC.Top
                            If LayoutSX = False Then
                                usrTagliValuta.Left = PanelCALCDOC.Left - usrTagliValuta.Width - 1
                            Else
                                usrTagliValuta.Left = PanelCALCDOC.Left + PanelCALCDOC.Width
                            End If
                            usrTagliValuta.Visible = True
                            usrTagliValuta.BringToFront()


                        End If
                    End If
                ElseIf Not ModPagSelected.IsPrepagato OrElse oBorsellinoCOM Is Nothing OrElse oBorsellinoCOM.IdTessera.Trim = "" Then
                    ' This branch is reached only by modes that are neither cash, meal ticket nor
                    ' prepaid: a prepaid mode gets here only with a card present, and that makes
                    ' the ElseIf condition false. Coupons are also excluded, so only the remaining
                    ' modes get the animated panel.
                    If Not ModPagSelected.IsCoupon Then

                        ' non è prevista animazione modpag per il pagamento prepagato 
                        ' mostra UsrVirtualModPagPanel

                        UsrVirtualModPagPanel.Size = New Size(usrTastieraBox.GetSizeArticoli.Width, usrTastieraBox.Size.Height)
                        UsrVirtualModPagPanel.Top = 0

                        If LayoutSX = False Then
                            UsrVirtualModPagPanel.Left = PanelCALCDOC.Left - UsrVirtualModPagPanel.Width - 1
                        Else
                            UsrVirtualModPagPanel.Left = 0
                        End If

                        UsrVirtualModPagPanel.Visible = True
                        UsrVirtualModPagPanel.BringToFront()

                        UsrVirtualModPagPanel.StartAnimation()
                    End If
                End If

                ' The pre-print menu sits 3 pixels above the bottom of pnlMAIN. Setting
                ' lPrintDocumentByEmetti sends the next issue click to the payment-confirmation
                ' branch of ExecuteBtnEMETTI.
                UsrMenuBeforePrint.Top = pnlMAIN.Height - UsrMenuBeforePrint.Height - 3
                UsrMenuBeforePrint.Width = usrTastieraBox.GetSizeArticoli.Width
                If LayoutSX = False Then
                    UsrMenuBeforePrint.Left = PanelCALCDOC.Left - UsrMenuBeforePrint.Width - 4
                Else
                    UsrMenuBeforePrint.Left = PanelDOC.Right + 1
                End If
                UsrMenuBeforePrint.Visible = True
                UsrMenuBeforePrint.BringToFront()
                lPrintDocumentByEmetti = True

                ' se è uno scontrino non fiscale nn visualizzo la stampa  EmissioneSubtotale sottoparte
                If Me.Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoScontrinoNORMALE AndAlso Me.IdPrintScontrinoNonFiscale > 0 Then
                    btnEmiSubTotale.Visible = False
                    btnEMETTI.BringToFront()
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub


    ' mode QTA
    Private Sub CalcSetInputPrezzo()
        'SVUOTA LA SELEZIONE DELLE ROW SULLO SCONTRINO
        usrViewScontrino.UnselectAll()
        ' Prepares variable-price entry the same way as payment entry but with no preloaded amount
        ' and with the result button enabled (True). lInsertingPrezzoVariabile is set only when a
        ' document exists.
        usrCALC.ResetListProposedValues()
        usrCALC.SetValue(0)
        usrCALC.ResetValue()


        If Documento Is Nothing = False Then

            lInsertingPrezzoVariabile = True

            If usrCALC.Enabled = False Then
                usrCALC.Enabled = True
                usrCALC.SetCalculatorENABLED()
            End If

            usrCALC.Symbol = Documento.Valuta.Simbolo
            usrCALC.SymbolDisplayed = True
            usrCALC.CalcTypeOfUse(2, Nothing, Nothing) = usrCalculator.DefCalcTypeOfUse.CalcUseCurrency
            usrCALC.SetInput_BTN_RESULT(True)
            usrCALC.SymbolDisplayed = True

            PanelTASTIERA.Enabled = False
            PanelDOC.Enabled = False

            PanelCALCDOC.Enabled = True
            PanelCALC.Enabled = True


        End If
    End Sub

    ''' <summary>
    ''' Each call takes only one of two paths: the price path runs first if its flag is set and
    ''' returns, otherwise the payment path runs; with neither flag set the call does nothing. Each
    ''' path clears its own flag first.
    ''' </summary>
    Private Sub CalcExitInputPrezzo(ByVal Cancel As Boolean)

        If lInsertingPrezzoVariabile Then
            lInsertingPrezzoVariabile = False

            usrCALC.Symbol = ""
            usrCALC.SymbolDisplayed = False
            usrCALC.SetInputRESULT_TEXT("=")

            If Cancel = False Then


                'la riga del documento è stata aggiunta allo scontrino da CaptureInputQtaCalc
                'e CaptureInputPrezzo
                'in alcuni casi potevano mancare informazioni e l'inserimento veniva sospeso.
                'verifico qui se le inf mancanti sono state reperite e aggiorno la visualizzazione

                If ArticoloSelected.Iva Is Nothing Then
                    ' If the article has no VAT, the operator picks one in a dialog; if it is
                    ' cancelled, Iva stays Nothing and no row is added, yet the calculator is
                    ' still reset and ArticoloSelected cleared below.
                    Dim ofrmSelectIvaBox As New frmSelectIvaBox(Connection)
                    Dim res As Windows.Forms.DialogResult
                    res = ofrmSelectIvaBox.ShowDialog()
                    If res = Windows.Forms.DialogResult.OK Then
                        ArticoloSelected.Iva = ofrmSelectIvaBox.Iva
                    End If
                    ofrmSelectIvaBox.Dispose()
                    ofrmSelectIvaBox = Nothing
                End If
                'verifico di nuovo che lo stato delle info sia completo 
                'e in caso affermativo inserisco la nuova riga nello scontrino
                If Not ArticoloSelected.Iva Is Nothing Then

                    ' The quantity is the proposed multiplier when it is positive, otherwise 1,
                    ' and the price is the calculator total. Example: multiplier 3 and display
                    ' 2.50 give AggiungiRigaDocumento(article, 3, -1, 2.50).
                    If Me.usrViewScontrino.GetProposedMultiploQTA > 0 Then
                        AggiungiRigaDocumento(ArticoloSelected, Me.usrViewScontrino.GetProposedMultiploQTA, -1, usrCALC.Total(False))
                    Else
                        AggiungiRigaDocumento(ArticoloSelected, 1, -1, usrCALC.Total(False))
                    End If

                    ' The multiplier is reset only when a row was actually added.
                    Me.usrViewScontrino.SetProposedMultiploRESET()
                End If
                usrCALC.ResetListProposedValues()
                usrCALC.ResetValue()
                usrCALC.SetValue(0)
            Else
                usrCALC.ResetListProposedValues()
                usrCALC.ResetValue()
                usrCALC.SetValue(0)
            End If
            PanelDOC.Enabled = True
            PanelTASTIERA.Enabled = True

            ' The article is cleared on every outcome of the price path. CalcSetLinked then puts
            ' the calculator back into quantity mode, since the receipt view is already in
            ' multi-selection.
            ArticoloSelected = Nothing

            'lo stato usrViewScontrino è già a multiselezione per cui forzo la chiamata
            CalcSetLinked()

            Exit Sub
        End If
        If InsertingValorePagamento = True Then
            'devo comportarmi come se mi arrivasse un pagamento premendo l'opportuno tasto
            Dim Valore As Decimal = usrCALC.Total(False)
            InsertingValorePagamento = False

            ' Clearing lPrintDocumentByEmetti and hiding the overlays undoes what
            ' CalcSetInputPrezzoPagamento set up, whether the payment is confirmed or cancelled.
            lPrintDocumentByEmetti = False

            usrCALC.Symbol = ""
            usrCALC.SymbolDisplayed = False
            usrCALC.SetInputRESULT_TEXT("=")
            Me.usrTagliValuta.Visible = False

            UsrVirtualModPagPanel.StopAnimation()
            UsrVirtualModPagPanel.Visible = False
            UsrMenuBeforePrint.Visible = False


            If Cancel = False Then

                LoggerEvBox("CalcExitInputPrezzo : Importo pagato " & Valore.ToString & IIf(Not Documento Is Nothing, " IDDOC = " & Documento.IdDoc.ToString, ""))
                If ModPagSelected Is Nothing = False Then
                    ' When a payment provider is in use, the amount comes from its
                    ' GetValorePagato, not from the calculator; Valore is then used only in the
                    ' log line above.
                    If (Me.oModPagProviderUsed Is Nothing = False) Then
                        Dim oException As Exception = Nothing
                        AssegnaNuovoPagamento(Me.ModPagSelected, Me.oModPagProviderUsed.GetValorePagato(Me.Connection, Me.Documento, oException))
                    Else
                        AssegnaNuovoPagamento(ModPagSelected, Valore)
                    End If
                End If

                usrCALC.ResetListProposedValues()
                usrCALC.ResetValue()
                usrCALC.SetValue(0)
                ' The customer display text is the translated "Totale" with the amount and symbol
                ' padded to 20 characters, then the amount paid, then "Resto" with the change,
                ' also padded to 20.
                ImpostaMessaggioDisplay((ClassiInterfaccia.clsCulturMessages.Translate("Totale") & " " & Format(Documento.Importo, "#,##0.00") & " " & Documento.Valuta.Simbolo).PadRight(20, " "c) & Format(Documento.ImportoPagato, "#,##0.00") & " " & ClassiInterfaccia.clsCulturMessages.Translate("Resto") & " " & (Format(Documento.Resto, "#,##0.00") & " " & Documento.Valuta.Simbolo).PadRight(20, " "c))
                ' A fully paid document goes to ChiudiPagamentoStampa; a partial payment, or a
                ' cancel, returns to PagaDocumento for another payment.
                If Documento.Saldato = True Then
                    LoggerEvBox("CalcExitInputPrezzo : SALDATO" & IIf(Not Documento Is Nothing, " IDDOC = " & Documento.IdDoc.ToString, ""))
                    ChiudiPagamentoStampa()
                Else
                    LoggerEvBox("CalcExitInputPrezzo : NON SALDATO" & IIf(Not Documento Is Nothing, " IDDOC = " & Documento.IdDoc.ToString, ""))
                    PagaDocumento()
                End If
            Else
                usrCALC.ResetListProposedValues()
                usrCALC.ResetValue()
                usrCALC.SetValue(0)
                PagaDocumento()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Re-enables the calculator if needed, sets it up for the selected row's quantity, and then
    ''' limits input to plus and minus.
    ''' </summary>
    Private Sub CalcSetLinked()

        If usrCALC.Enabled = False Then
            usrCALC.Enabled = True
            usrCALC.SetCalculatorENABLED()
        End If

        SetInputCalcINTEGER_DOUBLE(usrCalculator.DefCalcTypeOfUse.CalcUseQuantity)
        usrCALC.SetInputONLY_PLUS_MINUS()

    End Sub

    ''' <summary>
    ''' With exactly one selected row whose article is known, the calculator is set up from that
    ''' article's decimals and unit scale. Any other case, or an exception, falls back to integer
    ''' input.
    ''' </summary>
    Private Sub SetInputCalcINTEGER_DOUBLE(Optional ByVal CalcTypeOfUse As usrCalculator.DefCalcTypeOfUse = usrCalculator.DefCalcTypeOfUse.CalcUseNothing)
        'setto la calcolatrice per inserimento valori integer con possibilità di inserimento di operatori (+ e -)
        Dim Inserito As Boolean = False
        Try

            If usrViewScontrino.IsSingleSelected Then

                Dim vr As usrViewRigaScontrino = usrViewScontrino.GetLastSelectedViewRigaScontrino
                If vr Is Nothing = False Then
                    Dim riga As clsRigaDocumento = vr.RigaScontrino
                    If riga Is Nothing = False AndAlso riga.Articolo Is Nothing = False Then
                        Dim arti As clsArticolo = vr.RigaScontrino.Articolo
                        If arti Is Nothing = False Then
                            Inserito = True
                            ' The scale is cleared on each call so a scale set for an earlier row
                            ' does not stay; it is set again only for articles with FlagBilancia,
                            ' with the row's gross list price as the price per kilo.
                            usrCALC.Bilancia = Nothing

                            If arti.FlagBilancia = True Then
                                ImpostaBilanciaUsrCALC(riga.Listino.Lordo)
                            End If

                            ' Zero or negative Decimali both lead to quantity mode with 0
                            ' decimals.
                            If arti.Decimali > 0 Then
                                usrCALC.CalcTypeOfUse(arti.Decimali, arti.ScalaUdm, arti) = usrCalculator.DefCalcTypeOfUse.CalcUseQuantity
                            Else
                                usrCALC.CalcTypeOfUse(0, arti.ScalaUdm, arti) = usrCalculator.DefCalcTypeOfUse.CalcUseQuantity

                            End If


                        End If
                    End If
                End If
            End If
        Catch ex As Exception

        End Try


        If Inserito = False Then
            usrCALC.SetInputINTEGER()
            ' The quantity type of use is set on the fallback path only when the argument is
            ' nonzero; CalcSetLinked passes CalcUseQuantity.
            If CalcTypeOfUse <> 0 Then
                usrCALC.CalcTypeOfUse(0, Nothing, Nothing) = usrCalculator.DefCalcTypeOfUse.CalcUseQuantity
            End If
        End If

    End Sub


    ''' <summary>
    ''' Reads MODELLO_BILANCIA, defaulting to "DISABILITATO". Only the AVIATOR_7000 model creates a
    ''' scale, using PARAMETRI_BILANCIA. Any other model leaves usrCALC.Bilancia as Nothing, as
    ''' cleared by the caller.
    ''' </summary>
    Private Sub ImpostaBilanciaUsrCALC(ByVal PrezzoAlKg As Decimal)

        Dim strModelloBilancia As String = ClientPC.GetProprieta("MODELLO_BILANCIA", "DISABILITATO")
        Dim strParametriBilancia As String = ""

        If strModelloBilancia <> "DISABILITATO" Then

            strParametriBilancia = oClientPc.GetProprieta("PARAMETRI_BILANCIA", "")

            If strModelloBilancia = "AVIATOR_7000" Then
                usrCALC.Bilancia = New HardwareInterfaces.Aviator7000Bilancia(strParametriBilancia)
                usrCALC.PrezzoAlKg = PrezzoAlKg
            End If
        End If
    End Sub


#End Region


    ''' <summary>
    ''' Undo is enabled as the inverse of the argument, and iconize follows FUNZ_SERVIZIO_ICONIZE.
    ''' Issue is enabled only with a document and DeterminaSeEmessioneAbilitata. Subtotal also needs
    ''' one of the two can-save flags. Menu proposals are switched off whenever issue is disabled
    ''' and recalculated otherwise.
    ''' </summary>
    Private Sub ImpostaBottoniMenu(ByVal Enabled As Boolean)
        btnUNDO.Enabled = Not Enabled
        btnExit.Enabled = True
        btnIconize.Enabled = oClientPc.GetProprieta("FUNZ_SERVIZIO_ICONIZE", "ABILITATO") = "ABILITATO"

        If Enabled = True Then
            If Not Documento Is Nothing Then

                btnEMETTI.Enabled = DeterminaSeEmessioneAbilitata()
                btnEmiSubTotale.Enabled = btnEMETTI.Enabled And (Me.lCanSaveOrdiniTavoloInCassa OrElse Me.lCanSaveOrdiniClienteInCassa)

                If btnEMETTI.Enabled = False Then
                    ProposizioneMenuOff()
                Else
                    RicalcMenuProposti(False)
                End If
            Else
                btnEMETTI.Enabled = False
                btnEmiSubTotale.Enabled = False
                ProposizioneMenuOff()
            End If
        Else
            btnEMETTI.Enabled = False
            btnEmiSubTotale.Enabled = False
            ProposizioneMenuOff()
        End If

    End Sub


    ''' <summary>
    ''' Resets the pause timer and the multiplier, ends a cinema issue if one is in progress, then
    ''' undoes.
    ''' </summary>
    Private Sub btnUNDO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUNDO.Click

        ResetTimerPausaAutomatica()

        Me.usrViewScontrino.SetProposedMultiploRESET()

        If Me.lEmissioneCinema Then FineEmissioneCinema()

        Undo()
    End Sub


    ''' <summary>
    ''' A new document is built only when there is no session or the session state is 40. Event
    ''' handlers are detached before the old document is dropped, and the cancellation is logged
    ''' only if it has rows.
    ''' </summary>
    Public Sub Undo()
        Dim bCreaDocumento As Boolean = True

        RaiseEvent RigheDocumentoCleared()

        ResetTimerPausaAutomatica()

        If Not Me.ClientPC.Sessione Is Nothing Then
            'verifico se è richiesta chiusura anticipata del documento
            bCreaDocumento = (Me.ClientPC.Sessione.Stato = 40)
        End If

        If bCreaDocumento Then
            Me.dStartTimerResto = Date.MinValue
            If Not Me.Documento Is Nothing Then

                RemoveHandlerEventiDocumento()
                Me.usrViewScontrino.RemoveHandlerUsrViewRigheScontrino()
                Me.usrViewScontrino.RemoveHandlerScontrino()
                If Me.Documento.Righe.Count > 0 Then
                    Me.Documento.LogAnnulloDocumento()
                End If

                ' The document is replaced only when it was never saved (IdDoc = 0) or
                ' EliminaDocumento returns True; otherwise the current Documento is kept.
                If Documento.IdDoc = 0 OrElse Documento.EliminaDocumento Then
                    Me.Documento = Nothing
                    CreaDocumento(0)
                End If
            Else
                'PATCH PER ACCETTARE IL CREADOCUMENTO QUANDO ANCORA NON E' STATO CREATO IL DOC
                CreaDocumento(0)
            End If
        End If

        ' viene inoltre compresa la gestione per ritornare alla preced. schermata menu cliente
        If lModalitaChiosco Then
            'init selezione dal menu cliente 
            ResetTimerPausaAutomatica()
            btnMenuBACK.Enabled = False
            ' In kiosk mode the keyboard climbs through NodoPadre links up to the root. Back is
            ' enabled only if the node reached is not the root.
            While Not Me.usrTastieraBox.Tastiera Is Nothing AndAlso Me.usrTastieraBox.NodeParent.NodoPadre IsNot Nothing
                Me.usrTastieraBox.NodeParent = Me.usrTastieraBox.NodeParent.NodoPadre
            End While

            btnMenuBACK.Enabled = (Me.usrTastieraBox.NodeParent.IdNodo <> Me.usrTastieraBox.Tastiera.Root.IdNodo)

        End If
    End Sub


    ''' <summary>
    ''' Lets other code choose which branch the next ExecuteBtnEMETTI call takes.
    ''' </summary>
    Public Sub SetPrintDocumentByEmetti(ByVal value As Boolean)
        'SERVE PER SETTARE LA STAMPA DEL DOCUMENTO SENZA PASSARE DALLA EMISSIONE
        lPrintDocumentByEmetti = value
    End Sub

    Public Sub SetModPagAuto(ByVal value As Boolean)
        lModPagAuto = value
    End Sub

    Public Function GetModPagAuto() As Boolean
        Return lModPagAuto
    End Function


    ''' <summary>
    ''' Barcode reading and the pause timer are stopped on mouse down, before the Click handler
    ''' runs.
    ''' </summary>
    Private Sub btnEMETTI_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnEMETTI.MouseDown
        StopReadBarCodeAlways()
        StopTimerPausaAutomatica()
    End Sub


    Private Sub btnEMETTI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEMETTI.Click
        ExecuteBtnEMETTI()
    End Sub

    ''' <summary>
    ''' Runs in two steps chosen by lPrintDocumentByEmetti. The first step disables the issue
    ''' buttons, starts a new provider dictionary and pushes the calculator view, then checks and
    ''' closes the document. It returns at the first failure, after logging it. The second step
    ''' stops the payment animation, pops the view and confirms the amount.
    ''' </summary>
    Public Sub ExecuteBtnEMETTI()
        StopReadBarCodeAlways()
        StopTimerPausaAutomatica()

        btnEMETTI.Enabled = False
        btnEmiSubTotale.Enabled = False

        ProposizioneMenuOff()

        Me.usrViewScontrino.SetProposedMultiploRESET()
        StopReadBarCodeAlways()
        Me.lPrintAncheScontrinoNonFiscale = False
        Me.usrCALC.CanOpenCalcForm = False

        If lPrintDocumentByEmetti = False Then

            ' A new provider dictionary and a zero coupon change total are set for each new issue,
            ' so nothing from an earlier document carries over.
            Me.oListModPagProvidersUsed = New Dictionary(Of String, IModPagProvider)
            PushTypeViewCalculator()

            ' non sottomissiono in TRY / CATCH xche poi non riprende il loop per far entrare o meno in btneditcliente
            Me.nTotRestoCoupon = 0

            'l'EMISSIONE di fatto deve operare solo come primo click in assoluto
            'ogni click successivo inseguito al primo deve fare solo eseguire
            'il resit di un modpag "sbloccato"

            If Not Me.lModalitaChiosco Then
                Me.usrCALC.SetTypeCalcView(usrCalculator.DefTypeCalcView.NORMAL)
            End If
            LoggerEvBox("btnEMETTI Not Me.lPrintDocumentByEmetti " & If(Not Me.Documento Is Nothing, " IDDOC = " & Me.Documento.IdDoc.ToString, ""))
            If Me.Documento Is Nothing = False Then
                If Me.ControllaDocumento() Then
                    If Me.ChiudiDocumento() = False Then
                        'Modificato 11/10/07 - Gestito blocco doc prima save scontrino/condiviso
                        LoggerEvBox("btnEMETTI ChiudiDocumento NON OK " & If(Not Me.Documento Is Nothing, " IDDOC = " & Me.Documento.IdDoc.ToString, "Documento Nothing"))
                        Exit Sub
                    End If
                Else
                    LoggerEvBox("btnEMETTI ControllaDocumento NON OK " & If(Not Me.Documento Is Nothing, " IDDOC = " & Me.Documento.IdDoc.ToString, "Documento Nothing"))
                    Exit Sub
                End If
            Else
                LoggerEvBox("btnEMETTI " & If(Not Me.Documento Is Nothing, " IDDOC = " & Me.Documento.IdDoc.ToString, "Documento Nothing"))
                Exit Sub

            End If

        Else
            LoggerEvBox("btnEMETTI Me.lPrintDocumentByEmetti = TRUE " & If(Not Me.Documento Is Nothing, " IDDOC = " & Me.Documento.IdDoc.ToString, ""))
            ' A failure while hiding the animated panel is swallowed so it cannot stop the payment
            ' from being confirmed.
            Try
                UsrVirtualModPagPanel.StopAnimation()
                UsrVirtualModPagPanel.Visible = False
            Catch ex As Exception

            End Try

            PopTypeViewCalculator()
            My.Application.DoEvents()
            ' This confirms the payment only while InsertingValorePagamento is still set; if
            ' neither entry flag is set the call does nothing.
            CalcExitInputPrezzo(False)
        End If

    End Sub


End Class
End Namespace
