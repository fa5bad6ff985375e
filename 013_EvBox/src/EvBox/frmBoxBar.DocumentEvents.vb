' Keeps the till form in step with the document it edits: it subscribes to the document's row,
' total, clear, card and stock-session events, and updates the emit and subtotal buttons, the
' calculator and the receipt view to match. When cards or the header discount change, two routines
' move discounts between the header and the rows. Each picks, for every main row, the best valid
' discount code of the row's article. Before changing rows they detach the document and receipt
' handlers so their own row updates do not re-enter them, and they reattach them afterwards. They
' then save the document (with its instalments cleared) if it is already stored, and refresh the
' receipt.
Imports System.Data.OleDb

Imports CyreRix
Imports ClassiInterfaccia.clsCulturMessages

Namespace EvBox
Partial Public Class frmBoxBar

    Inherits ClassiInterfaccia.frmBase


#Region "Gestione eventi documento"

    ''' <summary>
    ''' Exposes the flag that records whether the document handlers are attached; setting it here
    ''' neither adds nor removes any handler, so it can drift from the real subscription state.
    ''' </summary>
    Public Property HandlerEventiDocumentoAdded() As Boolean
        Get
            Return lHandlerEventiDocumentoAdded
        End Get
        Set(value As Boolean)
            lHandlerEventiDocumentoAdded = value
        End Set
    End Property
    ''' <summary>
    ''' AddHandler does not check for an existing subscription, so a second call without
    ''' RemoveHandlerEventiDocumento in between makes every handler run twice per event.
    ''' </summary>
    Public Sub InitHandlerEventiDocumento()
        lHandlerEventiDocumentoAdded = True
        AddHandler oDocumento.RigaDocumentoAdded, AddressOf CaptureRigaDocumentoAdded
        AddHandler oDocumento.RigaDocumentoRemove, AddressOf CaptureRigaDocumentoRemoved
        AddHandler oDocumento.RigaDocumentoUpdated, AddressOf CaptureRigaDocumentoUpdated
        AddHandler oDocumento.TotaleDocumentoChanged, AddressOf CaptureTotaleDocumentoChanged
        AddHandler oDocumento.RigheDocumentoCleared, AddressOf CaptureRigheDocumentoCleared
        AddHandler oDocumento.CardsChanged, AddressOf CaptureCardsChanged
        AddHandler oDocumento.SESSION_ID_GIACENZA_Changed, AddressOf CaptureSESSION_ID_GIACENZA_DOCUMENTO_Changed
    End Sub
    ''' <summary>
    ''' Must target the same oDocumento instance used at attach time; the flag is cleared first, so
    ''' callers read it as detached even if a removal fails.
    ''' </summary>
    Public Sub RemoveHandlerEventiDocumento()
        lHandlerEventiDocumentoAdded = False
        RemoveHandler oDocumento.RigaDocumentoAdded, AddressOf CaptureRigaDocumentoAdded
        RemoveHandler oDocumento.RigaDocumentoRemove, AddressOf CaptureRigaDocumentoRemoved
        RemoveHandler oDocumento.RigaDocumentoUpdated, AddressOf CaptureRigaDocumentoUpdated
        RemoveHandler oDocumento.TotaleDocumentoChanged, AddressOf CaptureTotaleDocumentoChanged
        RemoveHandler oDocumento.RigheDocumentoCleared, AddressOf CaptureRigheDocumentoCleared
        RemoveHandler oDocumento.CardsChanged, AddressOf CaptureCardsChanged
        RemoveHandler oDocumento.SESSION_ID_GIACENZA_Changed, AddressOf CaptureSESSION_ID_GIACENZA_DOCUMENTO_Changed


    End Sub
#End Region

    ''' <summary>
    ''' Moves a header percentage discount onto the rows when a card with a valid discount is
    ''' present. Each main row gets either the header percentage or its best article discount code,
    ''' whichever is higher. If any row is discounted, the header percentage is zeroed so it is not
    ''' applied twice.
    ''' </summary>
    Private Sub CheckScontoDocumentoMaggioreScontoCardsRighe()


        ' Runs only with a positive header percentage, at least one card, and a card whose
        ' discount code GetMaxScontoCards can load and validate.
        If Not Documento Is Nothing AndAlso Documento.PercSconto > 0 AndAlso
            Not Documento.Cards Is Nothing AndAlso Documento.Cards.List.Count > 0 AndAlso
        Not GetMaxScontoCards() Is Nothing Then

            Dim lRefreshSconti As Boolean = False

            Dim lRefreshScontrino As Boolean = False

            Dim lDocumentoScontato As Boolean = False

            Dim lReinitializeHandlerRighe As Boolean = False

            ' Handlers are detached only if they were attached, and lReinitializeHandlerRighe
            ' remembers this, so the routine restores exactly the state it found.
            If lHandlerEventiDocumentoAdded Then
                RemoveHandlerEventiDocumento()
                usrViewScontrino.RemoveHandlerScontrino()

                lReinitializeHandlerRighe = True
            End If

            ' The rework happens only if some main row already carries a card discount id;
            ' otherwise the header discount is left untouched.
            Dim HasIdScontoCard As Boolean = False
            For Each oRiga As ClassiArticolo.ClassiArticoli.clsRigaDocumento In Documento.Righe
                If oRiga.SubRiga = 0 AndAlso Me.IsIdScontoCards(oRiga.IdSconto) Then
                    HasIdScontoCard = True
                    Exit For
                End If
            Next

            If HasIdScontoCard Then
                For Each oRiga As ClassiArticolo.ClassiArticoli.clsRigaDocumento In Documento.Righe
                    If oRiga.SubRiga = 0 Then
                        Dim Cds As ClassiArticolo.ClassiArticoli.clsCodiceSconto = Nothing
                        ' Scans the article's discount codes for the valid one with the highest
                        ' article-specific percentage; the result stays Nothing when none
                        ' qualifies.
                        For Each oCast As DictionaryEntry In oRiga.Articolo.CodiciSconto
                            Dim OCds As ClassiArticolo.ClassiArticoli.clsCodiceScontoArticolo = oCast.Value
                            ' AndAlso binds tighter than OrElse, so a code is skipped when it is
                            ' missing, when it belongs to a payment method, or when it is a card
                            ' code whose card is not in the document.
                            If OCds.CodiceSconto Is Nothing OrElse Me.IsIdScontoModPag(OCds.CodiceSconto.IdSconto) OrElse Me.IsIdScontoCards(OCds.CodiceSconto.IdSconto) AndAlso Not Me.IsCardInDocumentoPerCodiceScontoArticolo(OCds.CodiceSconto.IdSconto) Then
                                Continue For
                            End If
                            With OCds.CodiceSconto
                                If .IsValido(Connection) Then

                                    ' The chosen code's Perc is overwritten with the article's
                                    ' maximum for that id, so both the comparison with the header
                                    ' percentage and the applied value use the article-specific
                                    ' figure.
                                    Dim StepSconto As Object = oRiga.Articolo.GetPercMaxIdSconto(.IdSconto)
                                    If StepSconto > 0 AndAlso (Cds Is Nothing OrElse StepSconto > Cds.Perc) Then
                                        Cds = OCds.CodiceSconto
                                        Cds.Perc = StepSconto

                                    End If

                                End If
                            End With
                        Next

                        ' Rows that already have a discount id: with no eligible code, or a code
                        ' not above the header percentage, the header percentage replaces it with
                        ' id 0; a higher code is applied only if its id differs.
                        If oRiga.IdSconto > 0 Then
                            If Cds Is Nothing Then
                                ' Rounded to two decimals; for example Importo 50 with a header of
                                ' 10 gives 50 / 100 * 10 = 5.00.
                                Dim decValSconto As Decimal = Math.Round((oRiga.Importo / 100) * Documento.PercSconto, 2)
                                oRiga.SetValAndIdScontoAndPerc(decValSconto, 0, 0, True)
                                lDocumentoScontato = True
                                ' While the receipt view is not listening to row changes, each
                                ' changed row is pushed to it directly and a full refresh is
                                ' requested at the end.
                                If Not usrViewScontrino.HandlerScontrinoEnabled Then
                                    usrViewScontrino.UpdateRigaScontrinoFlagRefresh(oRiga, False)
                                    lRefreshScontrino = True
                                End If
                                lRefreshSconti = True
                            ElseIf Cds.Perc > Documento.PercSconto Then
                                lDocumentoScontato = True
                                If oRiga.IdSconto <> Cds.IdSconto Then
                                    Dim decValSconto As Decimal = Math.Round((oRiga.Importo / 100) * Cds.Perc, 2)
                                    oRiga.SetValAndIdScontoAndPerc(decValSconto, Cds.IdSconto, Cds.Perc, True)
                                    If Not usrViewScontrino.HandlerScontrinoEnabled Then
                                        usrViewScontrino.UpdateRigaScontrinoFlagRefresh(oRiga, False)
                                        lRefreshScontrino = True
                                    End If
                                    lRefreshSconti = True
                                End If
                            Else
                                Dim decValSconto As Decimal = Math.Round((oRiga.Importo / 100) * Documento.PercSconto, 2)
                                oRiga.SetValAndIdScontoAndPerc(decValSconto, 0, 0, True)
                                lDocumentoScontato = True
                                If Not usrViewScontrino.HandlerScontrinoEnabled Then
                                    usrViewScontrino.UpdateRigaScontrinoFlagRefresh(oRiga, False)
                                    lRefreshScontrino = True
                                End If
                                lRefreshSconti = True

                            End If
                        Else
                            ' Rows without a discount id change only if the new value exceeds the
                            ' current ValSconto, so an existing larger manual discount is kept.
                            If Not Cds Is Nothing Then

                                Dim decValSconto As Decimal = Math.Round((oRiga.Importo / 100) * Cds.Perc, 2)
                                ' With the header at 20 and a code at 15 on Importo 40, the code
                                ' gives 6.00. If that beats ValSconto, the header branch below
                                ' applies 8.00 instead.
                                If decValSconto > oRiga.ValSconto Then
                                    If Cds.Perc > Documento.PercSconto Then
                                        lDocumentoScontato = True
                                        If oRiga.IdSconto <> Cds.IdSconto Then
                                            decValSconto = Math.Round((oRiga.Importo / 100) * Cds.Perc, 2)
                                            oRiga.SetValAndIdScontoAndPerc(decValSconto, Cds.IdSconto, Cds.Perc, True)
                                            If Not usrViewScontrino.HandlerScontrinoEnabled Then
                                                usrViewScontrino.UpdateRigaScontrinoFlagRefresh(oRiga, False)
                                                lRefreshScontrino = True
                                            End If
                                            lRefreshSconti = True
                                        End If
                                    Else
                                        decValSconto = Math.Round((oRiga.Importo / 100) * Documento.PercSconto, 2)
                                        oRiga.SetValAndIdScontoAndPerc(decValSconto, 0, 0, True)
                                        lDocumentoScontato = True
                                        If Not usrViewScontrino.HandlerScontrinoEnabled Then
                                            usrViewScontrino.UpdateRigaScontrinoFlagRefresh(oRiga, False)
                                            lRefreshScontrino = True
                                        End If
                                        lRefreshSconti = True

                                    End If
                                End If

                            Else
                                ' With no eligible code, the header percentage goes onto the row
                                ' only if it beats the row's current discount value.
                                Dim decValSconto As Decimal = Math.Round((oRiga.Importo / 100) * Documento.PercSconto, 2)
                                If decValSconto > oRiga.ValSconto Then
                                    decValSconto = Math.Round((oRiga.Importo / 100) * Documento.PercSconto, 2)
                                    oRiga.SetValAndIdScontoAndPerc(decValSconto, 0, 0, True)
                                    lDocumentoScontato = True
                                    If Not usrViewScontrino.HandlerScontrinoEnabled Then
                                        usrViewScontrino.UpdateRigaScontrinoFlagRefresh(oRiga, False)
                                        lRefreshScontrino = True
                                    End If
                                    lRefreshSconti = True

                                    lDocumentoScontato = True
                                End If

                            End If
                        End If
                    End If
                Next
                ' Zeroing the header percentage once it has been spread over the rows stops the
                ' same discount being counted both on the header and on the rows.
                If lDocumentoScontato Then
                    Documento.PercSconto = 0
                End If

            End If

            ' Handlers are reattached before the save and refresh, so later document events are
            ' captured again.
            If lReinitializeHandlerRighe Then
                InitHandlerEventiDocumento()
                usrViewScontrino.InitHandlerScontrino()
            End If

            ' Only a document already stored (IdDoc > 0) is saved; its instalments are deleted and
            ' cleared first because they no longer match the new discounted total.
            If lRefreshSconti AndAlso Documento.IdDoc > 0 Then
                Documento.EliminaScadenze(False)
                Documento.Scadenze.Clear()
                Documento.SaveDocumento(False, True)
            End If

            ' A single rebuild of rows and total follows all the direct row pushes made above.
            If lRefreshScontrino Then
                usrViewScontrino.AdjustViewRigheScontrino()
                usrViewScontrino.RefreshTotaleScontrino()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Re-evaluates row discounts after the document's cards change. With no cards, card discounts
    ''' are stripped from the rows. Otherwise each main row gets its best eligible code, and any
    ''' header percentage is reset in favour of card discounts.
    ''' </summary>
    Private Sub CaptureCardsChanged(Cards As ClassiArticolo.ClassiArticoli.clsCardsDocumento)

        If Not Documento Is Nothing AndAlso Not Documento.Righe Is Nothing AndAlso Documento.Righe.Count > 0 Then
            Dim lRefreshScontrino As Boolean = False

            Dim lRefreshSconti As Boolean = False

            Dim lReinitializeHandlerRighe As Boolean = False

            ' Same detach and restore guard as in CheckScontoDocumentoMaggioreScontoCardsRighe, so
            ' SetValAndIdScontoAndPerc does not raise handled events back into this form.
            If lHandlerEventiDocumentoAdded Then
                RemoveHandlerEventiDocumento()
                usrViewScontrino.RemoveHandlerScontrino()

                lReinitializeHandlerRighe = True
            End If

            ' When a card with a valid discount exists, the header percentage is dropped entirely
            ' rather than compared, and the document is marked for saving.
            If Documento.PercSconto > 0 AndAlso Not Cards Is Nothing AndAlso Cards.List.Count > 0 AndAlso
           Not GetMaxScontoCards() Is Nothing Then
                'RESET DELL'EVENTUALE SCONTO TESTATA
                Documento.PercSconto = 0
                lRefreshSconti = True
            End If

            For Each oRiga As ClassiArticolo.ClassiArticoli.clsRigaDocumento In Documento.Righe
                If oRiga.SubRiga = 0 Then

                    ' Only discounts whose id is a card discount are removed; other discounts on
                    ' the row stay.
                    If Cards Is Nothing OrElse Cards.List.Count = 0 Then
                        If oRiga.IdSconto > 0 Then
                            If Me.IsIdScontoCards(oRiga.IdSconto) Then
                                oRiga.SetValAndIdScontoAndPerc(0, 0, 0, True)
                                If Not usrViewScontrino.HandlerScontrinoEnabled Then
                                    usrViewScontrino.UpdateRigaScontrinoFlagRefresh(oRiga, False)
                                    lRefreshScontrino = True
                                End If
                                lRefreshSconti = True
                            End If
                        End If
                    Else 'Cards.List.Count > 0

                        If Not Cards Is Nothing AndAlso Cards.List.Count > 0 Then
                            ' While lAppendingTicketo is set, rows are not given card discounts at
                            ' all.
                            If Not lAppendingTicketo Then
                                Dim Cds As ClassiArticolo.ClassiArticoli.clsCodiceSconto = Nothing
                                For Each oCast As DictionaryEntry In oRiga.Articolo.CodiciSconto
                                    Dim OCds As ClassiArticolo.ClassiArticoli.clsCodiceScontoArticolo = oCast.Value
                                    If OCds.CodiceSconto Is Nothing OrElse Me.IsIdScontoModPag(OCds.CodiceSconto.IdSconto) OrElse Me.IsIdScontoCards(OCds.CodiceSconto.IdSconto) AndAlso Not Me.IsCardInDocumentoPerCodiceScontoArticolo(OCds.CodiceSconto.IdSconto) Then
                                        Continue For
                                    End If
                                    With OCds.CodiceSconto
                                        If .IsValido(Connection) Then

                                            Dim StepSconto As Object = oRiga.Articolo.GetPercMaxIdSconto(.IdSconto)
                                            If StepSconto > 0 AndAlso (Cds Is Nothing OrElse StepSconto > Cds.Perc) Then
                                                Cds = OCds.CodiceSconto
                                                Cds.Perc = StepSconto

                                            End If

                                        End If
                                    End With
                                Next

                                ' A row with a discount id loses it when no eligible code remains,
                                ' and switches to the best code when its id differs. When the id
                                ' is the same, the row is left as it is, even if the percentage
                                ' changed.
                                If oRiga.IdSconto > 0 Then
                                    If Cds Is Nothing Then
                                        'Cancella Sconto Cards
                                        oRiga.SetValAndIdScontoAndPerc(0, 0, 0, True)
                                        If Not usrViewScontrino.HandlerScontrinoEnabled Then
                                            usrViewScontrino.UpdateRigaScontrinoFlagRefresh(oRiga, False)
                                            lRefreshScontrino = True
                                        End If
                                        lRefreshSconti = True
                                    ElseIf oRiga.IdSconto <> Cds.IdSconto Then
                                        'Modifica Sconto Cards
                                        Dim decValSconto As Decimal = Math.Round((oRiga.Importo / 100) * Cds.Perc, 2)
                                        oRiga.SetValAndIdScontoAndPerc(decValSconto, Cds.IdSconto, Cds.Perc, True)
                                        If Not usrViewScontrino.HandlerScontrinoEnabled Then
                                            usrViewScontrino.UpdateRigaScontrinoFlagRefresh(oRiga, False)
                                            lRefreshScontrino = True
                                        End If
                                        lRefreshSconti = True

                                    End If
                                Else
                                    ' A nonzero value with no id marks a discount set by other
                                    ' means; the code replaces it only when larger. For example,
                                    ' Importo 20 at 12.5 gives 2.50, which replaces a 2.00
                                    ' discount.
                                    If oRiga.ValSconto <> 0 Then
                                        If Not Cds Is Nothing Then
                                            Dim decValSconto As Decimal = Math.Round((oRiga.Importo / 100) * Cds.Perc, 2)
                                            If decValSconto > oRiga.ValSconto Then
                                                oRiga.SetValAndIdScontoAndPerc(decValSconto, Cds.IdSconto, Cds.Perc, True)
                                                If Not usrViewScontrino.HandlerScontrinoEnabled Then
                                                    usrViewScontrino.UpdateRigaScontrinoFlagRefresh(oRiga, False)
                                                    lRefreshScontrino = True
                                                End If
                                                lRefreshSconti = True

                                            End If
                                        End If
                                    Else
                                        ' A row with no discount at all simply receives the best
                                        ' code's value.
                                        If Not Cds Is Nothing Then
                                            Dim decValSconto As Decimal = Math.Round((oRiga.Importo / 100) * Cds.Perc, 2)
                                            oRiga.SetValAndIdScontoAndPerc(decValSconto, Cds.IdSconto, Cds.Perc, True)
                                            If Not usrViewScontrino.HandlerScontrinoEnabled Then
                                                usrViewScontrino.UpdateRigaScontrinoFlagRefresh(oRiga, False)
                                                lRefreshScontrino = True
                                            End If
                                            lRefreshSconti = True

                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Next

            If lReinitializeHandlerRighe Then
                InitHandlerEventiDocumento()
                usrViewScontrino.InitHandlerScontrino()
            End If

            If lRefreshSconti AndAlso Documento.IdDoc > 0 Then
                Documento.EliminaScadenze(False)
                Documento.Scadenze.Clear()
                Documento.SaveDocumento(False, True)
            End If

            If lRefreshScontrino Then
                usrViewScontrino.AdjustViewRigheScontrino()
                usrViewScontrino.RefreshTotaleScontrino()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns the valid card discount code with the highest percentage among the document's cards,
    ''' or Nothing. Any exception is swallowed, and the best code found so far is returned.
    ''' </summary>
    Private Function GetMaxScontoCards() As ClassiArticolo.ClassiArticoli.clsCodiceSconto
        Dim CdsMax As ClassiArticolo.ClassiArticoli.clsCodiceSconto = Nothing
        Try
            ' The -1 sentinel lets the first valid code win even at 0 percent; on equal
            ' percentages the earlier card is kept.
            Dim decPercMax As Decimal = -1
            If Not Documento Is Nothing AndAlso Not Documento.Cards Is Nothing Then
                For Each oCast As DictionaryEntry In Documento.Cards.List
                    Dim oCard As ClassiArticolo.ClassiArticoli.clsCard = oCast.Value
                    ' A card type's discount code is loaded on first use and stored on the card
                    ' type, so later calls reuse it.
                    If oCard.TipoCard.IdSconto > 0 Then
                        If oCard.TipoCard.CodiceSconto Is Nothing Then
                            oCard.TipoCard.CodiceSconto = New ClassiArticolo.ClassiArticoli.clsCodiceSconto(oCard.TipoCard.IdSconto, Connection)
                        End If
                        If Not oCard.TipoCard.CodiceSconto Is Nothing AndAlso oCard.TipoCard.CodiceSconto.IsValido(Connection) Then
                            If decPercMax = -1 Then
                                decPercMax = oCard.TipoCard.CodiceSconto.Perc
                                CdsMax = oCard.TipoCard.CodiceSconto
                            ElseIf oCard.TipoCard.CodiceSconto.Perc > decPercMax Then
                                decPercMax = oCard.TipoCard.CodiceSconto.Perc
                                CdsMax = oCard.TipoCard.CodiceSconto
                            End If
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
        End Try
        Return CdsMax
    End Function

    ''' <summary>
    ''' Emission is allowed when the document has rows and a positive amount. It is also allowed
    ''' when every row is fully or partly discounted: for example, one row with Importo 10 and
    ''' ImportoScontato 0 sums to 10 &gt; 0 and 0 &lt; 10, so it is enabled.
    ''' </summary>
    Private Function DeterminaSeEmessioneAbilitata() As Boolean
        Dim lAbilitata As Boolean = Not Documento Is Nothing AndAlso Documento.Righe.Count > 0 AndAlso Documento.Importo > 0
        ' Only rows with positive quantity enter the sums, so returned or negative lines cannot
        ' make a zero-total document look emittable.
        If Not lAbilitata AndAlso Not Documento Is Nothing AndAlso Documento.Righe.Count > 0 Then
            Dim decImporto As Decimal = 0
            Dim decImportoScontato As Decimal = 0
            For Each oRiga As ClassiArticolo.ClassiArticoli.clsRigaDocumento In Documento.Righe
                If oRiga.Qta > 0 Then
                    decImporto += oRiga.Importo
                    decImportoScontato += oRiga.ImportoScontato
                End If
            Next
            lAbilitata = decImporto > 0 AndAlso decImportoScontato < decImporto
        End If
        Return lAbilitata
    End Function

    ''' <summary>
    ''' The subtotal button follows the emit button and also requires that table or customer orders
    ''' may be saved at the till.
    ''' </summary>
    Private Sub CaptureRigaDocumentoAdded(oRiga As ClassiArticolo.ClassiArticoli.clsRigaDocumento)
        btnEMETTI.Enabled = DeterminaSeEmessioneAbilitata()
        If Not btnEMETTI.Enabled Then
            ProposizioneMenuOff()
        End If
        btnEmiSubTotale.Enabled = btnEMETTI.Enabled And (lCanSaveOrdiniTavoloInCassa OrElse lCanSaveOrdiniClienteInCassa)
    End Sub

    ''' <summary>
    ''' After a removal the calculator is reset to disabled, multiply input and zero, because no row
    ''' is selected any more. Proposed menus are switched off or recalculated depending on whether
    ''' emission is still possible.
    ''' </summary>
    Private Sub CaptureRigaDocumentoRemoved(oRiga As ClassiArticolo.ClassiArticoli.clsRigaDocumento)
        usrCALC.Enabled = True
        usrCALC.SetCalculatorDISABLED()
        usrCALC.SetInput_BTN_MULT(True)
        usrCALC.SetValue(0)
        btnEMETTI.Enabled = DeterminaSeEmessioneAbilitata()
        If Not btnEMETTI.Enabled Then
            ProposizioneMenuOff()
        Else
            RicalcMenuProposti(False)
        End If
        btnEmiSubTotale.Enabled = btnEMETTI.Enabled And (lCanSaveOrdiniTavoloInCassa OrElse lCanSaveOrdiniClienteInCassa)
    End Sub

    Private Sub CaptureRigaDocumentoUpdated(oRiga As ClassiArticolo.ClassiArticoli.clsRigaDocumento)
        ' Reacts only when exactly one receipt line is selected and it is the updated row (matched
        ' by NumRiga), loading its quantity into the calculator with the text selected for
        ' overwrite.
        If usrViewScontrino.IsSingleSelected AndAlso usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino.NumRiga = oRiga.NumRiga Then
            usrCALC.Enabled = True
            usrCALC.SetCalculatorENABLED()
            usrCALC.SetValue(oRiga.Qta)
            usrCALC.SelectAllValueOnDisplay()
            btnEMETTI.Enabled = DeterminaSeEmessioneAbilitata()
            If Not btnEMETTI.Enabled Then
                ProposizioneMenuOff()
            End If
            btnEmiSubTotale.Enabled = btnEMETTI.Enabled And (lCanSaveOrdiniTavoloInCassa OrElse lCanSaveOrdiniClienteInCassa)
        End If
    End Sub

    ''' <summary>
    ''' The parameter shadows the form's Documento, so the form's own document is read through Me.
    ''' </summary>
    Private Sub CaptureTotaleDocumentoChanged(Documento As ClassiArticolo.ClassiArticoli.clsDocumento)
        Try
            ' When the client PC setting enables coupon discount mode, a total change drops the
            ' collected coupons and the document's value discount, so they must be applied again;
            ' errors here are ignored.
            If oClientPc.GetProprieta("COUPON_MODALITA_SCONTO", "DISABILITATO") = "ABILITATO" AndAlso ListaCoupon.Count > 0 AndAlso Me.Documento.ValSconto > 0 Then
                ListaCoupon = New SortedList
                Me.Documento.ValSconto = 0
            End If
        Catch ex As Exception
        End Try
        btnEMETTI.Enabled = DeterminaSeEmessioneAbilitata()
        If Not btnEMETTI.Enabled Then
            ProposizioneMenuOff()
        End If
        btnEmiSubTotale.Enabled = btnEMETTI.Enabled And (lCanSaveOrdiniTavoloInCassa OrElse lCanSaveOrdiniClienteInCassa)
        ' Runs last, after the button states, so a header discount can be moved onto
        ' card-discounted rows each time the total changes.
        CheckScontoDocumentoMaggioreScontoCardsRighe()
    End Sub

    ''' <summary>
    ''' Clearing the rows always switches the proposed menus off, whatever the emit state.
    ''' </summary>
    Private Sub CaptureRigheDocumentoCleared(Documento As ClassiArticolo.ClassiArticoli.clsDocumento)
        btnEMETTI.Enabled = DeterminaSeEmessioneAbilitata()
        ProposizioneMenuOff()
        btnEmiSubTotale.Enabled = btnEMETTI.Enabled And (lCanSaveOrdiniTavoloInCassa OrElse lCanSaveOrdiniClienteInCassa)
    End Sub

    ''' <summary>
    ''' Setting a non-null operator rewrites the window title with the translated till label, the
    ''' client PC description and the operator's description; Nothing leaves the title unchanged.
    ''' </summary>
    Public Property Operatore() As clsOperatoreBox
        Get
            Return oOperatore
        End Get
        Set(value As clsOperatoreBox)
            oOperatore = value
            If Not oOperatore Is Nothing Then
                TextForm = ClassiInterfaccia.clsCulturMessages.Translate("Cassa") & "  " & ClientPC.Descr.Trim() & "  " & ClassiInterfaccia.clsCulturMessages.Translate("Operatore") & ": " & Operatore.Descrizione
            End If
        End Set
    End Property

    Private Sub InitLayoutBoxForm()

        ' LayoutSX chooses the side of the calculator and document panel: left when True, right
        ' otherwise.
        If Not LayoutSX Then
            PanelCALCDOC.Dock = DockStyle.Right
        Else
            PanelCALCDOC.Dock = DockStyle.Left
        End If

        usrTastieraBox.Dock = DockStyle.Fill

        '  APERTURA PANNELLI MULTIFUNZIONE


        PanelTASTIERA.Dock = DockStyle.Fill
        ' PanelTASTIERA and the receipt view fill their containers and are raised in this order.
        PanelTASTIERA.BringToFront()


        usrViewScontrino.Dock = DockStyle.Fill
        usrViewScontrino.BringToFront()

    End Sub

#Region " Connection & ClientPc & Libera Receiver"

    Public Property Connection() As Priradex.Data.IConnection
        Get
            Return oConnection
        End Get
        Set(value As Priradex.Data.IConnection)
            oConnection = value
        End Set
    End Property

    ''' <summary>
    ''' Wires the calculator, payment-method, receipt-view and before-print menu events; each
    ''' AddHandler here adds a new subscription, so calling it twice would double every handler.
    ''' </summary>
    Private Sub InitEventHandler()


        ' The calculator list is linked to the calculator before the calculator's own events are
        ' wired.
        usrCALCList.LinkCalculator(usrCALC)

        '  SETTAGGIO HANDLER EVENTI USRCalculator
        InitHandlerModPag()
        AddHandler usrCALC.EnterCalcMode, AddressOf CaptureCalcEnterCalcMode
        AddHandler usrCALC.ExitCalcMode, AddressOf CaptureCalcExitCalcMode
        AddHandler usrCALC.ExitCalcModeCancel, AddressOf CaptureCalcExitCalcModeCancel
        AddHandler usrCALC.KeyPressed, AddressOf CaptureCalcKeyPressed
        AddHandler usrCALC.LostFocus, AddressOf CaptureCalcLostFocus
        AddHandler usrCALC.RowUpdatedToDisplay, AddressOf CaptureRowUpdatedToDisplay
        AddHandler usrCALC.SymbolVisibleChanged, AddressOf CaptureCalcSymbolVisibleChanged
        AddHandler usrCALC.PesoChanged, AddressOf CaptureCalcPesoChanged
        AddHandler usrCALC.SizeChanged, AddressOf CaptureUsrCalcSizeChanged

        '  SETTAGGIO HANDLER EVENTI USRVIEWSCONTRINO
        InitHandlerViewScontrino()


        AddHandler UsrMenuBeforePrint.RiapriDocumentoPressed, AddressOf CaptureRiapriDocumento
        AddHandler UsrMenuBeforePrint.AnnullaDocumentoPressed, AddressOf CaptureAnnullaDocumento

    End Sub


#End Region

#Region "modalità pagamento"

    ''' <summary>
    ''' Must be balanced with RemoveHandlerModPag, since repeated calls add duplicate subscriptions.
    ''' </summary>
    Private Sub InitHandlerModPag()
        AddHandler UsrModPag.ModPagSelected, AddressOf CaptureModPagSelected
        AddHandler usrTagliValuta.ValueSelected, AddressOf CaptureTagliValutaSelected

    End Sub
    Private Sub RemoveHandlerModPag()
        RemoveHandler UsrModPag.ModPagSelected, AddressOf CaptureModPagSelected
        RemoveHandler usrTagliValuta.ValueSelected, AddressOf CaptureTagliValutaSelected

    End Sub

    ''' <summary>
    ''' Builds the tendered amount from currency denominations: the first one replaces the
    ''' calculator value, and later ones add to it, so 20 then 5 shows 25.
    ''' </summary>
    Private Sub CaptureTagliValutaSelected(ByVal Value As Decimal)

        ' The flag is cleared here, so only the first denomination after it is set elsewhere
        ' overwrites the value.
        If lFirstTaglioselected Then
            Me.lFirstTaglioselected = False
            Me.usrCALC.SetValue(Value)
        Else
            Me.usrCALC.SetValue(Me.usrCALC.CalcValue + Value)
        End If
    End Sub

#End Region
End Class
End Namespace
