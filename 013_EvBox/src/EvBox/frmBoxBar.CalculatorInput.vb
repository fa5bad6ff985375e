' Handles the till's calculator and document cycle: reversing payments already taken through
' payment providers, reopening or cancelling the current document, and turning calculator keys
' into quantity changes on the selected receipt row. CaptureRiapriDocumento and
' CaptureAnnullaDocumento both start with StornoPagamentiParziali and then PopTypeViewCalculator,
' which restores the calculator view last saved by PushTypeViewCalculator, before resetting the
' calculator, panels and buttons. The methods share the form's state: oListModPagProvidersUsed,
' Documento, usrCALC, usrViewScontrino and the mode flags lInsertingPrezzoVariabile,
' InsertingValorePagamento and lScontrinoUnaRigaUnaQuantita. Quantity edits from keys or typed
' values go through CheckGiacenza when Must_CheckGiacenza is true, and typed values also go
' through TestQtaDecimaliPerArticolo.
Imports ClassiInterfaccia
Imports ClassiInterfaccia.FrmMsgBox
Imports ClassiGestionePosti.ClassGestionePosti
Imports libPrintDocuments.DocumentFactory
Imports ClassiArticolo.ClassiArticoli
Imports ClassiAnagrafica.ClassiAnagrafica
Imports Borsellino.clsBorsellinoUtenti
Imports libTicketoEvolution
Imports ClassiArticolo.ClassiArticoli.CliclopicOrdini
Imports CyreRix
Imports ClassiPrinters
Imports ClasseOperatore
Imports EvDigitalSignLib
Imports EvBox.MdlMainBox
Imports EvBox.MdlDB
Imports libPrintDocuments

Namespace EvBox
Partial Public Class frmBoxBar
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' Reverses each payment recorded in oListModPagProvidersUsed: per provider it retries Check
    ''' then Storno until both succeed or the operator declines, prints any provider slips on
    ''' success, and then sets IDSTATO to 0 on each saved payment (IdPag &gt; 0) of the document
    ''' whose payment mode matches the provider's specific mode. Nothing happens when the dictionary
    ''' is Nothing or empty; otherwise every provider is reset afterwards and the dictionary is
    ''' emptied.
    ''' </summary>
    Private Sub StornoPagamentiParziali()
        If oListModPagProvidersUsed IsNot Nothing Then
            If oListModPagProvidersUsed.Count > 0 Then
                For Each oKeyVal As KeyValuePair(Of String, ClassiArticolo.ClassiArticoli.IModPagProvider) In oListModPagProvidersUsed

                    ' oModPagProviderUsed is a form field, so after the loop it still refers to
                    ' the last provider processed.
                    oModPagProviderUsed = oKeyVal.Value

                    ' Read before the reversal so the later PAGAMENTI update knows which IdModPag
                    ' to match; if it is Nothing the update is skipped even after a successful
                    ' reversal.
                    Dim ModPagSpecificoStorno As ClassiArticolo.ClassiArticoli.clsModPag = oModPagProviderUsed.ModPagSpecificoUsed
                    Dim lOk As Boolean = False

                    ' The handler is attached only while this provider is being reversed and
                    ' removed after the Try, so Operation messages reach
                    ' CaptureStornoModPagProviderMessage just during the reversal.
                    AddHandler oModPagProviderUsed.Operation, AddressOf CaptureStornoModPagProviderMessage
                    Try
                        ' oEX is handed to Check and Storno; when it holds an exception
                        ' afterwards, its message is added to the retry prompt and to the failure
                        ' item.
                        Dim oEX As Exception = Nothing
                        '
                        While lOk = False
                            '
                            oEX = Nothing
                            ' oEX is cleared on each pass so an error from an earlier attempt is
                            ' not shown again; the loop only ends when both calls succeed or the
                            ' operator answers anything other than Yes.
                            lOk = oModPagProviderUsed.Check(Connection,
                                                     Documento,
                                                     oEX)
                            ' Storno is attempted only when Check returned True; a failed Check
                            ' goes straight to the retry prompt without trying the reversal.
                            If lOk = True Then lOk = oModPagProviderUsed.Storno(Connection,
                                                                    Documento,
                                                                    oEX)
                            '
                            If lOk = False Then
                                '
                                Dim sBuffer As String = ""
                                '
                                If oEX IsNot Nothing Then sBuffer = vbCrLf & oEX.Message
                                '
                                If BoxMsgBox.Message("Storno pagamento Fallito" & sBuffer & vbCrLf & "Riprovare ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) <> MsgBoxResult.Yes Then
                                    '
                                    Exit While
                                    '
                                End If
                                '
                            End If
                            '
                        End While
                        '
                        If lOk = True Then
                            '
                            Dim oItemCheck As frmCheckOperazioni.clsItemCheck = frmCheckOperazioni.GetNewItem(CheckState.Checked, "Annullo pagamento OK", "")
                            ' Printing has its own Try, so a printer error neither turns a
                            ' successful reversal into a failure nor stops the payment rows from
                            ' being updated.
                            Try
                                ' SomethingToPrint is called again after each slip; each non-empty
                                ' array is one slip printed in two copies, and the loop ends only
                                ' once the provider returns Nothing or an empty array.
                                Dim vBuffer() As String = oModPagProviderUsed.SomethingToPrint(Connection, Documento)
                                Dim lPrintDocNONFISCALE As Boolean = True
                                While vBuffer IsNot Nothing AndAlso vBuffer.Length > 0
                                    ' Copy 1 carries the "COPIA ESERCENTE" heading and copy 2 the
                                    ' "COPIA CLIENTE" heading, each as its own non-fiscal
                                    ' document.
                                    For iCopia As Integer = 1 To 2
                                        '
                                        lPrintDocNONFISCALE = Printer.DocNonFiscaleOPEN(Documento.IdDoc)
                                        If lPrintDocNONFISCALE Then
                                            ' A failing heading line is ignored so the slip lines
                                            ' are still attempted.
                                            Try
                                                Printer.DocNonFiscaleRIGA(Documento.IdDoc, 0, "--- " & IIf(iCopia = 1, "COPIA ESERCENTE", "COPIA CLIENTE") & " ---", Printers.IPrinterFiscale.TypeFont.Normal)
                                            Catch ex As Exception

                                            End Try
                                        End If
                                        '
                                        If lPrintDocNONFISCALE Then
                                            '
                                            Try
                                                ' The Finally closes the non-fiscal document even
                                                ' when a line fails, so the next copy opens a fresh
                                                ' document.
                                                For ii As Integer = 0 To vBuffer.Length - 1
                                                    Printer.DocNonFiscaleRIGA(Documento.IdDoc, 0, vBuffer(ii), Printers.IPrinterFiscale.TypeFont.Normal)
                                                Next ii
                                            Catch ex As Exception
                                                '
                                            Finally
                                                '
                                                'displaynonfiscale
                                                Printer.DocNonFiscaleCLOSE(Documento.IdDoc)
                                                ' FINE displaynonfiscale
                                                '
                                            End Try
                                            '
                                        End If
                                        '
                                    Next iCopia
                                    '
                                    vBuffer = oModPagProviderUsed.SomethingToPrint(Connection, Documento)
                                End While
                            Catch ex As Exception
                                '
                            End Try
                            '
                        ElseIf oEX IsNot Nothing Then
                            '
                            Dim oItemCannotStorno As frmCheckOperazioni.clsItemCheck = frmCheckOperazioni.GetNewItem(CheckState.Unchecked, "Annullo pagamento FALLITO", oEX.Message)
                            '
                        Else
                            '
                            Dim oItemCannotStorno As frmCheckOperazioni.clsItemCheck = frmCheckOperazioni.GetNewItem(CheckState.Unchecked, "Annullo pagamento FALLITO", "")
                            '
                        End If
                        '
                    Catch ex As Exception
                        '
                        Dim oItemCannotStorno As frmCheckOperazioni.clsItemCheck = frmCheckOperazioni.GetNewItem(CheckState.Unchecked, "Annullo transazione FALLITO", ex.Message)
                        '
                    End Try
                    '
                    RemoveHandler oModPagProviderUsed.Operation, AddressOf CaptureStornoModPagProviderMessage
                    '
                    If lOk = True Then
                        '
                        If ModPagSpecificoStorno IsNot Nothing Then
                            '
                            If Documento.Scadenze IsNot Nothing Then
                                '
                                For Each oScadenzaTmp As clsScadenza In Documento.Scadenze
                                    '
                                    If oScadenzaTmp.Pagamenti IsNot Nothing Then
                                        '
                                        For Each oPagTmp As clsPagamento In oScadenzaTmp.Pagamenti
                                            '
                                            If oPagTmp.IdPag > 0 AndAlso oPagTmp.ModPag IsNot Nothing AndAlso oPagTmp.ModPag.IdModPag = ModPagSpecificoStorno.IdModPag Then
                                                '
                                                Connection.ExecuteNonQuery("UPDATE PAGAMENTI SET IDSTATO = 0 WHERE IDPAG = :pIDPAG", New Priradex.Data.clsParameters(":pIDPAG", oPagTmp.IdPag), False)
                                                '
                                            End If
                                            '
                                        Next
                                        '
                                    End If
                                    '
                                Next
                                '
                            End If
                            '
                        End If
                        '
                    End If
                    '
                Next

                ' Every provider in the dictionary is reset after all reversals, whatever their
                ' outcome; exceptions from Reset are swallowed.
                Try
                    If oListModPagProvidersUsed IsNot Nothing Then
                        If oListModPagProvidersUsed.Count > 0 Then
                            For Each oKeyVal As KeyValuePair(Of String, ClassiArticolo.ClassiArticoli.IModPagProvider) In oListModPagProvidersUsed
                                oKeyVal.Value.Reset(Connection)
                            Next
                        End If
                    End If
                Catch ex As Exception
                    '
                End Try
                ' The dictionary is replaced even when reversals failed or the operator gave up,
                ' so a later call finds nothing left to reverse.
                oListModPagProvidersUsed = New Dictionary(Of String, ClassiArticolo.ClassiArticoli.IModPagProvider)

            End If
        End If
    End Sub

    ''' <summary>
    ''' Reopens the current document for editing after payment entry began: clears the tax-free and
    ''' split-payment flags, reverses partial payments, restores the calculator view and clears
    ''' coupons. The screen reset below runs only when a document exists and EliminaScadenze(False)
    ''' returns True; barcode reading and BoxIsReady are set in every case.
    ''' </summary>
    Private Sub CaptureRiapriDocumento()
        '
        lStampaConTaxFree = False
        ' Both flags are cleared before the payment reversal, whether or not a document is loaded.
        lSplitPayment = False
        '
        StornoPagamentiParziali()
        '
        PopTypeViewCalculator()
        '
        '
        LoggerEvBox("CaptureRiapriDocumento" & If(Documento IsNot Nothing, " IDDOC = " & Documento.IdDoc.ToString, ""))
        '
        ListaCoupon.Clear()
        ' Coupons and the last selected coupon are dropped even when there is no document.
        oLastCouponSelected = Nothing
        '
        If Documento IsNot Nothing Then
            '
            Documento.SplitPayment = False
            '
            If Documento.EliminaScadenze(False) Then
                '
                Documento.Scadenze.Clear()
                '
                InsertingValorePagamento = False
                ' Going through the property puts btnEMETTI back to "emetti" and may show
                ' btnEmiSubTotale; its final visibility is recomputed further down from
                ' btnEMETTI.Enabled.
                lPrintDocumentByEmetti = False
                '
                usrCALC.Symbol = ""
                ' Clearing the symbol and its displayed flag before the result text is set leaves
                ' the calculator with "=" and no pending symbol.
                usrCALC.SymbolDisplayed = False
                '
                usrCALC.SetInputRESULT_TEXT("=")
                ' The currency-denomination panel used during payment is hidden together with the
                ' payment-mode panel.
                usrTagliValuta.Visible = False
                '
                Me.UsrVirtualModPagPanel.StopAnimation()
                ' The animation is stopped before the panel is hidden.
                Me.UsrVirtualModPagPanel.Visible = False
                Me.UsrMenuBeforePrint.Visible = False
                '
                usrCALC.ResetListProposedValues()
                usrCALC.ResetValue()
                usrCALC.SetValue(0)
                '
                Me.usrTastieraBox.Enabled = True
                ' Menu buttons, keyboard, calculator, document and receipt panels are re-enabled
                ' so the document can be edited again.
                Me.ImpostaBottoniMenu(False)
                Me.PanelTASTIERA.Enabled = True
                Me.PanelCALC.Enabled = True
                Me.PanelDOC.Enabled = True
                Me.usrViewScontrino.Enabled = True
                '
                Me.PanelCALCDOC.Enabled = True
                Me.panelMenuTop.Enabled = True
                '
                Me.RemoveHandlerViewScontrino()
                Me.RemoveHandlerEventiDocumento()
                Me.usrViewScontrino.Scontrino = Documento

                Me.InitHandlerEventiDocumento()
                Me.InitHandlerViewScontrino()
                CalcSetLinked()
                '
                usrCALC.Enabled = True
                ' The calculator is set up again after the handlers are reattached:
                ' disabled-calculator mode, multiply button on, value zero.
                usrCALC.SetCalculatorDISABLED()
                usrCALC.SetInput_BTN_MULT(True)
                usrCALC.SetValue(0)
                usrCALC.ResetValue()
                Me.ResetPrinterDisplay()
                '
                Me.btnEMETTI.Enabled = ((Documento IsNot Nothing) AndAlso Me.DeterminaSeEmessioneAbilitata())
                '
                If btnEMETTI.Enabled Then
                    ' With emission allowed the proposed menus are recalculated; otherwise menu
                    ' proposal is turned off.
                    RicalcMenuProposti(False)
                Else
                    ProposizioneMenuOff()
                End If
                '
                Me.btnEmiSubTotale.Enabled = btnEMETTI.Enabled And (lCanSaveOrdiniTavoloInCassa OrElse lCanSaveOrdiniClienteInCassa)
                ' Enabled and Visible use the same condition: the subtotal button needs emission
                ' to be enabled and saving of either table or customer orders at the till.
                Me.btnEmiSubTotale.Visible = btnEMETTI.Enabled And (lCanSaveOrdiniClienteInCassa OrElse lCanSaveOrdiniTavoloInCassa)
                '
                If Me.btnEmiSubTotale.Visible Then Me.btnEmiSubTotale.BringToFront()
                ' btnEMETTI is brought to the front last, so it stays on top of btnEmiSubTotale
                ' where they overlap.
                Me.btnEMETTI.BringToFront()
                '
            End If
        End If
        '
        StartReadBarCodeAlways()
        '
        If oBorsellinoCOM IsNot Nothing Then oBorsellinoCOM.BoxIsReady = "TRUE"
        '

    End Sub

    ''' <summary>
    ''' Cancels the current document: reverses partial payments, restores the calculator view and
    ''' ends cinema emission when active. EliminaDocumento is called only for a document with IdDoc
    ''' &gt; 0, and only when it returns True is the calculator reset and a new document created
    ''' with CreaDocumento(0). In kiosk mode the keyboard is then moved to its top node.
    ''' </summary>
    Private Sub CaptureAnnullaDocumento()
        '
        '
        StornoPagamentiParziali()
        '
        PopTypeViewCalculator()
        '
        If lEmissioneCinema Then FineEmissioneCinema()
        '
        LoggerEvBox("CaptureAnnullaDocumento" & If(Documento IsNot Nothing, " IDDOC = " & Documento.IdDoc.ToString, ""))
        '
        If Documento IsNot Nothing AndAlso Documento.IdDoc > 0 AndAlso Documento.EliminaDocumento Then
            '
            InsertingValorePagamento = False
            ' Going through the property puts the emit button text back to "emetti".
            lPrintDocumentByEmetti = False
            '
            usrCALC.Symbol = ""
            usrCALC.SymbolDisplayed = False
            '
            usrCALC.SetInputRESULT_TEXT("=")
            usrTagliValuta.Visible = False
            '
            Me.UsrVirtualModPagPanel.StopAnimation()
            Me.UsrVirtualModPagPanel.Visible = False
            Me.UsrMenuBeforePrint.Visible = False
            '
            usrCALC.ResetListProposedValues()
            usrCALC.ResetValue()
            usrCALC.SetValue(0)
            '
            Documento = Nothing
            ' Documento is set to Nothing before CreaDocumento(0) runs, so no reference to the
            ' deleted document remains on the form.
            Me.CreaDocumento(0)
            '
        End If
        '
        If oBorsellinoCOM IsNot Nothing Then oBorsellinoCOM.BoxIsReady = "TRUE"
        '
        If lModalitaChiosco Then
            '
            ResetTimerPausaAutomatica()
            '
            Me.btnMenuBACK.Enabled = False
            '
            While ((Me.usrTastieraBox.Tastiera IsNot Nothing) AndAlso (Me.usrTastieraBox.NodeParent.NodoPadre IsNot Nothing))
                ' Climbs NodoPadre until the current node has no parent; the loop tests only
                ' Tastiera, so NodeParent must be set whenever a keyboard is loaded.
                Me.usrTastieraBox.NodeParent = Me.usrTastieraBox.NodeParent.NodoPadre
            End While
            '
            Me.btnMenuBACK.Enabled = ((Me.usrTastieraBox.Tastiera IsNot Nothing) AndAlso (Me.usrTastieraBox.NodeParent.IdNodo <> Me.usrTastieraBox.Tastiera.Root.IdNodo))
            '
        End If

    End Sub

    ''' <summary>
    ''' Saves the calculator's current view type in nTypeViewCalculatorPushPop; it is one slot, not
    ''' a stack, so a second push overwrites the first value, and both reopen and cancel restore
    ''' whatever was saved last.
    ''' </summary>
    Private Sub PushTypeViewCalculator()
        '
        nTypeViewCalculatorPushPop = usrCALC.TypeCalcView
        '
    End Sub

    Private Sub PopTypeViewCalculator()
        '
        usrCALC.SetTypeCalcView(nTypeViewCalculatorPushPop)
        '
    End Sub

    ''' <summary>
    ''' Sizes PanelCALC to the calculator height plus the panel's vertical padding (calculator 300
    ''' with padding 4 and 4 gives 308), then stores the view type as an integer string under
    ''' EVBOX_CALC_SIZE for this station; a failing store is ignored and needs a ClientPC.
    ''' </summary>
    Private Sub CaptureUsrCalcSizeChanged(sender As Object, e As EventArgs)
        '
        PanelCALC.Height = PanelCALC.Padding.Vertical + usrCALC.Height
        '
        Try
            If ClientPC IsNot Nothing Then
                clsPostazioneProprietaVolatile.SetValore(Connection, ClientPC.ClientID, "EVBOX_CALC_SIZE", CInt(usrCALC.TypeCalcView).ToString)
            End If
        Catch ex As Exception
            '
        End Try
        '
    End Sub

    '---------------------------------------------------------------

    Private Property InsertingValorePagamento() As Boolean
        Get
            ' Backed by lInsertingValorePagamento; the setter also switches btnEMETTI between
            ' "stampa" while a payment value is entered and "emetti" otherwise, hiding
            ' btnEmiSubTotale in the first case and showing it in the second only when table or
            ' customer orders can be saved at the till.
            Return lInsertingValorePagamento
        End Get
        Set(value As Boolean)
            '
            lInsertingValorePagamento = value
            '
            If lInsertingValorePagamento Then
                '
                btnEMETTI.Text = "stampa"
                btnEmiSubTotale.Visible = False
                '
            Else
                '
                btnEMETTI.Text = "emetti"
                btnEmiSubTotale.Visible = (lCanSaveOrdiniClienteInCassa OrElse lCanSaveOrdiniTavoloInCassa)
                '
                If btnEmiSubTotale.Visible Then btnEmiSubTotale.BringToFront()
                ' Same front order as on reopen: btnEMETTI ends up on top.
                btnEMETTI.BringToFront()
                '
            End If
            '
        End Set
    End Property

    ''' <summary>
    ''' Leaving the calculator hides the proposed multiple on the receipt view.
    ''' </summary>
    Private Sub CaptureCalcLostFocus(sender As Object, e As EventArgs)
        '
        usrViewScontrino.SetProposedMultiploHIDE()
        '
    End Sub

    ''' <summary>
    ''' Routes a calculator key by mode, checked in this order: variable price input, payment value
    ''' input, a single selected row, a digit, then "*". In the two input modes only "=" (confirm,
    ''' CalcExitInputPrezzo(False)) and "EXIT" (cancel, CalcExitInputPrezzo(True)) act. Nothing
    ''' happens without a document.
    ''' </summary>
    Private Sub CaptureCalcKeyPressed(ByVal KeyButton As String, ByVal LockedDisplay As Boolean)
        '
        If Documento Is Nothing Then Exit Sub
        '
        If lInsertingPrezzoVariabile = True Then
            '
            usrViewScontrino.SetProposedMultiploHIDE()
            '
            If KeyButton = "=" Then
                CalcExitInputPrezzo(False)
            ElseIf KeyButton = "EXIT" Then
                CalcExitInputPrezzo(True)
            End If
        ElseIf InsertingValorePagamento = True Then
            '
            usrViewScontrino.SetProposedMultiploRESET()
            '
            If KeyButton = "=" Then
                CalcExitInputPrezzo(False)
            ElseIf KeyButton = "EXIT" Then
                CalcExitInputPrezzo(True)
            End If
            '
        ElseIf usrViewScontrino.IsSingleSelected = True Then
            '
            usrViewScontrino.SetProposedMultiploRESET()
            '
            Dim nQtaIncDec As Decimal = 1
            '
            Dim SelectedRowView As usrViewRigaScontrino = Nothing
            Dim oRigaSelected As clsRigaDocumento = Nothing
            Dim oArticolo As clsArticolo = Nothing
            Dim oListino As clsListino = Nothing
            '
            If usrViewScontrino.GetLastSelectedViewRigaScontrino IsNot Nothing Then SelectedRowView = usrViewScontrino.GetLastSelectedViewRigaScontrino
            '
            If SelectedRowView IsNot Nothing Then oRigaSelected = SelectedRowView.RigaScontrino
            '
            If oRigaSelected IsNot Nothing Then
                oArticolo = oRigaSelected.Articolo
                oListino = oRigaSelected.Listino
            End If
            '
            If oArticolo IsNot Nothing And oListino IsNot Nothing Then
                ' The step for "+" and "-" is the article's unit quantity for the row's price
                ' list, found by IdPrezzo, and stays 1 when the row has no article or price list;
                ' with a unit quantity of 6, "+" raises 4 to 10.
                nQtaIncDec = oArticolo.QtaUnitariaListino(oListino.IdPrezzo)
            End If
            '
            If KeyButton = "+" Then
                '
                If oRigaSelected.IdPromo = 0 Then
                    '
                    If Must_CheckGiacenza() Then
                        '
                        If Me.CheckGiacenza(oArticolo, nQtaIncDec, oRigaSelected) Then
                            ' When each receipt row holds one unit, "+" adds the article again
                            ' through ExecuteArticoloPressed instead of raising Qta, and the
                            ' display then shows the row selected after that call.
                            If lScontrinoUnaRigaUnaQuantita Then
                                '

                                ExecuteArticoloPressed(oArticolo, nQtaIncDec, 0, 0, 0, 0, 0, Nothing)

                                Me.WritePrinterDisplayRigaSelectedUpdate(usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino, False)
                                '
                                Exit Sub

                            Else
                                '
                                usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino.Qta += nQtaIncDec
                                Me.WritePrinterDisplayRigaSelectedUpdate(usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino, False)
                                '
                                Exit Sub
                            End If
                        End If
                        '
                    Else
                        ' Same two paths as above, without the stock check.
                        If lScontrinoUnaRigaUnaQuantita Then
                            '

                            ExecuteArticoloPressed(oArticolo, nQtaIncDec, 0, 0, 0, 0, 0, Nothing)

                            Me.WritePrinterDisplayRigaSelectedUpdate(usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino, False)
                            '
                            Exit Sub

                        Else
                            '
                            usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino.Qta += nQtaIncDec
                            Me.WritePrinterDisplayRigaSelectedUpdate(usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino, False)
                            '
                            Exit Sub
                        End If
                        '
                    End If
                    '
                Else
                    ' Rows belonging to a promotion (IdPromo not 0) cannot be changed by "+", "-"
                    ' or a typed quantity.
                    BoxMsgBox.Message("Riga con promozione non modificabile.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                End If
                '
            ElseIf KeyButton = "-" Then
                If oRigaSelected.IdPromo = 0 Then
                    ' "-" lowers Qta only while it stays above zero: Qta 3 with step 1 gives 2,
                    ' while Qta 1 with step 1 takes the removal branch below, so a row is never
                    ' left in the document at quantity zero.
                    If usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino.Qta > nQtaIncDec Then
                        '
                        usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino.Qta -= nQtaIncDec
                        Me.WritePrinterDisplayRigaSelectedUpdate(usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino, False)
                        '
                        If Must_CheckGiacenza() Then
                            ' A negative quantity is passed to CheckGiacenza to give the step back
                            ' to stock.
                            Me.CheckGiacenza(usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino.Articolo, -nQtaIncDec, oRigaSelected)
                        End If
                        '
                        Exit Sub
                        '
                    ElseIf oRigaSelected IsNot Nothing Then
                        '
                        If Must_CheckGiacenza() Then
                            ' Stock gets the row's full quantity back before Qta is set to zero,
                            ' then the display shows the zeroed row and the row is removed.
                            Me.CheckGiacenza(oRigaSelected.Articolo, -oRigaSelected.Qta, oRigaSelected)
                        End If
                        '
                        oRigaSelected.Qta = 0.0
                        '
                        Me.WritePrinterDisplayRigaSelectedUpdate(oRigaSelected, False)
                        '
                        Documento.RemoveRiga(oRigaSelected, True)
                        '
                        Me.usrCALC.ResetValue()
                        Exit Sub
                        '
                    End If
                Else
                    BoxMsgBox.Message("Riga con promozione non modificabile.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                End If
                '
            ElseIf KeyButton = "CANC" Then
                ' CANC on a normal row removes it, then returns its quantity to stock only when
                ' the quantity is positive.
                If oRigaSelected.IdPromo = 0 Then
                    '
                    Documento.RemoveRiga(oRigaSelected, True)
                    If Must_CheckGiacenza() AndAlso oRigaSelected.Qta > 0 Then
                        Me.CheckGiacenza(oRigaSelected.Articolo, -oRigaSelected.Qta, oRigaSelected)
                    End If
                    '
                    Me.usrCALC.ResetValue()
                    Exit Sub
                    '
                Else
                    '
                    If BoxMsgBox.Message("Eliminando questa riga tutte le righe della promozione verranno eliminate. Procedere ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                        ' IdPromo and ContatorePromo are read first; after confirmation every
                        ' other row with both the same promotion id and counter is removed too,
                        ' each returning its quantity to stock.
                        Dim nIdPromoSelected As Long = oRigaSelected.IdPromo
                        Dim nIdContatoreSelected As Long = oRigaSelected.ContatorePromo
                        If Must_CheckGiacenza() Then
                            Me.CheckGiacenza(oRigaSelected.Articolo, -oRigaSelected.Qta, oRigaSelected)
                        End If
                        Documento.RemoveRiga(oRigaSelected, True)
                        ' Matching rows are collected into a separate list and removed in a second
                        ' loop, so Documento.Righe is not changed while For Each walks it.
                        Dim vRigheDaEliminare As List(Of clsRigaDocumento) = New List(Of clsRigaDocumento)
                        For Each oRigaTMP As clsRigaDocumento In Documento.Righe
                            If oRigaTMP.IdPromo = nIdPromoSelected AndAlso oRigaTMP.ContatorePromo = nIdContatoreSelected Then
                                vRigheDaEliminare.Add(oRigaTMP)
                            End If
                        Next
                        For Each oRigaDel As clsRigaDocumento In vRigheDaEliminare
                            Documento.RemoveRiga(oRigaDel, True)
                            If Must_CheckGiacenza() Then
                                Me.CheckGiacenza(oRigaDel.Articolo, -oRigaDel.Qta, oRigaDel)
                            End If
                        Next
                    End If
                    '
                End If

            End If
            '
        ElseIf IsNumeric(KeyButton) Then
            '
            Try
                ' A digit shows the calculator's current value as the proposed multiple on the
                ' receipt view; errors here are ignored.
                Me.usrViewScontrino.SetProposedMultiploVISIBLE(usrCALC.CalcValue)
            Catch ex As Exception

            End Try
            '
        ElseIf KeyButton = "*" Then
            '
            If usrViewScontrino.GetProposedMultiploQTA = 0 Then
                ' With no proposed quantity yet, "*" first takes it from the calculator value and
                ' then shows it; otherwise the existing proposal is just shown.
                Me.usrViewScontrino.SetProposedMultiploVISIBLE(usrCALC.CalcValue)
                Me.usrViewScontrino.SetProposedMultiploVISIBLE()
            Else
                Me.usrViewScontrino.SetProposedMultiploVISIBLE()
            End If
            '
        End If
        '
    End Sub

    ''' <summary>
    ''' Applies the value typed in the calculator as the new quantity of the single selected row.
    ''' The update is refused for promotion rows, when the stock check fails, and when each receipt
    ''' row holds one unit; otherwise the decimal check decides whether Qta is set, and a
    ''' cent-rounding discount may follow. Nothing happens when the display is locked or there is no
    ''' document; the display is refreshed even when the update was refused.
    ''' </summary>
    Private Sub CaptureRowUpdatedToDisplay(oItem As clsSingleKeyPressed)
        '
        If usrCALC.LockedNumberWriteToDisplay Then
            '
        ElseIf Documento IsNot Nothing Then
            '
            If usrViewScontrino.IsSingleSelected = True Then
                '
                Dim lAllowedUpdate As Boolean = True
                '
                lAllowedUpdate = (usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino.IdPromo = 0)
                If lAllowedUpdate = False Then
                    BoxMsgBox.Message("Riga con promozione non modificabile.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                End If
                '
                If lAllowedUpdate AndAlso Me.Must_CheckGiacenza Then

                    ' Only the difference is checked against stock: Qta 2 with 5 typed checks +3,
                    ' with 1 typed checks -1.
                    Dim nQtaRigaScontrino As Decimal = usrCALC.CalcValue - usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino.Qta

                    lAllowedUpdate = Me.CheckGiacenza(usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino.Articolo, nQtaRigaScontrino, usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino)
                    '
                End If
                '
                If lAllowedUpdate AndAlso lScontrinoUnaRigaUnaQuantita Then lAllowedUpdate = False
                '
                If lAllowedUpdate Then
                    '
                    If Must_CheckGiacenza() Then
                        '
                        Try
                            ' Articles with a real stock type, an outgoing causal whose
                            ' Scarico.Tipo is not "N", not sold by weight and with zero decimals
                            ' take the value directly; any other article goes through
                            ' TestQtaDecimaliPerArticolo.
                            Dim oArticoloTmp As clsArticolo = usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino.Articolo
                            '
                            If oArticoloTmp.TipoGiacenza IsNot Nothing _
                            AndAlso oArticoloTmp.TipoGiacenza.IdTipoGiacenza = clsDocumento.eTipoGiacenza.GiacenzaReale _
                            AndAlso oArticoloTmp.TipoCausaleUsc IsNot Nothing AndAlso oArticoloTmp.TipoCausaleUsc.Scarico IsNot Nothing _
                            AndAlso oArticoloTmp.TipoCausaleUsc.Scarico.Tipo <> "N" _
                            AndAlso oArticoloTmp.FlagBilancia = False _
                            AndAlso oArticoloTmp.Decimali = 0 Then
                                '
                                usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino.Qta = usrCALC.CalcValue
                                '
                            Else
                                ' Starts True, so the value is still assigned when the row has no
                                ' article or the test throws.
                                Dim lOkAssignLoStesso As Boolean = True
                                Try
                                    Dim oRigaDocTMp As clsRigaDocumento = usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino
                                    If oRigaDocTMp.Articolo IsNot Nothing Then
                                        lOkAssignLoStesso = TestQtaDecimaliPerArticolo(oRigaDocTMp.Articolo, usrCALC.CalcValue)
                                    End If
                                Catch ex As Exception
                                End Try
                                '
                                If lOkAssignLoStesso Then usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino.Qta = usrCALC.CalcValue
                                '
                            End If
                        Catch ex As Exception
                            '
                        End Try
                    Else
                        ' Same decimal check when stock is not checked; the flag starts True for
                        ' the same reason.
                        Dim lOkAssignLoStesso As Boolean = True
                        Try
                            Dim oRigaDocTMp As clsRigaDocumento = usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino
                            If oRigaDocTMp.Articolo IsNot Nothing Then
                                lOkAssignLoStesso = TestQtaDecimaliPerArticolo(oRigaDocTMp.Articolo, usrCALC.CalcValue)
                            End If
                        Catch ex As Exception
                        End Try
                        '
                        If lOkAssignLoStesso Then usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino.Qta = usrCALC.CalcValue
                        '
                    End If
                    '
                    Try
                        '
                        If usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino.Qta > 0 AndAlso usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino.Articolo IsNot Nothing Then
                            '
                            If usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino.Articolo.ArrotondamentoCent = 1 Then
                                '
                                Dim nScontoDaApplicare As Decimal = GetScontoArrotondamentoCentesimi(usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino.Importo)
                                ' For articles with ArrotondamentoCent = 1 and Qta > 0, ValSconto
                                ' gets the discount computed from the row's Importo when positive
                                ' and is reset to 0 otherwise, so an earlier rounding discount
                                ' does not stay after the quantity changes.
                                If nScontoDaApplicare > 0 Then
                                    '
                                    usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino.ValSconto = nScontoDaApplicare
                                    '
                                Else
                                    '
                                    usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino.ValSconto = 0.0
                                    '
                                End If
                                '
                            End If
                            '
                        End If
                        '
                    Catch ex As Exception
                        '
                    End Try
                    '
                End If
                '
                Me.WritePrinterDisplayRigaSelectedUpdate(usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino, False)
                '
            End If
            '
        End If
        '
    End Sub

    ''' <summary>
    ''' Decides whether nQta fits the article's Decimali: with Decimali 0 only whole numbers pass,
    ''' otherwise the fraction's digits are counted and must not exceed Decimali. For 1.25 the
    ''' fraction 0.25 becomes 2.5 and then 25, two digits, so it passes with Decimali 2 and fails
    ''' with 1. Any exception returns True.
    ''' </summary>
    Private Function TestQtaDecimaliPerArticolo(ByVal oArticolo As clsArticolo, nQta As Decimal) As Boolean
        '
        Dim bRet As Boolean = True
        '
        Try
            '
            Dim Qta_NumerICT As Decimal = Math.Truncate(nQta)
            ' Math.Truncate cuts toward zero, so for -1.5 the fraction is -0.5 and counts as one
            ' digit like 1.5.
            Dim Qta_DecimalICT As Decimal = nQta - Qta_NumerICT
            '
            If oArticolo.Decimali = 0 Then
                '
                bRet = (Qta_DecimalICT = 0)
                '
            Else
                '
                Dim Qta_Dec As String = Qta_DecimalICT.ToString.Trim
                Dim nCifreDecimali As Integer = 0

                ' Decimal holds a finite number of decimal places, so multiplying the fraction by
                ' 10 reaches a whole value after at most that many passes and the loop ends; a
                ' fraction of 0 gives zero digits.
                While Math.Truncate(Qta_DecimalICT) <> Qta_DecimalICT
                    '
                    Qta_DecimalICT *= 10
                    nCifreDecimali += 1
                    '
                End While
                '
                bRet = (nCifreDecimali <= oArticolo.Decimali)
                '
            End If

        Catch ex As Exception
            '
        End Try
        '
        Return bRet
        '
    End Function

End Class
End Namespace
