' Cancels a receipt that has already been recorded, both on the fiscal printer and in the
' management database, and reports each step to the operator. AnnulloScontrino drives the whole
' sequence under a top-most wait window. It reverses any electronic invoice, then runs or defers
' the fiscal cancel through AnnullaScontrinoSuStampante. If allowed, it then reverses wallet and
' payment-provider charges, removes cinema transaction rows, adjusts the document counter and
' deletes the document, gathering one outcome line per step into a checklist dialog.
' CaptureStornoModPagProviderMessage is attached to each payment provider's Operation event only
' while that provider's reversal runs, and it relays progress text to the shared wait-window
' field. ExtractDescriptionAndValueScontrinoFiscale separately splits a printed line into its text
' and its trailing amount.
Imports ClassiArticolo.ClassiArticoli
Imports ClassiInterfaccia

Namespace EvBox
Partial Public Class frmBoxBar
    Inherits ClassiInterfaccia.frmBase

#Region " Metodi preesistenti stampante Ematron "


    ''' <summary>
    ''' Returns True when the fiscal cancel succeeded or was deferred to the end of printing; the
    ''' value does not reflect the management-side steps. If Documento is Nothing or its IdDoc is
    ''' not positive, only the e-invoice step runs and the result is False. The wait window is
    ''' closed and disposed on every path.
    ''' </summary>
    Private Function AnnulloScontrino(ByVal FaseStampaScontrino As DefFaseDiStampaScontrino) As Boolean
        Dim lStornaFiscale As Boolean = False
        ' Collects frmCheckOperazioni items in step order; they are shown together in the results
        ' dialog only if the management cancel goes ahead.
        Dim oList As New Collection

        ' The wait window is kept in a field so CaptureStornoModPagProviderMessage can update it
        ' while provider calls run; Refresh and DoEvents let it paint before the blocking work
        ' starts.
        Me.oFrmWaitAnnulloScontrino = New ClassiInterfaccia.frmWaitMessage
        Me.oFrmWaitAnnulloScontrino.Message = "Annullo fiscale e gestionale..."
        Me.oFrmWaitAnnulloScontrino.Title = "Annullo"
        Me.oFrmWaitAnnulloScontrino.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.oFrmWaitAnnulloScontrino.Location = New Point(1, 1)
        Me.oFrmWaitAnnulloScontrino.TopMost = True
        Me.oFrmWaitAnnulloScontrino.Show()
        Me.oFrmWaitAnnulloScontrino.Refresh()
        Application.DoEvents()

        Try
            ' A pending e-invoice check is reversed only when its enabled actions include
            ' StornoDocument; any failure is ignored and the field is cleared afterwards either
            ' way, so a later cancel does not repeat this step.
            If Me.oItemCheckFatturaElettronicaSent IsNot Nothing Then
                Try
                    Dim lstActionsEnabled As List(Of ClassiAnagrafica.defCheckAnagraficaActions)
                    lstActionsEnabled = Me.oItemCheckFatturaElettronicaSent.ActionsEnabled(Me.Connection)
                    If lstActionsEnabled IsNot Nothing AndAlso lstActionsEnabled.Count > 0 Then
                        If lstActionsEnabled.Contains(ClassiAnagrafica.defCheckAnagraficaActions.StornoDocument) Then
                            Me.oItemCheckFatturaElettronicaSent.StornoDocument(Me.Connection, Me.Documento.IdDoc, "")
                        End If
                    End If
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
        End Try
        Me.oItemCheckFatturaElettronicaSent = Nothing

        Try
            ' Every remaining step needs a saved document; with an IdDoc of 0 nothing is
            ' cancelled.
            If Me.Documento IsNot Nothing AndAlso Me.Documento.IdDoc > 0 Then

                ' For these two printer models no fiscal cancel is attempted. lStornaFiscale stays
                ' False, so flow jumps straight to the confirmation prompt below, and the operator
                ' must answer Yes for the management cancel to proceed.
                If Me.Printer IsNot Nothing AndAlso (Me.Printer.Modello = "CUSTOM KUBE F" OrElse Me.Printer.Modello = "CUSTOM KUBE F WIN7GREATER") Then
                    'Nessun annullo fiscale
                    lStornaFiscale = False
                    GoTo lblProsegui
                End If

                If Me.Printer IsNot Nothing AndAlso Me.Printer.Modello = "CUSTOM KUBE F ROMANIA" Then
                    Try
                        Me.oFrmWaitAnnulloScontrino.Message = "Annullo su stampante fiscale..."
                        Me.oFrmWaitAnnulloScontrino.Refresh()
                        Application.DoEvents()
                        ' When called at the end of receipt printing, the fiscal cancel is left to
                        ' the printing callers and counted as done here, so the management cancel
                        ' then proceeds without a prompt.
                        If FaseStampaScontrino = DefFaseDiStampaScontrino.AllaFineStampaScontrino Then
                            'Lo Storno avverrà alla fine dei caller della stampa
                            lStornaFiscale = True
                        Else
                            ' On failure the printer error is surfaced in the background and
                            ' ReflectorStatus is refreshed from the printer's current state.
                            lStornaFiscale = Me.AnnullaScontrinoSuStampante()
                            If Not lStornaFiscale Then
                                Me.BackGroundMessagePrinterError(lStornaFiscale, "")
                                Me.ReflectorStatus = GetDecodeReflectorStatus(Me.Printer)
                            End If
                        End If
                    Catch ex As Exception
                        BoxMsgBox.TopMostMessage("Errore durante l'annullo sulla stampante fiscale." & _
                                                 IIf(Me.Printer.ErrorDescription.Trim <> "", vbCrLf & vbCrLf & Me.Printer.ErrorDescription & vbCrLf, ""), MsgBoxStyle.Critical)
                        lStornaFiscale = False
                    End Try
                    ' Exactly one fiscal outcome line is added, with the printer's error text as
                    ' detail on failure when that text is not blank.
                    If lStornaFiscale Then
                        oList.Add(frmCheckOperazioni.GetNewItem(CheckState.Checked, "Annullo sulla stampante fiscale OK"))
                    Else
                        oList.Add(frmCheckOperazioni.GetNewItem(CheckState.Unchecked, "Annullo sulla stampante fiscale FALLITO", IIf(Me.Printer.ErrorDescription.Trim <> "", Me.Printer.ErrorDescription, "")))
                    End If
                Else
                    ' Reached for any other model and also when Printer is Nothing;
                    ' AnnullaScontrinoSuStampante returns False when there is no fiscal printer.
                    Try
                        Me.oFrmWaitAnnulloScontrino.Message = "Annullo su stampante fiscale..."
                        Me.oFrmWaitAnnulloScontrino.Refresh()
                        Application.DoEvents()
                        If FaseStampaScontrino = DefFaseDiStampaScontrino.AllaFineStampaScontrino Then
                            'Lo Storno fiscale avverrà alla fine dei caller della stampa
                            lStornaFiscale = True
                        Else
                            lStornaFiscale = Me.AnnullaScontrinoSuStampante()
                            If Not lStornaFiscale Then
                                Me.BackGroundMessagePrinterError(lStornaFiscale, "")
                                Me.ReflectorStatus = GetDecodeReflectorStatus(Me.Printer)
                            End If
                        End If
                    Catch ex As Exception
                        BoxMsgBox.TopMostMessage("Errore durante l'annullo sulla stampante fiscale." & _
                                                 IIf(Me.Printer.ErrorDescription.Trim <> "", vbCrLf & vbCrLf & Me.Printer.ErrorDescription & vbCrLf, ""), MsgBoxStyle.Critical)
                        lStornaFiscale = False
                    End Try
                    If lStornaFiscale Then
                        oList.Add(frmCheckOperazioni.GetNewItem(CheckState.Checked, "Annullo sulla stampante fiscale OK"))
                    Else
                        oList.Add(frmCheckOperazioni.GetNewItem(CheckState.Unchecked, "Annullo sulla stampante fiscale FALLITO", IIf(Me.Printer.ErrorDescription.Trim <> "", Me.Printer.ErrorDescription, "")))
                    End If
                End If

lblProsegui:
                ' The management cancel defaults to the fiscal outcome. After a fiscal failure the
                ' operator decides through the Yes/No prompt, and answering No skips every
                ' remaining step, including the results dialog.
                Dim lStornaGestionale As Boolean = lStornaFiscale
                If Not lStornaFiscale Then
                    lStornaGestionale = ClassiInterfaccia.BoxMsgBox.TopMostMessage("Annullo sulla stampante fiscale FALLITO." & _
                                               IIf(Me.Printer.ErrorDescription.Trim <> "", vbCrLf & vbCrLf & Me.Printer.ErrorDescription & vbCrLf, "") & _
                                               vbCrLf & "Procedere comunque con l'annullo dello scontrino gestionale ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes
                End If
                If lStornaGestionale Then
                    'ANNULLO GESTIONALE

                    Me.oFrmWaitAnnulloScontrino.Message = "Annullo scontrino Gestionale..."
                    Me.oFrmWaitAnnulloScontrino.Refresh()
                    Application.DoEvents()

                    'EVENTUALE STORNO ADDEBITO BORSELLINO

                    Dim oItemAnnulloAddebitoBorsellino As frmCheckOperazioni.clsItemCheck = Nothing
                    ' Wallet reversal needs the card from the last emission with its own
                    ' connection and a positive store id. Only payments with an IdPag, a positive
                    ' amount and a wallet payment mode are considered.
                    If Me.oBorsellinoCOM IsNot Nothing AndAlso Me.oBorsellinoCOM.TesseraUltimaEmissione IsNot Nothing AndAlso Me.oBorsellinoCOM.TesseraUltimaEmissione.ConnessioneBorsellino IsNot Nothing AndAlso Me.oBorsellinoCOM.TesseraUltimaEmissione.IdNegozioAgg > 0 AndAlso Me.Documento.Scadenze IsNot Nothing Then
                        For Each oScadenza As ClassiArticolo.ClassiArticoli.clsScadenza In Me.Documento.Scadenze
                            If oScadenza.Pagamenti IsNot Nothing Then
                                For Each oPagamento As ClassiArticolo.ClassiArticoli.clsPagamento In oScadenza.Pagamenti
                                    If oPagamento.IdPag > 0 AndAlso oPagamento.ImportoPagamento > 0 AndAlso oPagamento.ModPag IsNot Nothing AndAlso oPagamento.ModPag.Borsellino Then
                                        Me.oFrmWaitAnnulloScontrino.Message = "Annullo addebito borsellino..."
                                        Me.oFrmWaitAnnulloScontrino.Refresh()
                                        Application.DoEvents()
                                        ' Looks up the wallet usage records tied to this document,
                                        ' due date and payment, so that each can be reversed by
                                        ' its operation id.
                                        Dim oListUtilizzi As Borsellino.clsUtilizzoDettaglio() = Borsellino.clsTessera.GetIdUtilizzoEvolutionFromIdPag(Me.oBorsellinoCOM.TesseraUltimaEmissione.ConnessioneBorsellino, Me.Connection, Me.oBorsellinoCOM.TesseraUltimaEmissione.IdNegozioAgg, Me.oBorsellinoCOM.TesseraUltimaEmissione.IdTessera, Me.Documento.IdDoc, oScadenza.IdScad, oPagamento.IdPag)
                                        Dim lStornoOK As Boolean = False
                                        System.Windows.Forms.Application.DoEvents()
                                        If oListUtilizzi IsNot Nothing AndAlso oListUtilizzi.Length > 0 Then
                                            For Each oUtilizzi As Borsellino.clsUtilizzoDettaglio In oListUtilizzi
                                                ' lStornoOK ends up holding the result of the last
                                                ' reversal in the list; with no records it stays
                                                ' False.
                                                lStornoOK = Me.oBorsellinoCOM.TesseraUltimaEmissione.StornoUtilizzo(oUtilizzi.IdOperazione)
                                                System.Windows.Forms.Application.DoEvents()
                                            Next
                                        End If
                                        Try
                                            ' The payment row is set to IDSTATO 0 only after a
                                            ' successful reversal; a database error here is
                                            ' ignored.
                                            If lStornoOK AndAlso oPagamento.IdPag > 0 Then
                                                Me.Connection.ExecuteNonQuery("UPDATE PAGAMENTI SET IDSTATO = 0 WHERE IDPAG = :pIDPAG", New Priradex.Data.clsParameters(":pIDPAG", oPagamento.IdPag))
                                            End If
                                        Catch ex As Exception
                                        End Try
                                        ' Only the first wallet payment produces a checklist line,
                                        ' so with two wallet payments the line shows the first
                                        ' one's outcome.
                                        If oItemAnnulloAddebitoBorsellino Is Nothing Then
                                            oItemAnnulloAddebitoBorsellino = frmCheckOperazioni.GetNewItem(IIf(lStornoOK, CheckState.Checked, CheckState.Unchecked), "Annullo addebito Borsellino " & IIf(lStornoOK, "OK", "FALLITO"))
                                        End If
                                    End If
                                Next
                            End If
                        Next
                    End If
                    If oItemAnnulloAddebitoBorsellino IsNot Nothing Then
                        oList.Add(oItemAnnulloAddebitoBorsellino)
                    End If

                    ' Each payment provider used by the sale is reversed in turn.
                    ' oModPagProviderUsed is overwritten with the current one, so the handler
                    ' wiring and the calls target it.
                    If Me.oListModPagProvidersUsed IsNot Nothing AndAlso Me.oListModPagProvidersUsed.Count > 0 Then
                        For Each kvp As KeyValuePair(Of String, ClassiArticolo.ClassiArticoli.IModPagProvider) In Me.oListModPagProvidersUsed
                            Me.oModPagProviderUsed = kvp.Value
                            Dim oItemAnnulloPagamento As frmCheckOperazioni.clsItemCheck = Nothing
                            ' Read before the reversal so the matching payment rows can be marked
                            ' once the reversal is confirmed.
                            Dim oModPagSpecificoUsed As ClassiArticolo.ClassiArticoli.clsModPag = Me.oModPagProviderUsed.ModPagSpecificoUsed
                            Dim lStornoTransazioneRemotaOK As Boolean = False
                            ' The handler is attached only for this provider's reversal and
                            ' removed after the Try, so progress messages reach the wait window
                            ' without handlers piling up across iterations.
                            AddHandler Me.oModPagProviderUsed.Operation, AddressOf Me.CaptureStornoModPagProviderMessage
                            Try
                                Dim oEx As System.Exception = Nothing
                                ' Each attempt runs Check, then Storno only if Check passed. On
                                ' failure the operator may retry; answering No leaves the loop
                                ' with the last exception kept in oEx for the checklist detail.
                                Do While Not lStornoTransazioneRemotaOK
                                    oEx = Nothing
                                    lStornoTransazioneRemotaOK = Me.oModPagProviderUsed.Check(Me.Connection, Me.Documento, oEx)
                                    If lStornoTransazioneRemotaOK Then
                                        lStornoTransazioneRemotaOK = Me.oModPagProviderUsed.Storno(Me.Connection, Me.Documento, oEx)
                                    End If
                                    If Not lStornoTransazioneRemotaOK Then
                                        Dim StrMsgEx As String = ""
                                        If oEx IsNot Nothing Then
                                            StrMsgEx = vbCrLf & oEx.Message
                                        End If
                                        If BoxMsgBox.Message("Storno pagamento Fallito" & StrMsgEx & vbCrLf & "Riprovare ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) <> MsgBoxResult.Yes Then
                                            Exit Do
                                        End If
                                    End If
                                Loop
                                If lStornoTransazioneRemotaOK Then
                                    oItemAnnulloPagamento = frmCheckOperazioni.GetNewItem(CheckState.Checked, "Annullo pagamento OK")
                                Else
                                    If oEx IsNot Nothing Then
                                        oItemAnnulloPagamento = frmCheckOperazioni.GetNewItem(CheckState.Unchecked, "Annullo pagamento FALLITO", oEx.Message)
                                    Else
                                        oItemAnnulloPagamento = frmCheckOperazioni.GetNewItem(CheckState.Unchecked, "Annullo pagamento FALLITO")
                                    End If
                                End If
                            Catch ex As Exception
                                oItemAnnulloPagamento = frmCheckOperazioni.GetNewItem(CheckState.Unchecked, "Annullo transazione FALLITO", ex.Message)
                            End Try
                            RemoveHandler Me.oModPagProviderUsed.Operation, AddressOf Me.CaptureStornoModPagProviderMessage
                            If oItemAnnulloPagamento IsNot Nothing Then
                                oList.Add(oItemAnnulloPagamento)
                            End If

                            ' After a confirmed remote reversal, every payment of the document
                            ' whose payment mode id equals the provider's specific mode is set to
                            ' IDSTATO 0.
                            If lStornoTransazioneRemotaOK AndAlso oModPagSpecificoUsed IsNot Nothing AndAlso Me.Documento.Scadenze IsNot Nothing Then
                                For Each oScadenza As ClassiArticolo.ClassiArticoli.clsScadenza In Me.Documento.Scadenze
                                    If oScadenza.Pagamenti IsNot Nothing Then
                                        For Each oPagamento As ClassiArticolo.ClassiArticoli.clsPagamento In oScadenza.Pagamenti
                                            If oPagamento.IdPag > 0 AndAlso oPagamento.ModPag IsNot Nothing AndAlso oPagamento.ModPag.IdModPag = oModPagSpecificoUsed.IdModPag Then
                                                Me.Connection.ExecuteNonQuery("UPDATE PAGAMENTI SET IDSTATO = 0 WHERE IDPAG = :pIDPAG", New Priradex.Data.clsParameters(":pIDPAG", oPagamento.IdPag))
                                            End If
                                        Next
                                    End If
                                Next
                            End If
                        Next
                    End If
                    Dim oItemAnnulloTransazione As frmCheckOperazioni.clsItemCheck = Nothing
                    ' Cinema transaction rows are removed only when detail writing is enabled and
                    ' the document carries a transaction id.
                    If Me.lWriteDetailsOnCinema AndAlso Me.Documento.IdTransaction > 0 Then
                        Me.oFrmWaitAnnulloScontrino.Message = "Annullo transazione..."
                        Me.oFrmWaitAnnulloScontrino.Refresh()
                        Application.DoEvents()
                        Dim lStornoTransazioneOK As Boolean = False
                        Try
                            Dim CodiceNegozio As String = ""
                            ' If the connection cannot be obtained or is not open, no checklist
                            ' line is added for this step.
                            Dim ConnessionCinema As Priradex.Data.IConnection = GetConnessioneCinema(CodiceNegozio, Me.cConnectionName)
                            If ConnessionCinema IsNot Nothing AndAlso _
                               ConnessionCinema.State = ConnectionState.Open Then
                                ' The six deletes run in one transaction. If all succeed,
                                ' EndTransaction commits them; if any fails, lStornoTransazioneOK
                                ' stays False and RollBack undoes the earlier deletes.
                                ConnessionCinema.BeginTransaction()
                                Try
                                    Dim sSQL As String = ""
                                    sSQL = "delete from evo_trans_reparti where idtransaction = :pIDTRANSACTION"
                                    ConnessionCinema.ExecuteNonQuery(sSQL, New Priradex.Data.clsParameters(":pIDTRANSACTION", Me.Documento.IdTransaction))
                                    sSQL = "delete from evo_transaction where idtransaction = :pIDTRANSACTION"
                                    ConnessionCinema.ExecuteNonQuery(sSQL, New Priradex.Data.clsParameters(":pIDTRANSACTION", Me.Documento.IdTransaction))
                                    sSQL = "delete from evo_trans_reparti_archive where idtransaction = :pIDTRANSACTION"
                                    ConnessionCinema.ExecuteNonQuery(sSQL, New Priradex.Data.clsParameters(":pIDTRANSACTION", Me.Documento.IdTransaction))
                                    sSQL = "delete from evo_transaction_archive where idtransaction = :pIDTRANSACTION"
                                    ConnessionCinema.ExecuteNonQuery(sSQL, New Priradex.Data.clsParameters(":pIDTRANSACTION", Me.Documento.IdTransaction))
                                    sSQL = "delete from rpt_evo_trans_reparti where idtransaction = :pIDTRANSACTION"
                                    ConnessionCinema.ExecuteNonQuery(sSQL, New Priradex.Data.clsParameters(":pIDTRANSACTION", Me.Documento.IdTransaction))
                                    sSQL = "delete from rpt_evo_transaction where idtransaction = :pIDTRANSACTION"
                                    ConnessionCinema.ExecuteNonQuery(sSQL, New Priradex.Data.clsParameters(":pIDTRANSACTION", Me.Documento.IdTransaction))
                                    lStornoTransazioneOK = True
                                Catch ex As Exception
                                End Try
                                If lStornoTransazioneOK Then
                                    ConnessionCinema.EndTransaction()
                                    oItemAnnulloTransazione = frmCheckOperazioni.GetNewItem(CheckState.Checked, "Annullo transazione OK")
                                Else
                                    oItemAnnulloTransazione = frmCheckOperazioni.GetNewItem(CheckState.Unchecked, "Annullo transazione FALLITA", "Verificare reportistica")
                                    ConnessionCinema.RollBack()
                                End If
                            End If
                        Catch ex As Exception
                        End Try
                    End If
                    If oItemAnnulloTransazione IsNot Nothing Then
                        oList.Add(oItemAnnulloTransazione)
                    End If


                    Me.oFrmWaitAnnulloScontrino.Message = "Eliminazione Scontrino fiscale..."
                    Me.oFrmWaitAnnulloScontrino.Refresh()
                    Application.DoEvents()

                    ' Called while the document still exists, before the counter adjustment and
                    ' the deletion.
                    Me.Documento.BackupAnnulloTecnicoDocumento()
                    Try
                        ' For an immediate invoice, the progressive counter is stepped back only
                        ' when this invoice holds the latest number. For example, Contatore 41
                        ' with a stored read-only value of 42 passes 40 to
                        ' SetProgressivoDocumento. Any other pair is left alone, and errors are
                        ' ignored.
                        If Me.Documento.TipoDocumento IsNot Nothing AndAlso Me.Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then ' Fattura?
                            'controllo che il numero corrente del progressivo sia quello passato e in caso negartivo lo metto a posto
                            Dim lngNumeroProgressivoCorrente As Long = Me.Documento.Contatore
                            Dim lngNumeroProgressivoAttuale As Long = ClassiArticolo.ClassiArticoli.clsProgressivoDocumento.GetProgressivoDocumentoReadOnly(Me.Connection, Me.Documento.TipoDocumento.IdTipoDocumento)
                            If lngNumeroProgressivoCorrente = lngNumeroProgressivoAttuale - 1 Then
                                'Stornare il progressivo
                                ClassiArticolo.ClassiArticoli.clsProgressivoDocumento.SetProgressivoDocumento(Me.Connection, False, Me.Documento.TipoDocumento.IdTipoDocumento, lngNumeroProgressivoCorrente - 1, 0)
                            End If
                        End If
                    Catch ex As Exception

                    End Try

                    ' On success the in-memory document state is reset to Default. If an e-invoice
                    ' export record is linked, that record is marked CANCELLATO and the id is
                    ' cleared so it is not updated a second time.
                    If Me.Documento.EliminaDocumento Then
                        oList.Add(frmCheckOperazioni.GetNewItem(CheckState.Checked, "Annullo scontrino gestionale OK"))
                        Me.Documento.StatoDocumento = ClassiArticolo.ClassiArticoli.clsDocumento.DefStatoDocumento.Default
                        If Me.IdExpEF_Documento > 0 Then
                            ClassiAnagrafica.clsCheckAnagrafica.ExpEFDocumentoSetStato(Me.Connection, Me.Documento.IdDoc, ClassiAnagrafica.clsCheckAnagrafica.defEF_Stato_Documento.CANCELLATO)
                            Me.IdExpEF_Documento = 0
                        End If
                    Else
                        oList.Add(frmCheckOperazioni.GetNewItem(CheckState.Unchecked, "Annullo scontrino gestionale FALLITO"))
                    End If

                    Me.oFrmWaitAnnulloScontrino.Message = "Annullo terminato."
                    Me.oFrmWaitAnnulloScontrino.Refresh()
                    Application.DoEvents()
                    ' The closing line reflects only the fiscal outcome, so a failed wallet,
                    ' payment or deletion step can still be followed by a "terminated correctly"
                    ' line.
                    If lStornaFiscale Then
                        oList.Add(frmCheckOperazioni.GetNewItem(CheckState.Checked, "Annullo terminato correttamente"))
                    Else
                        oList.Add(frmCheckOperazioni.GetNewItem(CheckState.Unchecked, "Annullo terminato con errori"))
                    End If


                    ' Modal and top-most, so the operator must acknowledge all outcomes before the
                    ' form continues.
                    Dim oFrmResults As New frmCheckOperazioni
                    oFrmResults.Title = "Annullo"
                    For Each oItem As frmCheckOperazioni.clsItemCheck In oList
                        oFrmResults.AddItem(oItem)
                    Next
                    oFrmResults.TopMost = True
                    oFrmResults.ShowDialog()
                    oFrmResults.Close()
                    oFrmResults.Dispose()
                End If
            End If
        Catch ex As Exception
            ' An unexpected error anywhere in the main block reports the whole cancel as failed,
            ' whatever steps were already done.
            lStornaFiscale = False
        End Try
        Me.oFrmWaitAnnulloScontrino.Close()
        Me.oFrmWaitAnnulloScontrino.Dispose()
        Application.DoEvents()
        Return lStornaFiscale
    End Function
    ''' <summary>
    ''' Handler for a payment provider's Operation event, attached only during that provider's
    ''' reversal. It shows the text on the wait window and swallows display errors, so they never
    ''' propagate into the provider's call.
    ''' </summary>
    Private Sub CaptureStornoModPagProviderMessage(ByVal Message As String)
        Try
            If Me.oFrmWaitAnnulloScontrino IsNot Nothing Then
                Me.oFrmWaitAnnulloScontrino.Message = Message
                Me.oFrmWaitAnnulloScontrino.Refresh()
                Application.DoEvents()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns False without contacting the printer when there is no printer or it is not fiscal.
    ''' When AnnullaScontrino returns False, the operator is asked to retry, and the loop repeats
    ''' until success or a No. An exception shows one critical message and ends without a retry.
    ''' </summary>
    Private Function AnnullaScontrinoSuStampante() As Boolean
        Dim lEliminato As Boolean = False
        If Me.Printer IsNot Nothing AndAlso Me.lPrinterFiscale Then
            Dim lAvanti As Boolean = True
            Do While lAvanti
                lAvanti = False
                Try
                    If Me.Printer.AnnullaScontrino(Me.Documento.IdDoc) Then
                        lEliminato = True
                        lAvanti = False
                    Else
                        Dim StrMsg As String = "Annullo emissione fallito."
                        If Me.Printer.ErrorDescription.Trim <> "" Then
                            StrMsg &= vbCrLf & Me.Printer.ErrorDescription
                        End If
                        StrMsg &= vbCrLf & "Riprovare ?"
                        lAvanti = BoxMsgBox.TopMostMessage(StrMsg, MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes
                    End If
                Catch ex As Exception
                    lEliminato = False
                    BoxMsgBox.TopMostMessage("Errore durante l'annullo sulla stampante fiscale", MsgBoxStyle.Critical)
                    lAvanti = False
                End Try
            Loop
        End If
        Return lEliminato
    End Function

#End Region

#Region "metodi arrivati dopo modifica metodi di stampa (26/05/2008)"

    ''' <summary>
    ''' Fornendo una linea terminante con un valore corrispondente a cifre numeriche le isola e le elimina. I puntini non vengono eliminati ma sono in carico al cliente.
    ''' </summary>
    Private Function ExtractDescriptionAndValueScontrinoFiscale(ByVal Line As String, ByRef Descrizione As String, ByRef Importo As Decimal) As Boolean
        ' Scans from the right, moving each digit, dot or comma into the value until another
        ' character appears; what remains, right-trimmed, becomes the description. Example: "CAFFE
        ' 1,50" gives value "1,50" and description "CAFFE".
        Dim lOK As Boolean = False
        Dim StrVal As String = ""
        Dim StrDescr As String = ""
        ' A Nothing line is treated as empty, which yields False.
        Dim StrTmp As String = CStr(IIf(Line IsNot Nothing, Line, ""))
        Dim len As Integer = StrTmp.Length
        If len > 0 Then
            Dim c As Char
            Dim lGo As Boolean = True
            While lGo AndAlso len > 0
                'Prelevo l'ultimo carattere della stringa
                c = StrTmp.Substring(len - 1, 1)
                'Verifico se il carattere fa parte del valore
                If "0123456789.,".Contains(c) Then
                    'Ho selezionato un cifra e la prelevo accodandola 
                    StrVal = c & StrVal
                    lGo = True
                    StrTmp = StrTmp.Substring(0, len - 1)
                    len = StrTmp.Length
                Else
                    lGo = False
                End If
            End While
            ' When the whole line is numeric, len reaches 0 and the description stays empty.
            If len > 0 Then
                StrDescr = StrTmp.TrimEnd
            End If
        End If

        'Correzione da etron USD
        If StrVal.Contains(".") Then
            ' Dots are dropped, so "1.234,50" becomes "1234,50". Dots touching the amount are also
            ' taken in by the scan: "CAFFE.....1,50" collects ".....1,50", which becomes "1,50",
            ' leaving "CAFFE" as the description.
            StrVal = StrVal.Replace(".", "")
        End If

        ' IsNumeric and CDec follow the current culture, so the comma is read as a decimal
        ' separator only under a culture that uses it. On failure, the ByRef outputs are left
        ' untouched and False is returned.
        If StrVal.Trim <> "" AndAlso IsNumeric(StrVal) Then
            lOK = True
            Importo = CDec(StrVal)
            Descrizione = StrDescr
        Else
            lOK = False
        End If
        Return lOK
    End Function


#End Region
End Class
End Namespace
