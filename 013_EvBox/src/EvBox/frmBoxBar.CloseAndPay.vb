' Closes the current till document: it picks the document type, checks the prepaid card balance,
' saves the document and then starts payment. ChiudiDocumento picks the type (fattura, ricevuta
' fiscale, scontrino, or accredito left as is) from the configured print ids and the operator's
' answers. It then saves the document, confirms loyalty card transactions and notifies external
' keyboard functions. After that it hands control to PagaDocumento, or to ChiudiPagamentoStampa
' for accredito documents. PagaDocumento fills the display, sizes the payment-mode control and
' either picks a mode on its own (cinema requests, single mode) or shows the choice. All of these
' methods work on the form's shared Documento and on flags such as lStampaConTaxFree,
' lSplitPayment and IdTransactionUnita.
Imports libPrintDocuments
Imports ClassiArticolo
Imports ClassiArticolo.ClassiArticoli
Imports ClassiArticolo.ClassiArticoli.clsDocumento
Imports HardwareInterfaces.HWPrinterFiscale
Imports HardwareInterfaces.HWPrinterGraphic
Imports libTicketoEvolution
Imports ClientPc
Imports Borsellino
Imports BorsellinoCOM
Imports DataBaseConfig
Imports System.Data.SqlClient
Imports EvolutionInterfaces.Tessere
Imports CyreRix
Imports EV.ClassiInterfaccia.Classes
Imports EvolutionInterfaces

#Region "frmbox partial"

Namespace EvBox
Partial Public Class frmBoxBar
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' Returns True only when a type was assigned, the card balance is enough, the save succeeded
    ''' and the later payment or print step succeeded. A False before the save reopens the document
    ''' through CaptureRiapriDocumento. A failed save discards the document and starts a new one.
    ''' </summary>
    Public Function ChiudiDocumento() As Boolean


        Dim lCardConfermata As Boolean = False
        Dim lRet As Boolean = False
        Dim nIdCliente As Long = 0

        ' Both flags are reset on every call, so a tax-free or split-payment choice from the
        ' previous document cannot carry over.
        lStampaConTaxFree = False
        lSplitPayment = False

        LoggerEvBox("ChiudiDocumento INIZIO " & IIf(Not Documento Is Nothing, " IDDOC = " & Documento.IdDoc.ToString, ""))

        ' Accredito documents keep their type and skip every prompt and dialog below.
        If Documento.TipoDocumento.IdTipoDocumento = DefTipiDocumento.Accredito Then

            Me.usrViewScontrino.Invalidate()

            lRet = True

        Else

            ' When lPrinterFiscale is False, the type is chosen with yes/no prompts that depend on
            ' which of IdPrintRicevuta and IdPrintFattura are positive. If neither is positive, no
            ' branch matches, lRet stays False and the document is reopened at the end.
            If Not lPrinterFiscale Then

                ' Both ids are configured, so the operator is asked whether to issue an invoice.
                ' DefaultButton2 makes No the default answer, which leads to a ricevuta fiscale.
                If (IdPrintRicevuta > 0 And IdPrintFattura > 0) Then 'FISCALE and RICEVUTA and FATTURA --> chiedo cosa fare

                    If ClassiInterfaccia.BoxMsgBox.Message("Emettere Fattura ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then

                        ' AndAlso means the tax-free question is asked only when a tax-free
                        ' provider exists.
                        If Not oTaxFreeProvider Is Nothing AndAlso ClassiInterfaccia.BoxMsgBox.Message("Emettere Fattura TAXFREE ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then

                            'TaxFree

                            If oTaxFreeProvider.Elegible(Documento, True) Then

                                ' If Elegible returns False, lRet stays False, nothing is changed
                                ' and the document is later reopened.
                                lRet = True
                                lStampaConTaxFree = True
                                ' A tax-free invoice does not ask for a client; both recipient
                                ' fields get the fixed anagrafica id 2.
                                Documento.Destinatario = New clsAnagrafica(2, Connection)
                                Documento.DestinatarioMerce = New clsAnagrafica(2, Connection)
                                Documento.TipoDocumento = New clsTipoDocumento(DefTipiDocumento.Fattura, Connection)

                            End If

                        Else

                            ' The split-payment question appears only when the general property
                            ' SPLIT_PAYMENT is exactly "ABILITATO". A missing property reads as
                            ' "DISABILITATO", which skips it.
                            If ClientPC.ProprietaGenerali.GetProprieta("SPLIT_PAYMENT", "DISABILITATO") = "ABILITATO" AndAlso ClassiInterfaccia.BoxMsgBox.Message("Emettere Fattura Split Payment ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                lSplitPayment = True
                                Documento.SplitPayment = lSplitPayment
                            End If

                            ' A client id of zero or less counts as a cancelled client choice and
                            ' makes lRet False.
                            nIdCliente = GetClienteFattura(True)

                            lRet = (nIdCliente > 0)

                            If lRet Then
                                ' The same client becomes both Destinatario and DestinatarioMerce
                                ' before the type switches to fattura.
                                Documento.Destinatario = New clsAnagrafica(nIdCliente, Connection)
                                Documento.DestinatarioMerce = New clsAnagrafica(nIdCliente, Connection)
                                Documento.TipoDocumento = New clsTipoDocumento(DefTipiDocumento.Fattura, Connection)

                            End If

                        End If

                    Else

                        ' Ricevuta

                        Documento.TipoDocumento = New clsTipoDocumento(DefTipiDocumento.RicevutaFiscale, Connection)

                        ' Choosing No always succeeds, because a ricevuta fiscale needs no client.
                        lRet = True

                    End If


                ElseIf (IdPrintRicevuta = 0 And IdPrintFattura > 0) Then 'FISCALE and solo FATTURA --> faccio default

                    ' Only the invoice id is configured, so the invoice question is skipped and
                    ' the flow goes straight to the tax-free and split-payment choices.
                    If Not oTaxFreeProvider Is Nothing AndAlso ClassiInterfaccia.BoxMsgBox.Message("Emettere Fattura TAXFREE ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then

                        'TaxFree

                        If oTaxFreeProvider.Elegible(Documento, True) Then

                            lRet = True
                            lStampaConTaxFree = True
                            Documento.Destinatario = New clsAnagrafica(2, Connection)
                            Documento.DestinatarioMerce = New clsAnagrafica(2, Connection)
                            Documento.TipoDocumento = New clsTipoDocumento(DefTipiDocumento.Fattura, Connection)

                        End If

                    Else

                        If ClientPC.ProprietaGenerali.GetProprieta("SPLIT_PAYMENT", "DISABILITATO") = "ABILITATO" AndAlso ClassiInterfaccia.BoxMsgBox.Message("Emettere Fattura Split Payment ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                            lSplitPayment = True
                            Documento.SplitPayment = lSplitPayment
                        End If


                        ' Same client lookup as in the two-printer branch; cancelling it leaves
                        ' the type unchanged and lRet False.
                        nIdCliente = GetClienteFattura(True)

                        lRet = (nIdCliente > 0)

                        If lRet Then
                            Documento.Destinatario = New clsAnagrafica(nIdCliente, Connection)
                            Documento.DestinatarioMerce = New clsAnagrafica(nIdCliente, Connection)
                            Documento.TipoDocumento = New clsTipoDocumento(DefTipiDocumento.Fattura, Connection)

                        End If

                    End If

                ElseIf (IdPrintRicevuta > 0 And IdPrintFattura = 0) Then 'FISCALE and solo RICEVUTA --> faccio default

                    'Ricevuta

                    Documento.TipoDocumento = New clsTipoDocumento(DefTipiDocumento.RicevutaFiscale, Connection)

                    ' Only the receipt id is configured, so the ricevuta fiscale is assigned
                    ' without asking anything.
                    lRet = True

                End If

                ' Repaints the receipt view so it shows the new type or recipient.
                Me.usrViewScontrino.Invalidate()

            Else

                'NO FISCALE

                If (IdPrintRicevuta = 0 And IdPrintFattura = 0) OrElse lRichiestaCinemaInCorso Then ' non abilitato ricevuta e fattura --> faccio lo scontrino
                    ' Reached when no receipt or invoice id is configured, or when a cinema
                    ' request is in progress; a cinema request always gets a scontrino with no
                    ' dialog.
                    LoggerEvBox("ChiudiDocumento assegno tipo documento scontrino")
                    Documento.TipoDocumento = New clsTipoDocumento(DefTipiDocumento.Scontrino, Connection)

                    lRet = True

                Else

                    ' The tax-free option, with its description and image, is passed to the dialog
                    ' only when a provider exists. Otherwise both values stay empty or Nothing.
                    Dim lMostraTaxFree As Boolean = Not oTaxFreeProvider Is Nothing
                    Dim sProviderDesc As String = ""
                    Dim imgProviderImage As Image = Nothing
                    If lMostraTaxFree Then
                        sProviderDesc = oTaxFreeProvider.ProviderDesc
                        imgProviderImage = oTaxFreeProvider.ProviderImage
                    End If

                    ' Each of the three document types is offered only when its print id is
                    ' positive.
                    Dim frmSelectTipoDocumento As New frmSelectTipoDocumentoDaStampare(IdPrintScontrino > 0, IdPrintRicevuta > 0, IdPrintFattura > 0, lMostraTaxFree, sProviderDesc, imgProviderImage, Connection, oClientPc)

                    ' Centres the dialog over the keyboard panel when the panel is wider. For
                    ' example, a panel 800 wide and a dialog 500 wide shift X by (800-500)/2 =
                    ' 150.
                    If Me.usrTastieraBox.Width > frmSelectTipoDocumento.Width Then

                        Dim ptNew As Point = Me.usrTastieraBox.PointToScreen(Me.usrTastieraBox.Location)

                        ptNew.X += (Me.usrTastieraBox.Width - frmSelectTipoDocumento.Width) / 2

                        ' The vertical shift is applied only when the panel is also taller;
                        ' otherwise the dialog's top lines up with the computed point.
                        If Me.usrTastieraBox.Height > frmSelectTipoDocumento.Height Then
                            ptNew.Y += (Me.usrTastieraBox.Height - frmSelectTipoDocumento.Height) / 2

                        End If

                        frmSelectTipoDocumento.StartPosition = FormStartPosition.Manual
                        frmSelectTipoDocumento.Location = ptNew
                    End If


                    Dim lDoModal As Boolean = False
                    ' A preset TipoDocumentoAutomatico skips the dialog. It is cleared right away,
                    ' so it applies to this document only. Because the dialog is never shown, its
                    ' other selections keep their initial values.
                    If Not TipoDocumentoAutomatico Is Nothing Then
                        lDoModal = True
                        frmSelectTipoDocumento.TipoDocumento = TipoDocumentoAutomatico.IdTipoDocumento
                        TipoDocumentoAutomatico = Nothing
                    Else
                        ' Any result other than OK counts as a cancel and leads to lRet False and
                        ' a reopened document.
                        lDoModal = (frmSelectTipoDocumento.ShowDialog = DialogResult.OK)
                    End If

                    If lDoModal Then

                        ' The dialog can return a VAT rate to apply, and a clone of it is stored
                        ' on the document. If the document is already saved (IdDoc > 0), its
                        ' scadenze are removed both through EliminaScadenze and from the in-memory
                        ' list before it is saved again.
                        If Not frmSelectTipoDocumento.AliquotaIvaDaApplicare Is Nothing Then

                            Documento.AliquotaIvaApplicata = frmSelectTipoDocumento.AliquotaIvaDaApplicare.Clone

                            If Documento.IdDoc > 0 Then
                                Documento.EliminaScadenze(False)

                                Documento.Scadenze.Clear()

                                Documento.SaveDocumento(False, True)

                            End If

                            ' The view then recomputes its rows and total under the new rate.
                            Me.usrViewScontrino.AdjustViewRigheScontrino()
                            Me.usrViewScontrino.RefreshTotaleScontrino()

                        End If

                        ' The chosen type sets the recipient. A value outside the three cases
                        ' leaves lRet False.
                        Select Case frmSelectTipoDocumento.TipoDocumento

                            Case DefTipiDocumento.Fattura

                                ' Tax free applies only when a provider exists and the operator
                                ' picked it; an ineligible document leaves lRet False.
                                If lMostraTaxFree AndAlso frmSelectTipoDocumento.TaxFreeSelected Then

                                    If oTaxFreeProvider.Elegible(Documento, True) Then

                                        lRet = True
                                        lStampaConTaxFree = True
                                        Documento.Destinatario = New clsAnagrafica(2, Connection)
                                        Documento.DestinatarioMerce = New clsAnagrafica(2, Connection)
                                        Documento.TipoDocumento = New clsTipoDocumento(DefTipiDocumento.Fattura, Connection)
                                    End If

                                Else

                                    ' Split payment always asks for the client, even when a
                                    ' ClienteAutomatico is preset.
                                    If frmSelectTipoDocumento.SplitPaymentSelected Then
                                        lSplitPayment = True
                                        Documento.SplitPayment = lSplitPayment
                                        nIdCliente = GetClienteFattura(True)
                                    Else
                                        ' A preset ClienteAutomatico replaces the client prompt
                                        ' for a normal invoice.
                                        If Not Me.ClienteAutomatico Is Nothing Then
                                            nIdCliente = ClienteAutomatico.IdAnagrafica
                                        Else
                                            nIdCliente = GetClienteFattura(True)
                                        End If

                                    End If

                                    ' Same rule as in the prompt branches: a client id of zero or
                                    ' less cancels the close.
                                    lRet = (nIdCliente > 0)

                                    If lRet Then
                                        Documento.Destinatario = New clsAnagrafica(nIdCliente, Connection)
                                        Documento.DestinatarioMerce = New clsAnagrafica(nIdCliente, Connection)
                                        Documento.TipoDocumento = New clsTipoDocumento(DefTipiDocumento.Fattura, Connection)
                                    End If

                                End If


                            Case DefTipiDocumento.Scontrino

                                Documento.TipoDocumento = New clsTipoDocumento(DefTipiDocumento.Scontrino, Connection)

                                lRet = True

                            Case DefTipiDocumento.RicevutaFiscale

                                ' Ricevuta

                                Documento.TipoDocumento = New clsTipoDocumento(DefTipiDocumento.RicevutaFiscale, Connection)

                                lRet = True

                        End Select

                    Else

                        ' Dialog cancelled: nothing about the document was changed, and the
                        ' document is reopened at the end.
                        lRet = False

                    End If

                End If

                ' Repaints the view after any type, rate or recipient change.
                Me.usrViewScontrino.Invalidate()

            End If


        End If

        LoggerEvBox("ChiudiDocumento 1 Ret " & lRet.ToString)

        If lRet Then

            ' Repaints again when split payment is set, so the receipt view reflects the flag
            ' before the save.
            If Documento.SplitPayment Then

                Me.usrViewScontrino.Invalidate()

            End If

            ' The balance check runs only for non-accredito documents with a card object and a
            ' non-blank IdTessera. For example, a balance of 10.00 against a TotaleDaPagare of
            ' 12.50 sets lRet False, shows the warning and reopens the document.
            If Not Documento.TipoDocumento.IdTipoDocumento = DefTipiDocumento.Accredito Then
                If Not oBorsellinoCOM Is Nothing Then
                    If Not oBorsellinoCOM.IdTessera.Trim = "" Then
                        If Me.BorsellinoSaldoAttuale() < Documento.TotaleDaPagare Then
                            lRet = False
                            ClassiInterfaccia.BoxMsgBox.Message("Saldo Tessera inferiore all'importo da pagare !" & vbCrLf & "Eliminare alcuni prodotti" & vbCrLf & "o Annullare l'operazione e ricaricare la tessera.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                        End If
                    End If
                End If

            End If

        End If

        LoggerEvBox("ChiudiDocumento 2 Ret " & lRet.ToString)

        ' Input controls are disabled before the save, so the operator cannot edit or emit the
        ' document while it is being written and paid.
        If lRet Then

            LoggerEvBox("ChiudiDocumento Me.UseWaitCursor = True")
            Me.UseWaitCursor = True

            LoggerEvBox("ChiudiDocumento Me.btnEMETTI.Enabled = False")
            Me.btnEMETTI.Enabled = False
            Me.btnEmiSubTotale.Enabled = False

            LoggerEvBox("ChiudiDocumento Me.panelMenuTop.Enabled = False")
            Me.panelMenuTop.Enabled = False
            LoggerEvBox("ChiudiDocumento Me.PanelTASTIERA.Enabled = False")
            Me.PanelTASTIERA.Enabled = False


            LoggerEvBox("ChiudiDocumento Me.PanelCALCDOC.Enabled = False")
            Me.PanelCALCDOC.Enabled = False


            LoggerEvBox("ChiudiDocumento usrViewScontrino.RemoveHandlerScontrino")
            ' The view's event handlers are detached so that changes made during the save do not
            ' trigger the editing logic.
            Me.usrViewScontrino.RemoveHandlerUsrViewRigheScontrino()
            Me.usrViewScontrino.RemoveHandlerScontrino()

            LoggerEvBox("ChiudiDocumento" & IIf(Not Documento Is Nothing, " IDDOC = " & Documento.IdDoc.ToString, ""))


            ' Without a session, with cinema details enabled and with no transaction yet, the
            ' document takes the pending IdTransactionUnita, which is then zeroed so it is used
            ' once. When there is none, it takes a new cinema id. Any exception is swallowed and
            ' IdTransaction stays 0. With a session, the pending id is only remembered in
            ' nLastIdTransUnitaCalcTotale.
            nLastIdTransUnitaCalcTotale = 0
            If oClientPc.Sessione Is Nothing AndAlso lWriteDetailsOnCinema AndAlso Documento.IdTransaction = 0 Then
                Try
                    If IdTransactionUnita > 0 Then
                        Documento.IdTransaction = IdTransactionUnita
                        IdTransactionUnita = 0
                    Else
                        Documento.IdTransaction = GetNewIdTransactionCinema()
                    End If
                Catch ex As Exception

                End Try
            ElseIf Not oClientPc.Sessione Is Nothing AndAlso lWriteDetailsOnCinema AndAlso IdTransactionUnita > 0 Then
                nLastIdTransUnitaCalcTotale = IdTransactionUnita
            End If

            ' Invoices and fiscal receipts get fixed shipping data, one package and today's system
            ' date. Scontrini have these fields cleared, and other types, such as accredito, are
            ' left untouched.
            If Not Documento.TipoDocumento Is Nothing AndAlso (Documento.TipoDocumento.IdTipoDocumento = DefTipiDocumento.Fattura OrElse Documento.TipoDocumento.IdTipoDocumento = DefTipiDocumento.RicevutaFiscale) Then
                Documento.Porto = "FRANCO"
                Documento.AspettoEsteriore = "SCATOLE"
                Documento.NumColli = 1

                Documento.DataSpedizione = GetSysDate()
                Documento.DataConsegna = GetSysDate()
            ElseIf Not Documento.TipoDocumento Is Nothing AndAlso Documento.TipoDocumento.IdTipoDocumento = DefTipiDocumento.Scontrino Then
                Documento.Porto = ""
                Documento.AspettoEsteriore = ""
                Documento.NumColli = 0

                Documento.DataSpedizione = Nothing
                Documento.DataConsegna = Nothing

            End If


            ' The result of this save decides everything that follows, including whether the
            ' document is discarded.
            lRet = Documento.SaveDocumento(False, False)

            If lRet Then
                ' After a successful save, every card whose status is Checked has its transaction
                ' confirmed with its provider. Cards in any other status are skipped.
                If Not Documento Is Nothing AndAlso Not Documento.Cards Is Nothing AndAlso Not Documento.Cards.List Is Nothing AndAlso Documento.Cards.List.Count > 0 Then

                    ' Cards.List is walked as DictionaryEntry items; the value of each item is the
                    ' clsCard.
                    With Documento.Cards.List.GetEnumerator
                        Do While .MoveNext

                            Dim btmp As DictionaryEntry = .Current
                            With CType(btmp.Value, clsCard)
                                If .Status = ClassiArticolo.ClassiArticoli.clsCard.DefCardStatus.Checked Then

                                    If Not .TipoCard Is Nothing AndAlso Not .TipoCard.TipoCardProvider Is Nothing Then

                                        ' The wait form is shown and DoEvents is called so the
                                        ' form paints before ConfirmTransaction blocks the UI
                                        ' thread.
                                        Dim ff As New ClassiInterfaccia.frmWaitMessage

                                        ff.Title = "Transazione Card..."

                                        ff.Message = .TipoCard.Descr & " " & .CardCode

                                        ff.Show()
                                        Application.DoEvents()

                                        lCardConfermata = False
                                        ' An exception from the provider counts the same as a
                                        ' refused confirmation.
                                        Try
                                            lCardConfermata = .TipoCard.TipoCardProvider.ConfirmTransaction(Me.Connection, btmp.Value, Me.Documento)
                                        Catch ex As Exception

                                        End Try

                                        ' The wait form is closed and disposed before any error
                                        ' message, so the two never overlap.
                                        ff.Close()
                                        ff.Dispose()
                                        ff = Nothing

                                        ' A failed confirmation marks the card ConfirmError and
                                        ' shows the provider's error text when one exists. It does
                                        ' not change lRet, because the document is already saved.
                                        If lCardConfermata Then
                                            .Status = ClassiArticolo.ClassiArticoli.clsCard.DefCardStatus.Confirmed
                                        Else

                                            .Status = ClassiArticolo.ClassiArticoli.clsCard.DefCardStatus.ConfirmError

                                            ' Any failure while reading or showing the error
                                            ' message is ignored.
                                            Try
                                                If Not .TipoCard.TipoCardProvider.ErrorException Is Nothing Then
                                                    ClassiInterfaccia.BoxMsgBox.Message("Impossibile accreditare i punti sulla tessera. Errore:" & vbCrLf & .TipoCard.TipoCardProvider.ErrorException.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)

                                                Else
                                                    ClassiInterfaccia.BoxMsgBox.Message("Impossibile accreditare i punti sulla tessera.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)

                                                End If

                                            Catch ex As Exception

                                            End Try
                                        End If
                                    Else
                                        ' A card with no type or no provider is marked Confirmed
                                        ' without contacting anything.
                                        .Status = ClassiArticolo.ClassiArticoli.clsCard.DefCardStatus.Confirmed

                                    End If

                                End If
                            End With

                        Loop
                    End With

                End If

            End If

            ' aggiorno FUNZIONI TASTIERA
            If oListFunzioniTastieraExternDocumento.Count > 0 Then
                ' The single Try surrounds the whole loop, so an exception in one OnSave skips all
                ' the functions after it.
                Try
                    For Each onj As ClassiArticoli.IFunzioneTastieraExternal In oListFunzioniTastieraExternDocumento
                        onj.OnSave(Me)
                    Next
                Catch ex As Exception

                End Try
            End If

            ' The wait cursor is cleared before the payment or print step, which may show its own
            ' UI.
            Me.UseWaitCursor = False

            If lRet Then

                ' Accredito documents go straight to ChiudiPagamentoStampa and return its result.
                ' Other documents go through PagaDocumento, whose return value is ignored; success
                ' then depends on lStampaUltimoScontrinoOK.
                If Documento.TipoDocumento.IdTipoDocumento = DefTipiDocumento.Accredito Then

                    lRet = ChiudiPagamentoStampa()

                Else

                    PagaDocumento()

                    If Not lStampaUltimoScontrinoOK Then
                        lRet = False
                    End If

                End If

            Else

                ' A failed save reports the error through the cinema channel when a cinema request
                ' is active, and through a message box otherwise.
                If lRichiestaCinemaInCorso Then
                    MessageBoxRichiestaCinema("Errore nel salvataggio del documento.", MsgBoxStyle.Exclamation)
                Else
                    ClassiInterfaccia.BoxMsgBox.Message("Errore nel salvataggio del documento." & vbCrLf & "Riprovare ad emettere un nuovo scontrino.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                End If

                ' The unsaved document is dropped and a fresh one is created with id 0 in its
                ' place.
                Me.Documento = Nothing
                Me.UseWaitCursor = False


                Me.CreaDocumento(0)

            End If

        Else

            ' Any refusal before the save (cancel, no client, ineligible tax free, low card
            ' balance) reopens the current document for editing.
            CaptureRiapriDocumento()

        End If

        Return lRet

    End Function

    ''' <summary>
    ''' Returns CouponDocProssimoScontrino only when ListaCoupon has no coupon with the same
    ''' IdCoupon; otherwise it returns Nothing. For example, with a pending coupon 7 and ListaCoupon
    ''' holding 3 and 7, the result is Nothing.
    ''' </summary>
    Private Function GetCouponPrecedenteOperazione() As clsCouponDocumento

        Dim oCoup As clsCouponDocumento = Nothing
        Dim bFlgAdded As Boolean = False
        If Not CouponDocProssimoScontrino Is Nothing Then


            ' A ListaCoupon that is Nothing or empty counts as not containing the coupon, so the
            ' pending coupon is returned.
            If Not ListaCoupon Is Nothing AndAlso ListaCoupon.Count > 0 Then

                For Each obj As DictionaryEntry In ListaCoupon

                    Dim oc As clsCouponDocumento = CType(obj.Value, clsCouponDocumento)
                    If oc.IdCoupon = CouponDocProssimoScontrino.IdCoupon Then
                        bFlgAdded = True

                    End If

                Next

            End If

            If Not bFlgAdded Then
                oCoup = CouponDocProssimoScontrino

            End If

        End If

        Return oCoup
    End Function

    ''' <summary>
    ''' Always returns True. The actual outcome flows through CaptureModPagSelected and the
    ''' selection control.
    ''' </summary>
    Public Function PagaDocumento() As Boolean

        ' Disables input again, because this method can also be called directly without going
        ' through ChiudiDocumento.
        Me.btnEMETTI.Enabled = False
        Me.btnEmiSubTotale.Enabled = False
        Me.panelMenuTop.Enabled = False
        Me.PanelTASTIERA.Enabled = False
        Me.PanelCALCDOC.Enabled = False

        ' BoxIsReady takes a string value, so the text "FALSE" is assigned.
        If Not oBorsellinoCOM Is Nothing Then
            oBorsellinoCOM.BoxIsReady = "FALSE"
        End If

        ' Each display line is padded to 20 characters. PadRight does not truncate, so longer text
        ' overflows. A document with no payment rows shows one Totale line; otherwise a Pagato
        ' line and a Rimanente line are concatenated.
        If Documento.RighePagamento.Count = 0 Then

            ImpostaMessaggioDisplay(("Totale " & Format(Documento.Saldo, "#,##0.00") & " " & Documento.Valuta.Simbolo).PadRight(20, " "))

        Else

            ImpostaMessaggioDisplay(("Pagato " & Format(Documento.ImportoPagato, "#,##0.00") & " " & Documento.Valuta.Simbolo).PadRight(20, " ") & _
                                    ("Rimanente " & Format(Documento.Saldo, "#,##0.00") & " " & Documento.Valuta.Simbolo).PadRight(20, " "))

        End If

        LoggerEvBox("PagaDocumento : righe pagamento " & Documento.RighePagamento.Count.ToString & " Importo Pagato " & Documento.ImportoPagato.ToString & " Saldo " & Documento.Saldo.ToString & IIf(Not Documento Is Nothing, " IDDOC = " & Documento.IdDoc.ToString, ""))

        ' The payment-mode control fills PanelCALCDOC minus the emission button panel, the receipt
        ' footer and a 5-pixel margin, placed 5 pixels below the panel top.
        UsrModPag.SetCondPag(Me.Documento.TipoDocumento.CondPag, Me.Connection, oListModPagClientPc)
        UsrModPag.SetModPagHeight(Me.PanelCALCDOC.Height - Me.pnlBtnEmissione.Height - Me.usrViewScontrino.FooterScontrinoHeight - 5)
        UsrModPag.SetModPagWidth(Me.PanelCALCDOC.Width)
        UsrModPag.Left = Me.PanelCALCDOC.Left

        UsrModPag.Top = Me.PanelCALCDOC.Top + 5

        ' During a cinema request the mode is picked with no UI and passed directly to
        ' CaptureModPagSelected.
        If lRichiestaCinemaInCorso Then

            Dim oCin As ClassiArticolo.ClassiArticoli.clsModPag = Nothing

            If oListModPagClientPc.Count > 0 Then

                Try
                    ' An explicit nIdModPagRichiestaCinema wins and is loaded directly.
                    If nIdModPagRichiestaCinema > 0 Then
                        oCin = New ClassiArticolo.ClassiArticoli.clsModPag(nIdModPagRichiestaCinema, Connection, False)
                    Else
                        ' Otherwise the configured modes are scanned in order and the first match
                        ' is taken. A borsellino payment takes the first prepaid mode. An ATM
                        ' payment takes the first virtual mode whose trimmed, upper-cased
                        ' description contains "CARTA DI CREDITO". Any other payment takes the
                        ' first cash mode.
                        For Each lIdModPagClientPc As Long In oListModPagClientPc

                            Dim oMd As New ClassiArticolo.ClassiArticoli.clsModPag(lIdModPagClientPc, Connection, False)
                            If lRichiestaCinemaPagaBorsellino Then
                                If oMd.IsPrepagato Then
                                    oCin = oMd
                                    Exit For
                                End If
                            ElseIf lRichiestaCinemaATM Then
                                If oMd.IsVirtual AndAlso oMd.Descr.Trim.ToUpper.Contains("CARTA DI CREDITO") Then
                                    oCin = oMd
                                    Exit For
                                End If
                            Else
                                If nIdModPagRichiestaCinema > 0 Then
                                    If oMd.IdModPag = nIdModPagRichiestaCinema Then
                                        oCin = oMd
                                        Exit For
                                    End If
                                Else
                                    If oMd.IsCash Then
                                        oCin = oMd
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                    End If

                    ' When nothing matches, an in-memory mode with id 0 is built, with a
                    ' description and a type letter P, V or C chosen by the same flags.
                    If oCin Is Nothing Then
                        If lRichiestaCinemaPagaBorsellino Then
                            oCin = New ClassiArticolo.ClassiArticoli.clsModPag(0, "BORSELLINO", "P")
                        ElseIf lRichiestaCinemaATM Then
                            oCin = New ClassiArticolo.ClassiArticoli.clsModPag(0, "CARTA DI CREDITO", "V")
                        Else
                            oCin = New ClassiArticolo.ClassiArticoli.clsModPag(0, "CONTANTI", "C")
                        End If
                    End If

                Catch ex As Exception
                    ' Any exception while loading or scanning modes falls back to the same id-0
                    ' modes chosen by the flags.
                    oCin = New ClassiArticolo.ClassiArticoli.clsModPag(0, "CONTANTI", "C")

                    If lRichiestaCinemaPagaBorsellino Then
                        oCin = New ClassiArticolo.ClassiArticoli.clsModPag(0, "BORSELLINO", "P")
                    ElseIf lRichiestaCinemaATM Then
                        oCin = New ClassiArticolo.ClassiArticoli.clsModPag(0, "CARTA DI CREDITO", "V")
                    Else
                        oCin = New ClassiArticolo.ClassiArticoli.clsModPag(0, "CONTANTI", "C")
                    End If

                End Try

            Else
                ' With no configured modes at all, the id-0 fallback is used directly.
                If lRichiestaCinemaPagaBorsellino Then
                    oCin = New ClassiArticolo.ClassiArticoli.clsModPag(0, "BORSELLINO", "P")
                ElseIf lRichiestaCinemaATM Then
                    oCin = New ClassiArticolo.ClassiArticoli.clsModPag(0, "CARTA DI CREDITO", "V")
                Else
                    oCin = New ClassiArticolo.ClassiArticoli.clsModPag(0, "CONTANTI", "C")
                End If

            End If

            CaptureModPagSelected(oCin)

        Else

            ' This first call passes Nothing for the lists and card objects; only the document is
            ' supplied.
            UsrModPag.SetModPagEnableBorsellino(Nothing, Nothing, Nothing, Me.Documento)

            ' More than one enabled mode opens the selection. Otherwise the single enabled mode,
            ' if there is one, is captured automatically; if there is none, nothing is captured.
            If UsrModPag.CountModPagEnabled > 1 Then


                LoggerEvBox("PagaDocumento - Scelta modalita' di pagamento" & IIf(Not Documento Is Nothing, " IDDOC = " & Documento.IdDoc.ToString, ""))

                ' Card-specific modes are passed to the control only when a borsellino card object
                ' exists.
                If Not oBorsellinoCOM Is Nothing Then
                    UsrModPag.SetModPagEnableBorsellino(oListModPagClientPc, oBorsellinoCOM, oModPagBorsellinoCOM, Me.Documento)
                End If

                ' DoEvents lets pending repaints finish before the selection is shown.
                My.Application.DoEvents()

                ' The selection receives the remaining balance, or 0 without a document, and the
                ' pending cinema transaction id.
                UsrModPag.ShowModPag(IIf(Not Documento Is Nothing, Documento.Saldo, 0), Me.IdTransactionUnita)

                'Eccezione per i COUPON!
                If Not GetCouponPrecedenteOperazione() Is Nothing Then
                    ' When a coupon carried over from the previous operation is not yet on the
                    ' document, the first enabled coupon mode is selected automatically.
                    For Each modItem As ClassiArticoli.clsModPag In UsrModPag.GetAllModPagEnabled
                        If modItem.IsCoupon Then
                            Me.CaptureModPagSelected(modItem)
                            Exit For
                        End If
                    Next
                End If


            Else

                If Not UsrModPag.GetSingleModPagEnabled Is Nothing Then

                    ' GetSingleModPagEnabled is read up to four times here; each read is expected
                    ' to return the same mode.
                    LoggerEvBox("PagaDocumento - Modalita' di pagamento Unica : ID = " & IIf(UsrModPag.GetSingleModPagEnabled Is Nothing, "Nothing", UsrModPag.GetSingleModPagEnabled.IdModPag.ToString & " " & UsrModPag.GetSingleModPagEnabled.Descr) & IIf(Not Documento Is Nothing, " IDDOC = " & Documento.IdDoc.ToString, ""))

                    CaptureModPagSelected(UsrModPag.GetSingleModPagEnabled)
                End If

            End If

        End If

        Return True

    End Function

    ''' <summary>
    ''' Loads one clsModPag per configured id, in list order, each read through Connection. An empty
    ''' id list gives an empty list.
    ''' </summary>
    Public Function GetModPagClientPcList() As List(Of ClassiArticolo.ClassiArticoli.clsModPag)


        Dim lModPagClientPc As New List(Of ClassiArticoli.clsModPag)


        For Each lIdModPagClientPc As Long In oListModPagClientPc

            Dim oMd As New ClassiArticoli.clsModPag(lIdModPagClientPc, Connection, False)
            lModPagClientPc.Add(oMd)

        Next

        Return lModPagClientPc

    End Function

    ''' <summary>
    ''' Returns the first configured prepaid mode, or Nothing when there is none or the id list is
    ''' empty. oCe is declared as Object and converted to clsModPag on return.
    ''' </summary>
    Private Function VerifyExistModPagBorsellino() As ClassiArticolo.ClassiArticoli.clsModPag
        Dim oCe As Object = Nothing

        If oListModPagClientPc.Count > 0 Then

            For Each lIdModPagClientPc As Long In oListModPagClientPc

                Dim oMd As New ClassiArticoli.clsModPag(lIdModPagClientPc, Connection, False)

                If oMd.IsPrepagato Then
                    oCe = oMd
                    Exit For
                End If

            Next

        End If

        Return oCe

    End Function


End Class
End Namespace
#End Region
