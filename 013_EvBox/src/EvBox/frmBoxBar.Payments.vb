' Handles payment at the till once a payment method is picked. CaptureModPagSelected runs coupon
' entry, the prepaid-card balance and discount checks, and any external payment provider cached
' per method. It then either emits the document through btnEMETTI_Click or cancels or reopens it.
' AssegnaNuovoPagamento spreads a paid amount over the document's unsettled due items and charges
' the prepaid card step by step. ChiudiPagamentoStampa saves the document counter, writes cinema
' transactions, prints, and replaces Documento with a fresh one. The form fields oBorsellinoCOM,
' ModPagSelected, oModPagProviderUsed and lPagatoConBorsellino carry state between these methods,
' so they must be called in that order.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports ClassiInterfaccia

Imports ClassiArticolo.ClassiArticoli
Imports System.Data.OleDb
Imports Priradex.Data
Imports Printers.mdlPrintDef

Namespace EvBox
Partial Public Class frmBoxBar
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' Plain accessor over oStandardPrinter, with no disposal or validation on set.
    ''' </summary>
    Public Property StandardPrinter() As clsPrinter
        Get
            Return oStandardPrinter
        End Get
        Set(ByVal value As clsPrinter)
            oStandardPrinter = value
        End Set
    End Property
    Public Property Printer() As Printers.IPrinterFiscale
        Get
            Return oIPrinterF
        End Get
        Set(ByVal value As Printers.IPrinterFiscale)
            ' Before replacing the fiscal printer, the old instance is disposed unless its Modello
            ' equals either of the two model strings listed here. Those instances are left alive
            ' and only overwritten. Any error from Dispose is ignored so the new value is always
            ' stored.
            If oIPrinterF IsNot Nothing AndAlso oIPrinterF.Modello <> "EPSON T90 F" AndAlso oIPrinterF.Modello <> "EPSON T90 F V.1" Then
                Try
                    oIPrinterF.Dispose()
                Catch ex As Exception

                End Try
            End If
            oIPrinterF = value
        End Set
    End Property

#Region "Timer borsellino"

#End Region


    ''' <summary>
    ''' Entry point after a payment method is chosen. lOk starts True and becomes False on a
    ''' cancelled or duplicate coupon, a rejected coupon confirmation, or insufficient card balance.
    ''' A False value sends the document to CaptureAnnullaDocumento in kiosk mode or to
    ''' CaptureRiapriDocumento otherwise. An exception in the first Try leaves lOk at whatever value
    ''' it had reached.
    ''' </summary>
    Public Sub CaptureModPagSelected(ByVal ModPag As Classiarticolo.ClassiArticoli.clsModPag)
        Dim lOk As Boolean = True
        Try
            'sto scodellando un pagamento fermo parzialmente il borsellino
            If oBorsellinoCOM IsNot Nothing Then
                ' The card reader is told it is not ready and its polling timer is stopped while
                ' the payment is processed. The card state therefore cannot change under the
                ' balance checks below.
                oBorsellinoCOM.BoxIsReady = "FALSE"
                If oTimerBorsellinoCOM IsNot Nothing AndAlso oTimerBorsellinoCOM.Enabled Then
                    oTimerBorsellinoCOM.Stop()
                End If
            End If

            AssegnaEventualiScontiBorsellino()

            ' IIf evaluates both branches in VB, so Documento.IdDoc is only safe here because the
            ' condition is checked first inside the concatenated string at run time; Documento is
            ' assumed non-null further down anyway.
            LoggerEvBox("CaptureModPagSelected: ID = " & ModPag.IdModPag.ToString & " " & ModPag.Descr & IIf(Documento IsNot Nothing, " IDDOC = " & Documento.IdDoc.ToString, ""))


            UsrModPag.Visible = False
            ModPagSelected = ModPag
            ' Cash payments need the plain calculator. The current view is pushed first, so it can
            ' be restored later, and only when the view is not already Normal.
            If ModPagSelected.IsCash Then
                If usrCALC.TypeCalcView <> usrCalculator.DefTypeCalcView.Normal Then
                    PushTypeViewCalculator()
                    usrCALC.SetTypeCalcView(usrCalculator.DefTypeCalcView.Normal)
                End If
            End If
            ' Coupon entry loop: the coupon dialog is shown again until a coupon is chosen that is
            ' not already in ListaCoupon, or until the dialog is cancelled or returns no coupon.
            If ModPagSelected.IsCoupon Then    'modInizio 01.08.2013 nuova gestione coupone
                lOk = False
                Do
                    Dim oCouponDoc As clsCouponDocumento = GetCouponPrecedenteOperazione()

                    Dim oFrm As New frmNumCoupon(Connection, oClientPc, oCouponDoc)
                    lOk = (oFrm.ShowDialog() = Windows.Forms.DialogResult.OK)
                    If lOk Then
                        lOk = oFrm.DocCoupon IsNot Nothing
                    End If

                    If lOk Then
                        If ListaCoupon IsNot Nothing Then
                            Dim lCouponTrovato As Boolean = False
                            For Each itm As DictionaryEntry In ListaCoupon
                                ' The whole list is scanned and matching is by IdCoupon only. A
                                ' coupon already entered on this document sets lCouponTrovato, and
                                ' the loop shows the dialog again.
                                If DirectCast(itm.Value, clsCouponDocumento).IdCoupon = oFrm.DocCoupon.IdCoupon Then
                                    lCouponTrovato = True
                                End If
                            Next
                            If lCouponTrovato Then
                                oFrm.Close()
                                oFrm.Dispose()
                                lOk = False
                                BoxMsgBox.Message("Coupon già imputato.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                            Else
                                oLastCouponSelected = oFrm.DocCoupon

                                oFrm.Close()
                                oFrm.Dispose()
                                Exit Do

                            End If
                        Else
                            oLastCouponSelected = oFrm.DocCoupon

                            oFrm.Close()
                            oFrm.Dispose()
                            Exit Do
                        End If
                    Else
                        ' Cancelling the dialog also forgets the coupon preset for the next
                        ' receipt. lOk stays False, so the document is cancelled or reopened at
                        ' the end.
                        CouponDocProssimoScontrino = Nothing

                        oFrm.Close()
                        oFrm.Dispose()
                        Exit Do
                    End If
                Loop

                'modFine 01.08.2013 nuova gestione coupone

                If lOk Then
                    ' The confirmation menu is skipped when the chosen coupon is the one already
                    ' preset for this receipt (same IdCoupon).
                    If CouponDocProssimoScontrino Is Nothing OrElse CouponDocProssimoScontrino.IdCoupon <> oLastCouponSelected.IdCoupon Then
                        Dim oColl As New Collection
                        Dim cDescr As String = "Da Saldare " & Documento.Saldo.ToString("#,##0.00").Trim.PadLeft(12) & vbCrLf & _
                            "Coupon     " & oLastCouponSelected.Importo.ToString("#,##0.00").Trim.PadLeft(12) & vbCrLf

                        ' Worked case for the summary: Saldo 20.00 and coupon 25.00 gives "Saldo
                        ' 0.00" and "Resto 5.00", and nTotRestoCoupon = 5.00. With Saldo 30.00 the
                        ' summary shows Saldo 10.00 and nTotRestoCoupon is not touched.
                        If Documento.Saldo >= oLastCouponSelected.Importo Then
                            cDescr &= "Saldo      " & (Documento.Saldo - oLastCouponSelected.Importo).ToString("#,##0.00").Trim.PadLeft(12)
                        Else

                            cDescr &= "Saldo      " & 0.0.ToString("#,##0.00").Trim.PadLeft(12) & vbCrLf & _
                            "Resto      " & (oLastCouponSelected.Importo - Documento.Saldo).ToString("#,##0.00").Trim.PadLeft(12)


                            nTotRestoCoupon = oLastCouponSelected.Importo - Documento.Saldo
                        End If
                        oColl.Add(New frmBoxMenu.BoxMsgBoxOptionMenu("Abbandona", "ABORT", 1))
                        oColl.Add(New frmBoxMenu.BoxMsgBoxOptionMenu("Conferma", "OK", 2))
                        ' Only the "OK" option returned by the menu keeps lOk True; "ABORT" or any
                        ' other result rejects the coupon.
                        lOk = (BoxMsgBox.MessageMenuFreeResult("Coupon", cDescr, oColl, True, New Font("Courier New", 14, FontStyle.Bold)) = "OK")
                    End If
                End If
            End If
            ' The payment is refused when it uses the prepaid-card method, a card is read
            ' (non-blank IdTessera) and the card balance is below the amount due. A balance that
            ' cannot be parsed counts as 0 and is refused too, unless Saldo is also 0.
            If lOk AndAlso ModPagSelected.IsPrepagato AndAlso _
                oModPagBorsellinoCOM IsNot Nothing AndAlso ModPagSelected.IdModPag = oModPagBorsellinoCOM.IdModPag AndAlso _
                oBorsellinoCOM IsNot Nothing AndAlso oBorsellinoCOM.IdTessera.Trim <> "" AndAlso _
                BorsellinoSaldoAttuale() < Documento.Saldo Then
                lOk = False
                BoxMsgBox.Message("Saldo inferiore all'importo da pagare !", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
            End If
        Catch ex As Exception
            ex.ToString()
        End Try

        If lOk Then

            Try

                ' Discount alignment applies only to prepaid methods with a card read. It runs
                ' when the method either forces a negative percentage or carries a discount code
                ' with IdSconto > 0 and Perc > 0.
                If ModPag.IsPrepagato AndAlso oBorsellinoCOM IsNot Nothing AndAlso oBorsellinoCOM.IdTessera.Trim <> "" Then
                    If ModPag.Percentuale < 0 OrElse (ModPag.CodiceSconto IsNot Nothing AndAlso ModPag.CodiceSconto.IdSconto > 0 AndAlso ModPag.CodiceSconto.Perc > 0) Then
                        'io fisicamente avrei gia lo sconto percentuale dentro a importo_rigo
                        'In caso di percentuale negativa (Forzata) ( e non si tratta di uno sconto già acquisito, e quindi di un importo positivo ) devo trattare lo sconto come uno sconto positivo 
                        'allineando perc_sconto dell'articolo con perczentuale positiva e eliminando le eventuali righe di sconto

                        If ModPag.CodiceSconto IsNot Nothing AndAlso ModPag.CodiceSconto.IdSconto > 0 AndAlso ModPag.CodiceSconto.Perc > 0 Then


                            ' With FlagRighe the discount goes on each main row and the header
                            ' percentage is zeroed. Without it the discount becomes the
                            ' document-level PercSconto.
                            If ModPag.CodiceSconto.FlagRighe Then
                                Dim lDel As Boolean = False
                                Dim lModified As Boolean = False
                                If Documento.PercSconto <> 0 Then
                                    Documento.PercSconto = 0
                                    lDel = True
                                End If
                                For Each oRigaDoc As clsRigaDocumento In Documento.Righe
                                    ' Only rows with SubRiga = 0 get the discount, so sub-rows
                                    ' keep their own values.
                                    If oRigaDoc.SubRiga = 0 Then
                                        If ModPag.CodiceSconto.Perc > 0 Then
                                            If oRigaDoc.Articolo IsNot Nothing AndAlso oRigaDoc.Listino IsNot Nothing Then
                                                Dim PercSconto As Object = oRigaDoc.Articolo.GetPercMaxIdSconto(ModPag.CodiceSconto.IdSconto)
                                                ' By default the row percentage is the article's
                                                ' maximum for this IdSconto. When the general
                                                ' property FLG_SCONTO_BORSELLINO_SEMPRE reads
                                                ' "ABILITATO", the discount code's own Perc is used
                                                ' for every row.
                                                If ClientPC.ProprietaGenerali.GetProprieta("FLG_SCONTO_BORSELLINO_SEMPRE", "ABILITATO") = "ABILITATO" Then
                                                    PercSconto = ModPag.CodiceSconto.Perc
                                                End If
                                                Dim oRigaScont As usrViewRigaScontrino = Me.usrViewScontrino.GetRigaScontrinoFromRigaDocumento(oRigaDoc)
                                                If oRigaScont IsNot Nothing Then
                                                    ' Example: Importo 12.50 with PercSconto 10 gives
                                                    ' 12.50 / 100 * 10 = 1.25, rounded to 2 decimals.
                                                    ' The row is only rewritten when IdSconto or
                                                    ' ValSconto differ, which keeps lModified False on a
                                                    ' repeat selection.
                                                    Dim vSconto As Decimal = Math.Round(oRigaDoc.Importo / 100 * PercSconto, 2)
                                                    If oRigaDoc.IdSconto <> ModPag.CodiceSconto.IdSconto OrElse oRigaDoc.ValSconto <> vSconto Then
                                                        oRigaScont.RigaScontrino.ValSconto = vSconto
                                                        oRigaDoc.IdSconto = ModPag.CodiceSconto.IdSconto
                                                        oRigaDoc.PercIdSconto = PercSconto
                                                        lModified = True
                                                    End If
                                                End If
                                            End If
                                        Else
                                            If oRigaDoc.IdSconto <> 0 OrElse oRigaDoc.ValSconto <> 0 Then
                                                oRigaDoc.IdSconto = 0
                                                oRigaDoc.ValSconto = 0
                                                oRigaDoc.PercIdSconto = 0
                                                lModified = True
                                            End If
                                        End If
                                    End If
                                Next

                                ' The document is re-saved only when something changed and the
                                ' card has not already been charged (lPagatoConBorsellino).
                                ' Existing due items are deleted and cleared before the save so
                                ' none are left computed on the old discount.
                                If (lDel OrElse lModified) AndAlso Not lPagatoConBorsellino Then
                                    Documento.EliminaScadenze(False)
                                    Documento.Scadenze.Clear()

                                    Documento.PercSconto = 0
                                    Documento.SaveDocumento(False, False)
                                End If
                            Else
                                ' Header-level case: the absolute value of the code's Perc becomes
                                ' PercSconto. The save is skipped when it already matches or the
                                ' card was already charged.
                                If Documento.PercSconto <> Math.Abs(ModPag.CodiceSconto.Perc) AndAlso Not lPagatoConBorsellino Then

                                    Documento.EliminaScadenze(False)
                                    Documento.Scadenze.Clear()

                                    Documento.PercSconto = Math.Abs(ModPag.CodiceSconto.Perc)

                                    Documento.SaveDocumento(False, False)
                                End If
                            End If

                        Else
                            ' Forced negative percentage: -10 is applied as PercSconto 10, the
                            ' same way a positive discount would be.
                            If Documento.PercSconto <> Math.Abs(ModPag.Percentuale) AndAlso Not lPagatoConBorsellino Then
                                Documento.EliminaScadenze(False)
                                Documento.Scadenze.Clear()

                                Documento.PercSconto = Math.Abs(ModPag.Percentuale)

                                Documento.SaveDocumento(False, False)
                            End If
                        End If

                    End If
                End If

                ' The calculator is prepared for entering the paid amount. The customer display
                ' shows the total and the method name as two fields padded to 20 characters each.
                CalcSetInputPrezzoPagamento()

                lFirstTaglioselected = True
                ImpostaMessaggioDisplay((clsCulturMessages.Translate("Totale") & " " & Format(Documento.Saldo, "#,##0.00") & " " & Documento.Valuta.Simbolo).PadRight(20, " ") & _
                                        ModPag.Descr.PadRight(20, " "))


                ' The receipt rows are locked and the document panel enabled, so items cannot
                ' change while payment is taken.
                Me.usrViewScontrino.Enabled = False
                PanelDOC.Enabled = True
            Catch ex As Exception
                ex.ToString()
            End Try
            Dim lModPagProviderImplemented As Boolean = False
            Dim lCheckResult As Boolean = False

            UsrVirtualModPagPanel.SetMessage("")

            If ClientPC IsNot Nothing AndAlso ModPagSelected IsNot Nothing Then

                ' Providers are cached per payment method in ListModPagProvidersPostazione.
                ' Nothing is cached when the workstation has no provider code for the method or
                ' when creating it throws, so later selections skip the database lookup.
                If Not clsModPagProviderAssembly.ListModPagProvidersPostazione.ContainsKey(ModPagSelected.IdModPag) Then

                    Dim CodiceProvider As String = clsModPag.GetCodModPagProviderPostazione(Connection, ModPagSelected.IdModPag, ClientPC.ClientID)
                    If CodiceProvider.Trim <> "" Then
                        Try
                            Dim oModPagProvider As IModPagProvider = clsModPagProviderAssembly.CreateInstance(Connection, CodiceProvider)
                            clsModPagProviderAssembly.ListModPagProvidersPostazione.Add(ModPagSelected.IdModPag, oModPagProvider)
                            lModPagProviderImplemented = oModPagProvider IsNot Nothing
                        Catch ex As Exception
                            clsModPagProviderAssembly.ListModPagProvidersPostazione.Add(ModPagSelected.IdModPag, Nothing)
                        End Try
                    Else
                        clsModPagProviderAssembly.ListModPagProvidersPostazione.Add(ModPagSelected.IdModPag, Nothing)
                    End If
                Else
                    ' A cached key only sets the flag here. If the cached value is Nothing, the
                    ' check further down resets it to False so the normal flow runs.
                    lModPagProviderImplemented = True
                End If

                If lModPagProviderImplemented Then
                    ' Barcode reading, the panel animation and the pre-print menu are suspended
                    ' while the external provider works, and the menu is re-enabled afterwards.
                    StopReadBarCodeAlways()
                    UsrVirtualModPagPanel.StopAnimation()
                    UsrMenuBeforePrint.Enabled = False

                    Try
                        Dim ModPagProvider As Object = clsModPagProviderAssembly.ListModPagProvidersPostazione.Item(ModPagSelected.IdModPag)
                        If ModPagProvider IsNot Nothing Then
                            Dim oModPagProvider As IModPagProvider = CType(ModPagProvider, IModPagProvider)
                            If oModPagProvider IsNot Nothing Then
                                ' The Operation handler forwards provider messages to the panel
                                ' only for the duration of this call. It is removed in Finally, so
                                ' repeated selections do not stack handlers.
                                AddHandler oModPagProvider.Operation, AddressOf CaptureModPagProviderMessage
                                lModPagProviderImplemented = True
                                Dim oEx As Exception = Nothing
                                Try

                                    ' TopMost is saved and cleared so the provider's own windows
                                    ' can appear above the form. It is restored only if it was set
                                    ' before, and DoEvents lets the form repaint.
                                    Dim tst As Boolean = Me.TopMost
                                    Me.TopMost = False
                                    ' Check must succeed before Paga is called, and lCheckResult
                                    ' ends up True only if both succeed. The provider is
                                    ' remembered in oModPagProviderUsed even on failure, and it is
                                    ' cleared later on that path.
                                    lCheckResult = oModPagProvider.Check(Me.Connection, Me.Documento, oEx)
                                    oModPagProviderUsed = oModPagProvider

                                    If lCheckResult Then
                                        Me.TopMost = False
                                        lCheckResult = oModPagProvider.Paga(Me.Connection, Me.Documento, oEx)
                                    End If

                                    If tst Then Me.TopMost = True
                                    Windows.Forms.Application.DoEvents()

                                    If lCheckResult Then
                                        Dim OrigModPAg As Long = ModPagSelected.IdModPag
                                        ' The provider may replace the chosen method with a more
                                        ' specific one. OrigModPAg keeps the id the operator
                                        ' picked.
                                        Dim ModPagSpecifico As clsModPag = oModPagProvider.GetModPagSpecifico(Connection)
                                        If ModPagSpecifico IsNot Nothing Then
                                            ModPagSelected = ModPagSpecifico
                                        End If

                                        Dim cSQL As String = ""
                                        Dim pars As clsParameters

                                        ' Delete-then-insert keeps one DOC_PAG_PROVIDER row per
                                        ' document and original method. The row links the picked
                                        ' method to the method actually stored on the document.
                                        cSQL = "DELETE FROM DOC_PAG_PROVIDER WHERE IDDOC = :pIDDOC AND IDMOD_PAG = :pIDMOD_PAG"
                                        pars = New clsParameters
                                        pars.Add(":pIDDOC", Documento.IdDoc)
                                        pars.Add(":pIDMOD_PAG", OrigModPAg)
                                        Connection.ExecuteNonQuery(cSQL, pars, True)

                                        'devo salvare il modpag originale usato 
                                        cSQL = "INSERT INTO DOC_PAG_PROVIDER (IDDOC, IDPOSTAZIONE, IDMOD_PAG, IDMOD_PAG_DOC) VALUES " & _
                                            "(:pIDDOC, :pIDPOSTAZIONE, :pIDMOD_PAG, :pIDMOD_PAG_DOC)"
                                        pars = New clsParameters
                                        pars.Add(":pIDDOC", Documento.IdDoc)
                                        pars.Add(":pIDPOSTAZIONE", ClientPC.ClientID)
                                        pars.Add(":pIDMOD_PAG", OrigModPAg)
                                        pars.Add(":pIDMOD_PAG_DOC", ModPagSelected.IdModPag)
                                        Connection.ExecuteNonQuery(cSQL, pars, True)
                                    End If
                                Catch ex As Exception
                                    ' Any exception from the provider or the SQL turns the result
                                    ' into a failure. The generic failure message below then shows
                                    ' oEx only if the provider filled it.
                                    MessageBox.Show("ERR " & ex.ToString)
                                    lCheckResult = False
                                Finally
                                    RemoveHandler oModPagProvider.Operation, AddressOf CaptureModPagProviderMessage
                                End Try
                                If Not lCheckResult Then
                                    If oEx IsNot Nothing Then
                                        BoxMsgBox.TopMostMessage("Pagamento non avvenuto !!!" & vbCrLf & oEx.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                                    Else
                                        BoxMsgBox.TopMostMessage("Pagamento non avvenuto !!!", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                                    End If
                                End If

                            End If
                        Else
                            lModPagProviderImplemented = False
                        End If
                    Catch ex As Exception
                        ' If the provider lookup or cast throws, both emit buttons are disabled.
                        ' The flag stays True, so the flow below still cancels or reopens the
                        ' document.
                        btnEMETTI.Enabled = False
                        btnEmiSubTotale.Enabled = False
                    End Try
                    UsrMenuBeforePrint.Enabled = True
                End If
            End If

            ' Once a provider handled the payment the method always returns here. On success the
            ' document is emitted at once; on failure it is cancelled in kiosk mode or reopened
            ' otherwise.
            If lModPagProviderImplemented Then
                If lCheckResult Then
                    btnEMETTI_Click(Nothing, Nothing)
                Else
                    oModPagProviderUsed = Nothing
                    If lModalitaChiosco Then
                        CaptureAnnullaDocumento()
                    Else
                        CaptureRiapriDocumento()
                    End If
                End If
                Return
            End If

            oModPagProviderUsed = Nothing
            ' Without a provider, the document is emitted straight away in automatic-method mode,
            ' during a cinema request, with a card read and its method configured, or for coupons.
            ' Otherwise the operator has to press Emetti.
            If lModPagAuto OrElse lRichiestaCinemaInCorso Then
                btnEMETTI_Click(Nothing, Nothing)
            Else
                If oBorsellinoCOM IsNot Nothing AndAlso oBorsellinoCOM.IdTessera.Trim <> "" AndAlso oModPagBorsellinoCOM IsNot Nothing Then
                    btnEMETTI_Click(Nothing, Nothing)
                ElseIf ModPag.IsCoupon Then
                    btnEMETTI_Click(Nothing, Nothing)
                Else
                    btnEMETTI.Enabled = True
                    btnEmiSubTotale.Enabled = btnEMETTI.Enabled And (lCanSaveOrdiniTavoloInCassa OrElse lCanSaveOrdiniClienteInCassa)
                End If
            End If
        Else
            If lModalitaChiosco Then
                CaptureAnnullaDocumento()
            Else
                CaptureRiapriDocumento()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Target of the provider's Operation event; it shows the provider's progress text in the
    ''' virtual payment panel.
    ''' </summary>
    Private Sub CaptureModPagProviderMessage(ByVal Message As String)
        UsrVirtualModPagPanel.SetMessage(Message)
    End Sub


    ''' <summary>
    ''' Reads the card balance string with Decimal.Parse under the current culture. A missing card
    ''' or a value that cannot be parsed gives 0.
    ''' </summary>
    Private Function BorsellinoSaldoAttuale() As Decimal

        Dim nSaldoAttuale As Decimal = 0

        Try
            If oBorsellinoCOM IsNot Nothing Then
                nSaldoAttuale = Decimal.Parse(oBorsellinoCOM.Saldo)
            End If
        Catch ex As Exception
            nSaldoAttuale = 0
        End Try

        Return nSaldoAttuale
    End Function

    ''' <summary>
    ''' Spreads ImportoPagato over the unsettled due items in list order. Example: items of 30 and
    ''' 20 with 40 paid produce a payment of 30 on the first, then 10 on the second, and the loop
    ''' stops adding once nDaAssegnare reaches 0. ImportoPagato is also passed whole to each
    ''' clsPagamento.
    ''' </summary>
    Private Sub AssegnaNuovoPagamento(ByVal ModPag As clsModPag, ByVal ImportoPagato As Decimal)
        Dim ImpScad As Decimal = 0
        Dim nDaAssegnare As Decimal = ImportoPagato
        For Each oScadenza As clsScadenza In Documento.Scadenze
            If Not oScadenza.Saldata AndAlso nDaAssegnare <> 0 Then

                ImpScad = Math.Min(oScadenza.Saldo, nDaAssegnare)
                Dim oPag As clsPagamento
                If ModPag.IsPrepagato AndAlso oBorsellinoCOM IsNot Nothing AndAlso oBorsellinoCOM.IdTessera <> "" Then
                    ' The card balance is compared with the whole discounted document amount, not
                    ' only with this due item's share.
                    If BorsellinoSaldoAttuale() >= Documento.ImportoScontato Then
                        oPag = New clsPagamento(oScadenza.IdScad, ModPag, "E", Now, ImpScad, Connection, ImportoPagato, False)
                        ' A card charge is attempted only when the payment row was created with a
                        ' positive IdPag, because that id is sent to the card as the charge
                        ' reference.
                        If oPag IsNot Nothing AndAlso oPag.IdPag > 0 Then
                            Dim nIdTransaction As Long = 0


                            ' A cinema transaction id is needed only with a session and
                            ' lWriteDetailsOnCinema set. A pending IdTransactionUnita is used once
                            ' and zeroed; otherwise a new id is generated, and without a session
                            ' the id stays 0.
                            If oClientPc.Sessione IsNot Nothing AndAlso lWriteDetailsOnCinema Then

                                If IdTransactionUnita > 0 Then
                                    nIdTransactionPagamentoBorsellino = IdTransactionUnita
                                    IdTransactionUnita = 0
                                Else
                                    nIdTransactionPagamentoBorsellino = GetNewIdTransactionCinema()
                                End If
                                nIdTransaction = nIdTransactionPagamentoBorsellino
                            End If

                            ' Three-step charge: start emission, charge the payment id on the
                            ' named connection ("EVOLUTION" when the name is blank), then end
                            ' emission, and each step must return "TRUE". Only after all three is
                            ' the payment attached and lPagatoConBorsellino set, which stops later
                            ' discount re-saves.
                            If oBorsellinoCOM.IniziaEmissioneEvolution("1", nIdTransaction) = "TRUE" Then
                                If oBorsellinoCOM.AddebitaPagamento(IIf(cConnectionName.Trim = "", "EVOLUTION", cConnectionName), oPag.IdPag.ToString) = "TRUE" Then
                                    If oBorsellinoCOM.FineEmissioneEvolution = "TRUE" Then
                                        lPagatoConBorsellino = True
                                        oScadenza.AggiungiPagamento(oPag)
                                        nDaAssegnare -= ImpScad
                                    Else
                                        ' On any failed step, emission is ended, the payment row
                                        ' deleted, the document reopened, and the method returns
                                        ' without touching the remaining due items.
                                        oBorsellinoCOM.FineEmissioneEvolution()
                                        oPag.EliminaRigaPagamento()
                                        BoxMsgBox.Message("Errore durante l'addebito !", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                                        CaptureRiapriDocumento()
                                        Return
                                    End If
                                Else
                                    oBorsellinoCOM.FineEmissioneEvolution()
                                    oPag.EliminaRigaPagamento()
                                    BoxMsgBox.Message("Errore durante l'addebito !", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                                    CaptureRiapriDocumento()
                                    Return
                                End If
                            Else
                                oBorsellinoCOM.FineEmissioneEvolution()
                                oPag.EliminaRigaPagamento()
                                BoxMsgBox.Message("Errore durante l'inizio di addebito sul borsellino !", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                                CaptureRiapriDocumento()
                                Return
                            End If
                        End If
                    Else
                        BoxMsgBox.Message("Saldo inferiore all'importo da pagare !", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                    End If
                Else

                    oPag = New clsPagamento(oScadenza.IdScad, ModPag, "E", Now, ImpScad, Connection, ImportoPagato, False)
                    oScadenza.AggiungiPagamento(oPag)
                    nDaAssegnare -= ImpScad

                    ' A provider payment is linked to its payment id, and each provider is
                    ' recorded once by Codice in oListModPagProvidersUsed.
                    If oModPagProviderUsed IsNot Nothing Then
                        oModPagProviderUsed.AssignIdPag(Connection, Documento, oPag)
                        If Not oListModPagProvidersUsed.ContainsKey(oModPagProviderUsed.Codice) Then
                            oListModPagProvidersUsed.Add(oModPagProviderUsed.Codice, oModPagProviderUsed)
                        End If
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Closes the sale. The document counter is saved for invoices, normal receipts, fiscal
    ''' receipts and pre-bills. If that save returns False nothing is printed and False is returned.
    ''' An exception there is only logged, and lOk keeps its True value.
    ''' </summary>
    Private Function ChiudiPagamentoStampa() As Boolean

        Dim lOk As Boolean = True

        My.Application.DoEvents()

        Try
            Select Case Documento.TipoDocumento.IdTipoDocumento
                Case clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA, clsDocumento.DefTipiDocumento.DocumentoScontrinoNORMALE, clsDocumento.DefTipiDocumento.DocumentoRICEVUTA_FISCALE, clsDocumento.DefTipiDocumento.DocumentoPRE_CONTO
                    lOk = Documento.SaveContatoreDocumento(False, 0)
            End Select
        Catch ex As Exception
            LoggerEvBox("ChiudiPagamentoStampa ERRORE salvataggio Contatore documento " & IIf(Documento IsNot Nothing, " IDDOC = " & Documento.IdDoc.ToString, "") & " " & ex.ToString)
        End Try

        If lOk Then
            LoggerEvBox("ChiudiPagamentoStampa" & IIf(Documento IsNot Nothing, " IDDOC = " & Documento.IdDoc.ToString, ""))
            ' Cinema transaction writes depend on session and settings. The first two branches
            ' make the same calls, and the first also requires ClientIdCinema > 0. Without a
            ' session only the no-session writer runs, and the totals display is left untouched.
            If oClientPc.Sessione IsNot Nothing AndAlso oClientPc.ClientIdCinema > 0 AndAlso lWriteDetailsOnCinema Then
                WriteEvoTransOnCinema()
                If Not lRichiestaCinemaInCorso AndAlso ClientPC.ClientIdCinema > 0 Then
                    SendTotaleSuVisoreNonFiscaleCINEMA(Documento.ImportoScontato)
                End If

            ElseIf oClientPc.Sessione IsNot Nothing AndAlso lWriteDetailsOnCinema Then
                WriteEvoTransOnCinema()
                If Not lRichiestaCinemaInCorso AndAlso ClientPC.ClientIdCinema > 0 Then
                    SendTotaleSuVisoreNonFiscaleCINEMA(Documento.ImportoScontato)
                End If
            ElseIf oClientPc.Sessione Is Nothing AndAlso lWriteDetailsOnCinema Then
                WriteEvoTransOnCinemaNoSessione()
            End If


            ' The return value becomes the print result, but the steps below run regardless of
            ' whether printing succeeded.
            lOk = StampaScontrino()

            LoggerEvBox("__________________________________________________________________________________")

            ' The finished document is dropped and CreaDocumento(0) starts an empty one. Anything
            ' still reading Documento after this point sees the new document.
            Documento = Nothing


            UseWaitCursor = False

            If lEmissioneCinema Then
                FineEmissioneCinema()
            End If
            CreaDocumento(0)

            ' In kiosk mode the pause timer is reset and the keypad walks up through NodoPadre to
            ' its root. Back is enabled only if the final node is not the root.
            If lModalitaChiosco Then
                ResetTimerPausaAutomatica()
                btnMenuBACK.Enabled = False
                While usrTastieraBox.Tastiera IsNot Nothing AndAlso usrTastieraBox.NodeParent.NodoPadre IsNot Nothing
                    usrTastieraBox.NodeParent = usrTastieraBox.NodeParent.NodoPadre
                End While
                btnMenuBACK.Enabled = usrTastieraBox.Tastiera IsNot Nothing AndAlso usrTastieraBox.NodeParent.IdNodo <> usrTastieraBox.Tastiera.Root.IdNodo
            End If

        End If
        Return lOk
    End Function

#Region "Epson"
    ''' <summary>
    ''' Releases both printer objects at shutdown. The fiscal printer is disposed whatever its
    ''' model, unlike the Printer setter, and errors from either Dispose are ignored so the second
    ''' release still runs.
    ''' </summary>
    Public Sub PrinterEndActivities()
        Try
            If oIPrinterF IsNot Nothing Then
                oIPrinterF.Dispose()
            End If
        Catch ex As Exception

        End Try
        Try
            If oOcxEpson IsNot Nothing Then
                oOcxEpson.Dispose()
                oOcxEpson = Nothing
            End If
        Catch ex As Exception

        End Try

    End Sub

#End Region

End Class
End Namespace
