' Lets the user narrow the list of documents that can be voided, by till, by operator or by a
' number typed on an on-screen keypad, and then void selected rows of the current document. Each
' filter handler stores its choice in a form field (nIdPostazioneFilter, nIdOperatoreFilter,
' nIdDocFilter) and calls LoadGrid to refresh the list. The void handler runs a chain of checks
' and confirmations that share one flag, so the first refusal skips every later step. Only when
' all pass does it void the whole document (TaxFree case) or the selected rows through
' StornoVenditaExec, which asks for a reason first.
Imports Priradex.Data
Imports Priradex

Namespace EvBox
Partial Public Class frmStorni
    Inherits ClassiInterfaccia.frmBase




#Region "FiltroSerie"
    ''' <summary>
    ''' Opens a menu of tills built from the postazioni table and, on a valid choice, sets
    ''' nIdPostazioneFilter and reloads the grid.
    ''' </summary>
    Private Sub btnCassa_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCassa.Click
        ' While any restriction flag is set, the till filter cannot be changed and only a
        ' message is shown.
        If lCanStornoDocumentiStessaSESSIONE Or lCanStornoDocumentiStessoOPERATORE Or lCanStornoDocumentiStessaPOSTAZIONE Then
            Dim cMessTemp As String = ""
            ' VB gives And and AndAlso the same precedence, so this reads (SESSIONE AndAlso
            ' session exists) And POSTAZIONE; together with the next branch, the session message
            ' appears whenever the session flag is set and a session exists, and the till message
            ' appears in every other case.
            If lCanStornoDocumentiStessaSESSIONE AndAlso Not oClientPc.Sessione Is Nothing And lCanStornoDocumentiStessaPOSTAZIONE Then
                cMessTemp = "E' possibile annullare solo documenti della stessa sessione."
            ElseIf lCanStornoDocumentiStessaSESSIONE AndAlso Not oClientPc.Sessione Is Nothing And Not lCanStornoDocumentiStessaPOSTAZIONE Then
                cMessTemp = "E' possibile annullare solo documenti della stessa sessione."
            ElseIf Not lCanStornoDocumentiStessaSESSIONE AndAlso oClientPc.Sessione Is Nothing And lCanStornoDocumentiStessaPOSTAZIONE Then
                cMessTemp = "E' possibile annullare solo documenti emessi da questa postazione."
            Else
                cMessTemp = "E' possibile annullare solo documenti emessi da questa postazione."
            End If
            ClassiInterfaccia.BoxMsgBox.Message(cMessTemp, MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
        Else
            Try
                Dim cSql As String = "select idpostazione, descr from postazioni order by descr"
                Dim oRSTemp As IRecordSet = oConnection.ExecuteQuery(cSql)
                Dim oOptions As New Collection
                ' The first entry carries id 0, which stands for all tills; the third argument is
                ' the count before adding, so entries get 0, 1, 2 and so on in order.
                oOptions.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Tutte le casse", "IDPOSTAZIONE_0#Tutte le casse", oOptions.Count))
                While Not oRSTemp.EOF
                    ' Each option value packs the id and the label as "IDPOSTAZIONE_<id>#<descr>"
                    ' so the chosen result can be split back into both.
                    oOptions.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu(oRSTemp.Fields("descr").Value.ToString, "IDPOSTAZIONE_" & oRSTemp.Fields("idpostazione").Value.ToString.Trim & "#" & oRSTemp.Fields("descr").Value.ToString, oOptions.Count))
                    oRSTemp.MoveNext()
                End While
                oRSTemp.Close()

                Dim cRes As String = ClassiInterfaccia.BoxMsgBox.MessageMenuFreeResult("Cassa", "Selezionare una cassa", oOptions, True, New Font(Font.Name, 12D, FontStyle.Bold))
                ' A blank or unprefixed result means the menu was dismissed, and the filter and
                ' button text stay as they were.
                If cRes.Trim <> "" AndAlso cRes.StartsWith("IDPOSTAZIONE_") Then
                    If cRes.Contains("#") Then
                        ' Example: "IDPOSTAZIONE_12#Cassa 1" loses its prefix to give "12#Cassa
                        ' 1", so part 0 sets the filter to 12 and part 1 becomes the button
                        ' caption.
                        nIdPostazioneFilter = Long.Parse(cRes.Replace("IDPOSTAZIONE_", "").Split("#")(0))
                        btnCassa.Text = cRes.Replace("IDPOSTAZIONE_", "").Split("#")(1)
                    Else
                        nIdPostazioneFilter = Long.Parse(cRes.Replace("IDPOSTAZIONE_", ""))
                    End If
                    LoadGrid()
                End If

            Catch ex As Exception

            End Try

        End If
        ' Runs on every path, including the blocked case and an empty catch, so keyboard focus is
        ' always restored.
        SetFocusOnKey()
    End Sub
    ''' <summary>
    ''' Same flow as the till filter, for operators. Only the session and operator flags block it
    ''' here, so the till restriction alone does not lock this filter.
    ''' </summary>
    Private Sub btnOperatore_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOperatore.Click
        If lCanStornoDocumentiStessaSESSIONE Or lCanStornoDocumentiStessoOPERATORE Then
            Dim cMessTemp As String = ""
            If lCanStornoDocumentiStessaSESSIONE AndAlso Not oClientPc.Sessione Is Nothing And lCanStornoDocumentiStessoOPERATORE Then
                cMessTemp = "E' possibile annullare solo documenti della stessa sessione."
            ElseIf lCanStornoDocumentiStessaSESSIONE AndAlso Not oClientPc.Sessione Is Nothing And Not lCanStornoDocumentiStessoOPERATORE Then
                cMessTemp = "E' possibile annullare solo documenti della stessa sessione."
            ElseIf Not lCanStornoDocumentiStessaSESSIONE AndAlso oClientPc.Sessione Is Nothing And lCanStornoDocumentiStessoOPERATORE Then
                cMessTemp = "E' possibile annullare solo documenti dello stesso operatore."
            Else
                cMessTemp = "E' possibile annullare solo documenti dello stesso operatore."
            End If
            ClassiInterfaccia.BoxMsgBox.Message(cMessTemp, MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
        Else
            Try
                ' The label falls back from surname to login to a single space, then appends the
                ' first name, e.g. a null surname, login "abc" and first name "def" give "abc
                ' def".
                Dim cSql As String = "select idoperatore, nvl(cognome,nvl(login,' '))||' '||nvl(nome,'') as descr from operatori order by cognome,login,nome"
                Dim oRSTemp As IRecordSet = oConnection.ExecuteQuery(cSql)
                Dim oOptions As New Collection
                oOptions.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Tutti gli operatori", "IDOPERATORE_0#Tutti gli operatori", oOptions.Count))
                While Not oRSTemp.EOF
                    oOptions.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu(oRSTemp.Fields("descr").Value.ToString, "IDOPERATORE_" & oRSTemp.Fields("idoperatore").Value.ToString.Trim & "#" & oRSTemp.Fields("descr").Value.ToString.Trim, oOptions.Count))
                    oRSTemp.MoveNext()
                End While
                oRSTemp.Close()

                Dim cRes As String = ClassiInterfaccia.BoxMsgBox.MessageMenuFreeResult("Operatore", "Selezionare un operatore", oOptions, True, New Font(Font.Name, 12D, FontStyle.Bold))
                If cRes.Trim <> "" AndAlso cRes.StartsWith("IDOPERATORE_") Then
                    If cRes.Contains("#") Then
                        nIdOperatoreFilter = Long.Parse(cRes.Replace("IDOPERATORE_", "").Split("#")(0))
                        btnOperatore.Text = cRes.Replace("IDOPERATORE_", "").Split("#")(1)
                    Else
                        nIdOperatoreFilter = Long.Parse(cRes.Replace("IDOPERATORE_", ""))
                    End If
                    LoadGrid()
                End If

            Catch ex As Exception

            End Try
        End If
        SetFocusOnKey()
    End Sub
#End Region

#Region "Numero Doc"
    Private Sub btnNumeroDoc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNumeroDoc.Click
        ShowNumeroDoc()
    End Sub

    ''' <summary>
    ''' Opens the keypad panel and disables the search and grid panels so that only keypad input is
    ''' accepted until DELETE or ENTER closes it.
    ''' </summary>
    Private Sub ShowNumeroDoc()
        pnlSearch.Enabled = False
        pnlGrid.Enabled = False
        lblSearchNumDoc.Text = ""
        ' Clears any earlier number filter while the user types a new one.
        nIdDocFilter = 0
        pnlNumeroDoc.Visible = True
        pnlNumeroDoc.BringToFront()
        lblSearchNumDoc.Focus()
    End Sub

    ''' <summary>
    ''' Handles keypad keys: DELETE cancels, ENTER applies, and any other key appends its character
    ''' to the typed number.
    ''' </summary>
    Private Sub CaptureKeybordButtonPressed(ByVal oTasto As ClassiInterfaccia.usrTasto)

        ' Cancelling clears the filter but does not reload the grid.
        If oTasto.ValueChar = "DELETE" Then
            nIdDocFilter = 0
            pnlSearch.Enabled = True
            pnlGrid.Enabled = True
            pnlNumeroDoc.Visible = False
            lblSearchNumDoc.Text = ""

        ElseIf oTasto.ValueChar = "ENTER" Then
            nIdDocFilter = 0
            pnlSearch.Enabled = True
            pnlGrid.Enabled = True
            pnlNumeroDoc.Visible = False

            ' Example: keys 1, 2, 3 then ENTER give "123", so the filter becomes 123 and the grid
            ' reloads. Empty or non-numeric text leaves the filter at 0 and the grid is not
            ' reloaded.
            If IsNumeric(lblSearchNumDoc.Text) Then
                Long.TryParse(lblSearchNumDoc.Text, nIdDocFilter)
            End If
            lblSearchNumDoc.Text = ""
            If nIdDocFilter > 0 Then
                LoadGrid()
            End If
        Else
            lblSearchNumDoc.Text &= oTasto.ValueChar
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Voids the selected rows of the current document after a fixed chain of checks. Each step
    ''' runs only while lCheckDocOk is still True, so the first failure or "No" answer ends the
    ''' chain.
    ''' </summary>
    Private Sub btnStornoVendita_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStornoVendita.Click
        ' Auto-scroll is stopped first so the displayed document cannot change while dialogs are
        ' open.
        StopTimerAutoScroll()
        nIdClientePerStorno = 0

        Dim cMessErrCheckDocOk As String = ""
        Dim lCheckDocOk As Boolean = True

        ' The external check and the day-limit check share one message variable, and the day check
        ' runs only if the external one passed, so the message shown names the first failure.
        lCheckDocOk = CheckCanStornoExternal(nIdDocCorrente, cMessErrCheckDocOk)
        If lCheckDocOk Then
            lCheckDocOk = CheckGiorniStorno(nIdDocCorrente, cMessErrCheckDocOk)
        End If

        If lCheckDocOk = False Then
            ClassiInterfaccia.BoxMsgBox.Message(False, "Impossibile annullare il documento " & vbCrLf & cMessErrCheckDocOk, MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
        End If

        If lCheckDocOk Then
            ' The result is inverted, so a document issued with split payment fails here and
            ' cannot be partly voided.
            lCheckDocOk = CheckDocumentoEmessoSplitPayment(nIdDocCorrente) = False
            If lCheckDocOk = False Then
                ClassiInterfaccia.BoxMsgBox.Message(False, "Impossibile annullare parzialmente il documento perchè emesso con SplitPayment.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
            End If
        End If


        If lCheckDocOk Then
            ' For a TaxFree document the user agrees to a full void instead, and the final step
            ' then voids the whole document rather than rows.
            If Not oTaxFreeProvider Is Nothing AndAlso CheckDocumentoEmessoConTaxFree(nIdDocCorrente) Then
                lCheckDocOk = ClassiInterfaccia.BoxMsgBox.Message(False, "Documento emesso con TaxFree. Annullarlo comunque TOTALMENTE e proporre gli articoli non stornati in un nuovo documento ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Information, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
            ElseIf TestIdDocConProvider(nIdDocCorrente) Then
                ' Last POS payment and last document for this client are loaded before asking,
                ' since the POS payment itself cannot be reversed.
                GetLastPagamentoConProvider(oClientPc.ClientID)
                GetLastDocumentoPostazione(oClientPc.ClientID)
                lCheckDocOk = ClassiInterfaccia.BoxMsgBox.Message(False, cDescTipoDocumento & "  n° " & nIdDocCorrente.ToString & " pagato con POS" & vbCrLf & "Impossibile stornare il pagamento procedere comunque ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
            End If
        End If

        If lCheckDocOk AndAlso CheckDocumentoPagatoConCoupon(nIdDocCorrente) Then
            lCheckDocOk = ClassiInterfaccia.BoxMsgBox.Message(False, "Documento pagato anche con coupon. Annullarlo comunque ?", MsgBoxStyle.Information Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
        End If


        If lCheckDocOk Then
            lCheckDocOk = CheckPromoVenditeSelezionate()
        End If

        If (lCheckDocOk) Then
            ' Row rules: at least one row selected, the document shown with more than one row, and
            ' fewer rows selected than shown. Example: with 3 rows, selecting all 3 is refused
            ' with a prompt to void the whole document.
            If oListIdVendSelected.Count > 0 Then
                If pnlScontrinoInside.Controls.Count > 1 Then
                    If (oListIdVendSelected.Count < pnlScontrinoInside.Controls.Count) Then
                        If oListIdVendSelected.Count > 1 Then
                            lCheckDocOk = ClassiInterfaccia.BoxMsgBox.Message("Annullare le righe selezionate ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                        ElseIf Not oTaxFreeProvider Is Nothing AndAlso CheckDocumentoEmessoConTaxFree(nIdDocCorrente) Then
                            lCheckDocOk = True
                        Else
                            lCheckDocOk = ClassiInterfaccia.BoxMsgBox.Message("Annullare la riga selezionata ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                        End If
                    Else
                        lCheckDocOk = False
                        ClassiInterfaccia.BoxMsgBox.Message("Sono state selezionate tutte le righe, annullare l'intero documento.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                    End If
                Else
                    lCheckDocOk = False
                    ClassiInterfaccia.BoxMsgBox.Message("Il documento ha solo una riga, annullare l'intero documento.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                End If
            Else
                lCheckDocOk = False
                ClassiInterfaccia.BoxMsgBox.Message("Selezionare una riga del documento.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
            End If
        End If


        ' A customer is asked for only when both the general and client properties are ABILITATO
        ' and the original document is a normal receipt; choosing no customer (id 0) stops the
        ' void, while an exception leaves the flag as it was.
        If lCheckDocOk AndAlso Not oClientPc Is Nothing AndAlso oClientPc.ProprietaGenerali.GetProprieta("STORNO_GET_CLIENTE", "DISABILITATO") = "ABILITATO" AndAlso oClientPc.GetProprieta("STORNO_EMETTI_NOTADICREDITO", "DISABILITATO") = "ABILITATO" Then
            Try
                Dim nIdTipDocOriginale As Long = 0
                Dim oRS As Priradex.Data.IRecordSet = Connection.ExecuteQuery("select idtip_doc from v_documenti where iddoc = :pIDDOC", New clsParameters(":pIDDOC", nIdDocCorrente))
                If Not oRS.EOF AndAlso Not oRS.Fields("idtip_doc").IsNull Then
                    nIdTipDocOriginale = CLng(oRS.Fields("idtip_doc").Value)
                End If
                oRS.Close()
                If nIdTipDocOriginale = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.DocumentoScontrinoNORMALE Then
                    nIdClientePerStorno = GetClientePerStorno(True)
                    lCheckDocOk = (nIdClientePerStorno > 0)
                End If
            Catch ex As Exception

            End Try
        End If
        If (lCheckDocOk) Then
            ' TaxFree documents go to StornoDocumentoExec(True) instead of row voiding.
            If Not oTaxFreeProvider Is Nothing AndAlso CheckDocumentoEmessoConTaxFree(nIdDocCorrente) = True Then
                StornoDocumentoExec(True)
            Else
                StornoVenditaExec()
            End If

        End If


    End Sub

    Private Function CheckPromoVenditeSelezionate() As Boolean
        Dim lRet As Boolean = True
        Try
            Dim nNumPromo As Integer = oListIdVendSelected.Count


        Catch ex As Exception

        End Try
        Return lRet
    End Function

    ''' <summary>
    ''' Voids the selected rows once a reason is given and, if the voided total is positive and
    ''' vouchers are enabled, issues a voucher for that total.
    ''' </summary>
    Private Sub StornoVenditaExec()
        Dim nTotStornoDocumento As Decimal
        If (GetNota()) Then
            ' nTotStornoDocumento is filled by the call with the total of the voided rows.
            Dim lOk As Boolean = EseguiStornoRigheSelezionate(nTotStornoDocumento)
            If lOk AndAlso nTotStornoDocumento > 0 AndAlso Not oClientPc Is Nothing AndAlso oClientPc.GetProprieta("STORNO_EMETTI_BUONO", "DISABILITATO") = "ABILITATO" Then
                EmissioneBuono(nIdDocCorrente, nTotStornoDocumento)
            End If
            If lOk Then
                LoadGrid()
            End If
        End If

        ' Checked even when the reason was cancelled; whenever a next-receipt voucher exists the
        ' form closes with OK.
        If Not BuonoProssimoScontrino Is Nothing Then
            DialogResult = Windows.Forms.DialogResult.OK
        Else
            SetFocusOnKey()
        End If

    End Sub

    ''' <summary>
    ''' Shows the reason dialog. It returns True only for OK with a non-blank reason, and leaves the
    ''' text in cNotaStornoDocumento for the void to use.
    ''' </summary>
    Private Function GetNota() As Boolean
        Dim lRet As Boolean = False

        cNotaStornoDocumento = ""
        Try
            Dim oFrm As New frmNote(cNotaStornoDocumento)
            oFrm.TextForm = "Inserire la motivazione:"
            oFrm.TopMost = True
            If oFrm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                cNotaStornoDocumento = oFrm.Nota
                lRet = (cNotaStornoDocumento.Trim <> "")
            End If
            oFrm.Close()
            oFrm.Dispose()
        Catch ex As Exception
            ' Any error while showing the dialog clears the reason, so no void goes ahead with
            ' partial text.
            cNotaStornoDocumento = ""
            lRet = False
        End Try

        Return lRet
    End Function

End Class
End Namespace
