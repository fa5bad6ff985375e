' Runs the receipt/invoice payment flow and the removal or un-billing of order lines for this
' form. PagaDocumento fills and places the UsrModPag popup. The chosen method reaches
' CaptureModPagSelected either through the ModPagSelected event wired by InitHandlerModPag or by a
' direct call. CaptureModPagSelected books the amount and then either issues the document with
' Emissione or calls PagaDocumento again for the rest. The two routines share the form state
' nTotaleDaSaldare, nTotalePagato, oListaPagamenti, oListaTickets, ListaCoupon and
' lEmettiContoScalare. EliminaMerce and ArchiviaMerce both go through the operator check in
' CheckArchiviaElimina, and each ends with RefreshTotali.
Imports System.Deployment.Application
Imports ClassiArticolo.ClassiArticoli
Imports ClassiInterfaccia
Imports ClassiAnagrafica
Imports Printers
Imports ClassiArticolo
Imports EvIncassoCassa
Imports ClassiGestionePosti
Imports EvDigitalSign
Imports EvPrinDoc

Namespace EvBox
Partial Public Class frmRicevutaFattura
    Inherits frmBase

    Private Sub btnFunctionORDINE_Click(sender As Object, e As EventArgs) Handles btnFunctionORDINE.Click
        ' The function panel opens just under the top orders strip, left-aligned with the button
        ' that opened it.
        Dim oPosition As New Point(Me.btnFunctionORDINE.Location.X, pnlTopOrdini.Bottom)
        pnlFunzORDINE.Location = oPosition
        pnlFunzORDINE.Visible = True
        pnlFunzORDINE.BringToFront()

        ' Both top strips stay disabled while the panel is open. Only btnChiudiFunzORDINE_Click
        ' turns them back on.
        pnlTopOrdini.Enabled = False
        pnlTopRicevuta.Enabled = False
    End Sub

    Private Sub btnChiudiFunzORDINE_Click(sender As Object, e As EventArgs) Handles btnChiudiFunzORDINE.Click
        pnlFunzORDINE.Visible = False
        pnlTopOrdini.Enabled = True
        pnlTopRicevuta.Enabled = True
    End Sub

    Private Sub btnEMETTI_Click(sender As Object, e As EventArgs) Handles btnEMETTI.Click

        ' Starts a new payment session by clearing the selected method, the amount paid and the
        ' three lists that CaptureModPagSelected fills during the session.
        Me.ModPagSelected = Nothing
            Me.nTotalePagato = 0
            Me.oListaPagamenti = New SortedList
            Me.oListaTickets = New SortedList
            Me.ListaCoupon = New SortedList


            ' With this flag False, PagaDocumento shows the method chooser instead of going
            ' straight to per-person issuing.
            lEmettiContoScalare = False
            PagaDocumento()

    End Sub

    Private Sub InitHandlerModPag()
        ' CaptureModPagSelected receives a popup selection only after this handler is attached.
        ' RemoveHandlerModPag must pass the same delegate target to detach it.
        AddHandler UsrModPag.ModPagSelected, AddressOf CaptureModPagSelected
    End Sub
    Private Sub RemoveHandlerModPag()
        RemoveHandler UsrModPag.ModPagSelected, AddressOf CaptureModPagSelected
    End Sub

    ''' <summary>
    ''' Prepares and shows the payment method popup for the current document type. It then shows the
    ''' method list, picks the single enabled method, or routes to per-person issuing, depending on
    ''' the state. It is called once per payment step, and CaptureModPagSelected calls it again
    ''' while a balance remains. It always returns True.
    ''' </summary>
    Private Function PagaDocumento() As Boolean
        Me.ModPagSelected = Nothing

        ' The focused document-type button picks which document's payment condition fills the
        ' popup. If Scontrino, Preconto and Ricevuta are all unfocused, the immediate invoice
        ' condition is used.
        If Me.btnSCONTRINO.FocusedButton Then
            Me.UsrModPag.SetCondPag(New clsTipoDocumento(clsDocumento.DefTipiDocumento.DocumentoScontrinoNORMALE, Me.Connection).CondPag, Me.Connection, Me.oListModPagClientPc)
        ElseIf Me.btnPRECONTO.FocusedButton Then
            Me.UsrModPag.SetCondPag(New clsTipoDocumento(clsDocumento.DefTipiDocumento.DocumentoPRE_CONTO, Me.Connection).CondPag, Me.Connection, Me.oListModPagClientPc)
        ElseIf Me.btnRICEVUTA.FocusedButton Then
            Me.UsrModPag.SetCondPag(New clsTipoDocumento(clsDocumento.DefTipiDocumento.DocumentoRICEVUTA_FISCALE, Me.Connection).CondPag, Me.Connection, Me.oListModPagClientPc)
        Else
            Me.UsrModPag.SetCondPag(New clsTipoDocumento(clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA, Me.Connection).CondPag, Me.Connection, Me.oListModPagClientPc)
        End If

        ' The sales, customer and receipt panels stay disabled until CaptureModPagSelected
        ' re-enables them when the operation closes.
        Me.pnlVendite.Enabled = False
        Me.pnlAnagrafica.Enabled = False
        Me.pnlRicevuta.Enabled = False

        Me.UsrModPag.SetModPagHeight(Me.pnlItemRicevutaMAIN.Height)

        ' The popup is as wide as the issue button, but never narrower than 290 pixels.
        If Me.btnEMETTI.Width > 290 Then
            Me.UsrModPag.SetModPagWidth(Me.btnEMETTI.Width)
        Else
            Me.UsrModPag.SetModPagWidth(290)
        End If

        ' Anchors the popup at the bottom centre of btnEMETTI, converting through screen
        ' coordinates because the button sits in a child container. Example: a button at X=100 and
        ' 300 wide gives an anchor at X=250, and a 300-wide popup then starts at 250-150=100.
        Dim oPosition As Point = Me.PointToClient(Me.btnEMETTI.Parent.PointToScreen(New Point(Me.btnEMETTI.Location.X + (Me.btnEMETTI.Width / 2), Me.btnEMETTI.Bottom)))
        oPosition.X = oPosition.X - (UsrModPag.Width / 2)
        Me.UsrModPag.Left = oPosition.X
        Me.UsrModPag.Top = oPosition.Y

        Me.UsrModPag.Visible = True
        Me.UsrModPag.BringToFront()
        ' Lets the popup paint before any automatic selection below runs its dialogs.
        My.Application.DoEvents()


        ' In split-bill issuing no method is chosen. CaptureModPagSelected is called with Nothing
        ' and takes its per-person branch.
        If lEmettiContoScalare Then
            CaptureModPagSelected(Nothing)

        ElseIf Me.UsrModPag.CountModPagEnabled > IIf(Me.UsrModPag.CanCloseModPag, 2, 1) Then
            Dim lCashEnabled As Boolean = True
            Dim lACreditoEnabled As Boolean = True
            Try
                ' Methods already used in this session limit what the list may offer. After an
                ' on-credit payment, on-credit is disabled. After a meal ticket, cash is disabled.
                ' Errors while scanning leave both options enabled.
                If Not Me.oListaPagamenti Is Nothing Then
                    For Each oItem As DictionaryEntry In Me.oListaPagamenti
                        Dim oPag As clsSinglePagItem = oItem.Value
                        If Not oPag.ModPag Is Nothing Then
                            If oPag.ModPag.IsACredito Then
                                lACreditoEnabled = False
                            ElseIf oPag.ModPag.IsTicketRestaurant Then
                                lCashEnabled = False
                            End If
                        End If
                    Next
                End If
            Catch ex As Exception

            End Try

            UsrModPag.ShowModPag(lCashEnabled, lACreditoEnabled, 0)

        ElseIf UsrModPag.GetSingleModPagEnabled Is Nothing = False Then
            ' With exactly one usable method, it is applied at once with no user choice.
            CaptureModPagSelected(Me.UsrModPag.GetSingleModPagEnabled)

        End If


        Return True


    End Function
    ''' <summary>
    ''' Handles one chosen payment method. It asks for the amount as that method needs, subtracts it
    ''' from nTotaleDaSaldare, adds it to nTotalePagato and records it. When the balance reaches
    ''' zero it calls Emissione; otherwise it reopens the chooser through PagaDocumento. Nothing
    ''' means cancel, unless split-bill issuing is active.
    ''' </summary>
    Private Sub CaptureModPagSelected(ByVal ModPag As clsModPag)

        Dim lClosedOperation As Boolean = False
        Dim nValoreSelezionato As Decimal = 0
        Dim lPagatoElaborato As Boolean = False

        ' The on-credit customer is reset on every step. Only the ticket and on-credit branches
        ' set it again.
        Me.nIdAnagraficaACredito = 0
        Try

            Me.UsrModPag.Visible = False
            Me.ModPagSelected = ModPag


            ' Split-bill mode goes to EmissionePerPersona and always closes the operation,
            ' whatever that call returns.
            If Me.lEmettiContoScalare Then
                lClosedOperation = True
                If EmissionePerPersona() Then
                End If

            ElseIf Not Me.ModPagSelected Is Nothing Then

                Dim lAcquisito As Boolean = False
                Dim oCoupon As clsCouponDocumento = Nothing

                ' Cash opens the calculator prefilled with the remaining balance. Overpaying is
                ' allowed: with 30.00 due and 50.00 entered, the balance is clamped to 0 while
                ' nTotalePagato and the recorded item both get 50.00.
                If Me.ModPagSelected.IsCash Then
                    Dim oCalculator As New frmCalculator(Nothing, Nothing, 0D)
                    oCalculator.TipoValore = frmCalculator.DefTipoValoreCalc.Currency
                    oCalculator.Symbol = clsValuta.GetValutaDefault(oConnection).Simbolo
                    oCalculator.FirstNumberClickResetValue = True
                    If Me.ModPagSelected.IsCash Then oCalculator.Number = Me.nTotaleDaSaldare
                    lAcquisito = oCalculator.ShowDialog = Windows.Forms.DialogResult.OK
                    If lAcquisito Then
                        nValoreSelezionato = oCalculator.Number
                        Me.nTotaleDaSaldare = Math.Max(Me.nTotaleDaSaldare - nValoreSelezionato, 0)
                        Me.nTotalePagato += nValoreSelezionato
                    End If
                    oCalculator.Close()
                    oCalculator.Dispose()
                ElseIf Me.ModPagSelected.IsTicketRestaurant Then
                    ' Saved so that the balance can be restored if the billing customer dialog
                    ' below is cancelled.
                    Dim nSaldoPrecedente As Decimal = Me.nTotaleDaSaldare

                    ' When meal ticket is the only enabled method, the whole remaining balance is
                    ' taken with no calculator.
                    If Me.UsrModPag.GetSingleModPagEnabled Is Nothing = False Then
                        nValoreSelezionato = Me.nTotaleDaSaldare
                        Me.nTotaleDaSaldare = Math.Max(Me.nTotaleDaSaldare - nValoreSelezionato, 0)
                        Me.nTotalePagato += nValoreSelezionato
                        lAcquisito = True
                    Else
                        Dim oCalculator As New frmCalculator(Nothing, Nothing, 0D)
                        oCalculator.TipoValore = frmCalculator.DefTipoValoreCalc.Currency
                        oCalculator.FirstNumberClickResetValue = True
                        If Me.ModPagSelected.IsCash Then oCalculator.Number = Me.nTotaleDaSaldare
                        ' Repeats until the user cancels, enters a value within the balance, or
                        ' confirms an over-balance ticket. Answering No reopens the calculator.
                        Do
                            lAcquisito = oCalculator.ShowDialog = Windows.Forms.DialogResult.OK
                            If lAcquisito AndAlso oCalculator.Number > Me.nTotaleDaSaldare Then
                                If BoxMsgBox.Message("Attenzione !!! Valore del ticket di " & oCalculator.Number.ToString("#,##0.00") _
                                                    & " " & clsValuta.GetValutaDefault(Me.oConnection).Simbolo() _
                                                    & vbCrLf & "è superiore al saldo di " & Me.nTotaleDaSaldare.ToString("#,##0.00") _
                                                    & " " & clsValuta.GetValutaDefault(Me.oConnection).Simbolo() _
                                                    & "." & vbCrLf & "Proseguire comunque ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then

                                    Exit Do
                                End If
                            Else
                                Exit Do
                            End If
                        Loop

                        If lAcquisito Then
                            nValoreSelezionato = oCalculator.Number
                            Me.nTotaleDaSaldare = Math.Max(Me.nTotaleDaSaldare - nValoreSelezionato, 0)
                            Me.nTotalePagato += nValoreSelezionato
                        End If
                        oCalculator.Close()
                        oCalculator.Dispose()
                    End If

                    ' A meal ticket must be tied to a billing customer. Cancelling that dialog
                    ' undoes both totals and drops the payment.
                    If lAcquisito Then
                        Dim oIdAnagraficaToCheck As Object = 0
                        Dim oFattura As New frmAnagraficaFatturazione(Me.Connection, Me.nIdAnagraficaDefault, Nothing)

                        If oFattura.ShowDialog = Windows.Forms.DialogResult.OK Then
                            oIdAnagraficaToCheck = oFattura.IdAnagrafica
                            lAcquisito = True
                        Else
                            lAcquisito = False
                            Me.nTotaleDaSaldare = nSaldoPrecedente
                            Me.nTotalePagato -= nValoreSelezionato
                        End If
                        oFattura.Close()
                        oFattura.Dispose()

                        If lAcquisito Then
                            Me.nIdAnagraficaACredito = CLng(oIdAnagraficaToCheck)
                            ' Besides the normal payment item added later, each ticket is also
                            ' kept in oListaTickets with its amount and customer. Keys are
                            ' sequential counts starting at 0.
                            Dim oNewTicket As New clsSinglePagItem(Me.ModPagSelected, nValoreSelezionato, CLng(oIdAnagraficaToCheck))
                            Me.oListaTickets.Add(Me.oListaTickets.Count, oNewTicket)
                        End If
                    End If
                Else
                    ' A coupon counts only if the coupon dialog returns OK and supplies a coupon
                    ' document. Its Importo is applied even if it exceeds the balance, since the
                    ' balance is clamped at 0.
                    If Me.ModPagSelected.IsCoupon Then

                        Dim oFrmCoupon As New frmNumCoupon(Me.oConnection, Me.oClientPc, Nothing)
                        lAcquisito = oFrmCoupon.ShowDialog = Windows.Forms.DialogResult.OK
                        If lAcquisito Then
                            oCoupon = oFrmCoupon.DocCoupon
                            lAcquisito = oCoupon Is Nothing = False
                        End If
                        If lAcquisito Then


                            nValoreSelezionato = oCoupon.Importo
                            Me.nTotaleDaSaldare = Math.Max(Me.nTotaleDaSaldare - nValoreSelezionato, 0)
                            Me.nTotalePagato += nValoreSelezionato
                        End If
                        oFrmCoupon.Close()
                        oFrmCoupon.Dispose()

                    Else
                        ' On-credit always takes the whole remaining balance. Receipt, till-slip
                        ' and pre-bill documents have no preselected customer, so the customer
                        ' dialog is shown. For an invoice the focused customer button supplies the
                        ' id, and the dialog appears only if none is focused.
                        If Me.ModPagSelected.IsACredito Then
                            lAcquisito = False
                            Try
                                Dim oIdAnagraficaToCheck As Object = 0
                                If Me.btnRICEVUTA.FocusedButton Or Me.btnSCONTRINO.FocusedButton Or Me.btnPRECONTO.FocusedButton Then
                                    oIdAnagraficaToCheck = 0
                                Else
                                    For Each oBtnAna As clsBtnRicevutaFattura In Me.pnlItemAnagrafica.Controls
                                        If oBtnAna.FocusedButton Then
                                            oIdAnagraficaToCheck = oBtnAna.IdAnagrafica
                                            Exit For
                                        End If
                                    Next
                                End If
                                If oIdAnagraficaToCheck = 0 Then
                                    Dim oFattura As New frmAnagraficaFatturazione(Me.Connection, Me.nIdAnagraficaDefault, Nothing)
                                    If oFattura.ShowDialog = Windows.Forms.DialogResult.OK Then
                                        oIdAnagraficaToCheck = oFattura.IdAnagrafica
                                        lAcquisito = True
                                        nValoreSelezionato = Me.nTotaleDaSaldare
                                        Me.nTotaleDaSaldare = Math.Max(Me.nTotaleDaSaldare - nValoreSelezionato, 0)
                                        Me.nTotalePagato += nValoreSelezionato
                                    End If
                                    oFattura.Close()
                                    oFattura.Dispose()
                                Else
                                    lAcquisito = True
                                    nValoreSelezionato = Me.nTotaleDaSaldare
                                    Me.nTotaleDaSaldare = Math.Max(Me.nTotaleDaSaldare - nValoreSelezionato, 0)
                                    Me.nTotalePagato += nValoreSelezionato
                                End If
                                If lAcquisito Then
                                    Me.nIdAnagraficaACredito = CLng(oIdAnagraficaToCheck)
                                End If
                            Catch ex As Exception
                            End Try
                        Else
                            ' Every other method settles the full remaining balance with no
                            ' prompt.
                            nValoreSelezionato = Me.nTotaleDaSaldare
                            Me.nTotaleDaSaldare = Math.Max(Me.nTotaleDaSaldare - nValoreSelezionato, 0)
                            Me.nTotalePagato += nValoreSelezionato
                            lAcquisito = True
                        End If
                    End If
                End If

                If lAcquisito Then

                    ' Payments are keyed by the current count, so they stay in entry order 0, 1, 2
                    ' and so on. The coupon below is stored once per IdCoupon even if it is used
                    ' again.
                    Dim oNewPag As New clsSinglePagItem(Me.ModPagSelected, nValoreSelezionato)
                    Me.oListaPagamenti.Add(Me.oListaPagamenti.Count, oNewPag)

                    If oNewPag.ModPag.IsCoupon Then
                        If ListaCoupon.ContainsKey(oCoupon.IdCoupon) = False Then ListaCoupon.Add(oCoupon.IdCoupon, oCoupon)
                    End If

                    ' A fully paid balance triggers issuing. A partial one reopens the chooser and
                    ' leaves lClosedOperation False, so the panels stay disabled until the
                    ' sequence ends.
                    If Me.nTotaleDaSaldare <= 0 Then
                        lClosedOperation = True
                        If Me.Emissione() Then
                            lPagatoElaborato = True
                        End If

                    Else
                        Me.PagaDocumento()
                    End If
                Else
                    'Forzo l'esci
                    lClosedOperation = True
                End If

            Else
                lClosedOperation = True

            End If

        Catch errExc As Exception
            lClosedOperation = True

        End Try


        ' The panels come back only when the operation closed: after issuing, cancelling,
        ' split-bill issuing, or an error. They stay off while more payments are awaited.
        pnlVendite.Enabled = lClosedOperation
            pnlAnagrafica.Enabled = lClosedOperation
            pnlRicevuta.Enabled = lClosedOperation


        If lClosedOperation Then
            ' After a successful issue the document-type focus is reset to the first enabled of
            ' Scontrino, Ricevuta or Anagrafica. If none is enabled, nothing stays focused.
            If lPagatoElaborato Then

                btnSCONTRINO.FocusedButton = False
                btnPRECONTO.FocusedButton = False
                btnRICEVUTA.FocusedButton = False
                btnAnagrafica.FocusedButton = False
                For Each oBtnAna As clsBtnRicevutaFattura In Me.pnlItemAnagrafica.Controls
                    oBtnAna.FocusedButton = False
                Next
                If btnSCONTRINO.Enabled Then
                    btnSCONTRINO.FocusedButton = True
                Else
                    btnSCONTRINO.FocusedButton = False
                    btnPRECONTO.FocusedButton = False
                    If btnRICEVUTA.Enabled Then
                        btnRICEVUTA.FocusedButton = True
                    Else
                        btnRICEVUTA.FocusedButton = False
                        If btnAnagrafica.Enabled Then
                            btnAnagrafica.FocusedButton = True
                        Else
                            btnAnagrafica.FocusedButton = False
                        End If
                    End If
                End If

            End If
        End If

    End Sub


    Private Function EliminaMerceORDINE() As Boolean
        Return EliminaMerce(Me.pnlItemVendite)
    End Function
    Private Function EliminaMerceRICEVUTA() As Boolean
        Return EliminaMerce(Me.pnlItemRicevuta)
    End Function
    ''' <summary>
    ''' Deletes every document line shown in the given panel, sub-lines included, after operator
    ''' authorisation. Deleted lines are collected in RigheOrdiniEliminate and their amounts are
    ''' added to nTotaleElaborato. The panel is cleared only if the final result is True. The totals
    ''' are refreshed whenever authorisation succeeded.
    ''' </summary>
    Private Function EliminaMerce(ByVal PanelRighe As Panel) As Boolean
        Dim lRet As Boolean = CheckArchiviaElimina()
        If lRet Then
            For Each oItemPanel As usrRigaOrdineDaFatturare In PanelRighe.Controls
                For Each oItem As clsRigaPrincipaleDaFatturare In oItemPanel.RigaAccorpata.RigheDocumento
                    ' A line is recorded and counted only after EliminaRiga succeeds for it. The
                    ' result is kept in lRet, which the next line overwrites.
                    lRet = oItem.Riga.EliminaRiga
                    If lRet Then

                        Dim lTrovato As Boolean = False
                        ' A line whose key is already in RigheOrdiniEliminate has its quantity added
                        ' there instead of being listed again.
                        For Each oTolto As clsRigaDocumento In Me.RigheOrdiniEliminate
                            If oTolto.KeyRiga = oItem.Riga.KeyRiga Then
                                oTolto.Qta += oItem.Riga.Qta
                                lTrovato = True
                                Exit For
                            End If
                        Next

                        If lTrovato = False Then RigheOrdiniEliminate.Add(oItem.Riga, oItem.Riga.KeyRiga)

                        nTotaleElaborato += oItem.Importo
                        ' Sub-lines are added by key without the quantity merge used for main
                        ' lines. The first failed sub-line stops the loop over its siblings.
                        For Each oItemSub As clsRigaPrincipaleDaFatturare In oItem.SubRighe
                            lRet = oItemSub.Riga.EliminaRiga
                            If lRet = False Then Exit For

                            RigheOrdiniEliminate.Add(oItemSub.Riga, oItemSub.Riga.KeyRiga)
                            nTotaleElaborato += oItemSub.Importo
                        Next
                    End If
                Next
            Next
            If lRet Then
                'Svuoto il panel delle righe 
                PanelRighe.Controls.Clear()
            End If
            RefreshTotali()
        End If
        Return lRet
    End Function

    Private Function ArchiviaMerceORDINE() As Boolean
        Return ArchiviaMerce(Me.pnlItemVendite)
    End Function
    Private Function ArchiviaMerceRICEVUTA() As Boolean
        Return ArchiviaMerce(Me.pnlItemRicevuta)
    End Function
    ''' <summary>
    ''' Decides whether the current operator may remove or un-bill goods. When the client property
    ''' SCONTO_PER_OPERATORE is not ABILITATO (its default is DISABILITATO), it returns True at
    ''' once. Otherwise the logged-in operator, or one who logs in on request, needs a
    ''' SCONTO_CASSA_BAR row in v_operazioni_operatori.
    ''' </summary>
    Private Function CheckArchiviaElimina() As Boolean
        Dim lRet As Boolean = True

        Try
            Dim lAbilitato As Boolean = oClientPc.GetProprieta("SCONTO_PER_OPERATORE", "DISABILITATO") = "ABILITATO"

            Dim lChiediIdentificazione As Boolean = False

            If lAbilitato Then
                lRet = False
                If oOperatore Is Nothing Then
                    lChiediIdentificazione = True
                Else
                    Try
                        Dim odtRS As Priradex.Data.IRecordSet

                        Dim sSQL As String = ""
                        sSQL = "select * from v_operazioni_operatori@dblink_cinema"
                        sSQL += " where idoperazione = 'SCONTO_CASSA_BAR'"
                        sSQL += " and idoperatore = " & Me.oOperatore.IdOperatore.ToString
                        odtRS = Me.oConnection.ExecuteQuery(sSQL)
                        ' An empty result, or a query error, means the logged-in operator lacks
                        ' the permission. The code then falls through to asking for another
                        ' operator's login.
                        lChiediIdentificazione = odtRS.EOF
                        odtRS.Close()

                        If lChiediIdentificazione = False Then lRet = True
                    Catch ex As Exception
                        lChiediIdentificazione = True
                    End Try
                End If

                If lChiediIdentificazione Then
                    lRet = False
                    ' The identified operator is used only for this check. It does not replace
                    ' oOperatore. A cancelled login leaves the result False.
                    Dim oFrm As New frmLoginUser(Me.oConnection, Me.oClientPc, 0, "")
                    If oFrm.ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim nIdOp As Long = oFrm.Operatore.IdOperatore
                        Try
                            Dim odtRS As Priradex.Data.IRecordSet

                            Dim sSQL As String = ""
                            sSQL = "select * from v_operazioni_operatori@dblink_cinema"
                            sSQL += " where idoperazione = 'SCONTO_CASSA_BAR'"
                            sSQL += " and idoperatore = " & nIdOp.ToString
                            odtRS = Me.oConnection.ExecuteQuery(sSQL)
                            lRet = Not odtRS.EOF
                            odtRS.Close()
                        Catch ex As Exception
                            lRet = False
                        End Try
                    End If
                End If
            End If
        Catch ex As Exception

        End Try

        Return lRet
    End Function


    ''' <summary>
    ''' Returns the given panel's lines to the orders as not invoiced, after the same authorisation
    ''' used for deletion. Each line and sub-line goes into RigheOrdiniTolte and its state is set to
    ''' NonFatturato. Its amount is added to nTotaleElaborato only when that update succeeds.
    ''' </summary>
    Private Function ArchiviaMerce(ByVal PanelRighe As Panel) As Boolean
        'Richiediamo l'operatore che deve effettuare sconti e/o annullamenti 

        Dim lRet As Boolean = CheckArchiviaElimina()
        If lRet Then
            Try
                For Each oItemPanel As usrRigaOrdineDaFatturare In PanelRighe.Controls
                    For Each oItem As clsRigaPrincipaleDaFatturare In oItemPanel.RigaAccorpata.RigheDocumento

                        Dim lTrovato As Boolean = False
                        ' Lines with a key already present in RigheOrdiniTolte add their quantity
                        ' to the existing entry. Unlike deletion, this merge happens before the
                        ' state update, so a line is listed even if the update then fails.
                        For Each oTolto As clsRigaDocumento In Me.RigheOrdiniTolte
                            If oTolto.KeyRiga = oItem.Riga.KeyRiga Then
                                oTolto.Qta += oItem.Riga.Qta
                                lTrovato = True
                                Exit For
                            End If
                        Next

                        If lTrovato = False Then RigheOrdiniTolte.Add(oItem.Riga, oItem.Riga.KeyRiga)

                        lRet = oItem.Riga.UpdateStatoAvanzamento(clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.NonFatturato)
                        If lRet Then

                            nTotaleElaborato += oItem.Importo
                            For Each oItemSub As clsRigaPrincipaleDaFatturare In oItem.SubRighe
                                ' Each sub-line is recorded before its state update. A failed
                                ' update stops its siblings but still leaves it in
                                ' RigheOrdiniTolte.
                                RigheOrdiniTolte.Add(oItemSub.Riga, oItemSub.Riga.KeyRiga)
                                lRet = oItemSub.Riga.UpdateStatoAvanzamento(clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.NonFatturato)
                                If lRet = False Then Exit For
                                nTotaleElaborato += oItemSub.Importo
                            Next
                        End If

                    Next
                Next

                If lRet Then
                    'Svuoto il panel delle righe 
                    PanelRighe.Controls.Clear()
                End If

            Catch ex As Exception
                ' Any exception makes the whole operation report failure and keeps the panel rows.
                ' The totals are still refreshed below.
                lRet = False
            End Try
            RefreshTotali()
        End If

        Return lRet
    End Function


End Class
End Namespace
