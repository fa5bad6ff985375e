' Moves article rows from the sales panel (pnlItemVendite) to the receipt panel (pnlItemRicevuta),
' wires each row control's events to this form, changes prices on receipt rows and applies a
' document discount. Moves started by row clicks clear the document discount first, so a discount
' has to be entered again after the receipt content changes. ApriSelezioneSconti reads the receipt
' rows and splits a value discount across VAT rates and rows. A dialog lets the user adjust that
' split, and the result is written back onto the real rows, while a percent discount is kept in
' nPercScontoRicevuta. Each row control created here is hooked with
' AddHandlerUsrRigaOrdineDaFatturare and must be unhooked with
' RemoveHandlerUsrRigaOrdineDaFatturare before it is removed and disposed.
Imports ClassiInterfaccia
Imports ClassiArticolo.ClassiArticoli
Imports ClasseOperatore
Imports ClassiGestionePosti

Namespace EvBox
Partial Public Class frmRicevutaFattura
    Inherits ClassiInterfaccia.frmBase

    '
    '

    Private Sub ApriSelezioneSconti()
        ' Lets the user choose a document discount in percent or in value. bRet ends True only
        ' when discounting may go on, and nMaxSconto is used here only as an on/off switch: the
        ' amount entered is never checked against it.
        Dim bRet As Boolean = True
        ' Totals are refreshed before any check, so this runs even when the method returns early
        ' below.
        RefreshTotali()

        Dim sSconto As String = oClientPc.GetProprieta("PERC_MAX_SCONTO_DOCUMENTO", "0")
        Dim bScontoXOperatore As Boolean = (oClientPc.GetProprieta("SCONTO_PER_OPERATORE", "DISABILITATO") = "ABILITATO")
        ' A setting that is not numeric counts as 0. For example "abc" gives 0, and the method
        ' returns at once, as it does for any value of 0 or below.
        Dim nMaxSconto As Decimal = CType(If(IsNumeric(sSconto), CType(sSconto, Decimal), 0D), Decimal)
        If nMaxSconto <= 0 Then
            Return
        End If

        Dim bAutorizzato As Boolean = False
        ' bRet starts True, so when per-operator discount is disabled no permission check is done
        ' at all.
        If bScontoXOperatore Then
            bRet = False
            ' From here, bAutorizzato True means another user must log in. That happens when there
            ' is no current operator, when the current operator has no SCONTO_CASSA_BAR row (EOF),
            ' or when the query throws.
            If oOperatore Is Nothing Then
                bAutorizzato = True
            Else
                Try
                    Dim szSQL As String = ""
                    szSQL = "Select * from v_operazioni_operatori@dblink_cinema"
                    szSQL += " where idoperazione = 'SCONTO_CASSA_BAR'"
                    szSQL += " and idoperatore = " & oOperatore.IdOperatore.ToString
                    Dim oRecordSet As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(szSQL)
                    bAutorizzato = oRecordSet.EOF
                    oRecordSet.Close()
                    ' A permission row was found for the current operator, so the discount may go
                    ' on without another login.
                    If Not bAutorizzato Then
                        BoxMsgBox.Message("Utente autorizzato. Procedere alla selezione dello sconto.", MsgBoxStyle.Information, Drawing.ContentAlignment.MiddleCenter)
                        bRet = True
                    End If
                Catch ex As Exception
                    bAutorizzato = True
                End Try
            End If

            ' Asks another user to log in and allows the discount only if that user has a
            ' SCONTO_CASSA_BAR row. Cancelling the login or a query error leaves bRet False.
            If bAutorizzato Then
                bRet = False
                Dim oFrm As New frmLoginUser(oConnection, oClientPc, 0, "")
                If oFrm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    Dim IdOperatore As Long = oFrm.Operatore.IdOperatore
                    Try
                        Dim szSQL As String = ""
                        szSQL = "select * from v_operazioni_operatori@dblink_cinema"
                        szSQL += " where idoperazione = 'SCONTO_CASSA_BAR'"
                        szSQL += " and idoperatore = " & IdOperatore.ToString
                        Dim oRecordSet As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(szSQL)
                        bRet = Not oRecordSet.EOF
                        oRecordSet.Close()
                    Catch ex As Exception
                        bRet = False
                    End Try
                End If
                ' The login form is closed and disposed whether or not the login succeeded.
                oFrm.Close()
                oFrm.Dispose()
            End If
        End If

        If Not bRet Then
            Return
        End If

        ' These panel changes happen before the discount dialog and stay as they are even if the
        ' dialog is cancelled.
        pnlFunzRICEVUTA.Visible = False
        pnlTopOrdini.Enabled = True
        pnlTopRicevuta.Enabled = True

        ' The loop repeats only when a value discount exceeds the discountable total; every other
        ' outcome runs one pass. Each pass resets PercSconto and ValSconto, so a cancelled dialog
        ' leaves both at 0.
        Dim bRipete As Boolean = True
        Dim PercSconto As Decimal = 0
        Dim ValSconto As Decimal = 0
        While bRipete
            PercSconto = 0
            ValSconto = 0
            bRipete = False
            ' The dialog starts from the current document percent, value and total.
            Dim oFormSconto As New frmScontoDocumento(nPercScontoRicevuta, nScontoRicevuta, nTotaleDocumento)
            If oFormSconto.ShowDialog() = Windows.Forms.DialogResult.OK Then
                PercSconto = oFormSconto.PercSconto
                ValSconto = oFormSconto.ValSconto
            End If
            oFormSconto.Close()
            oFormSconto.Dispose()
            'CONTROLLO SULL'IMPORTO
            If ValSconto > 0 Then
                BoxMsgBox.Message("Lo sconto in valore verrà suddiviso sulle righe partendo dall'aliquota più alta.", MsgBoxStyle.Information, Drawing.ContentAlignment.MiddleCenter)
                ' nTmpSconto holds the amount still to allocate. ValSconto is zeroed because a
                ' value discount ends up on the rows, not on the document.
                Dim nTmpSconto As Object = ValSconto
                ValSconto = 0
                Dim oValuta As New clsValuta("EUR", oConnection)
                Dim oTipoListino As New clsTipoListino(0, oConnection)
                ' All four dictionaries are keyed by IdIva. dctIva holds the VAT rate,
                ' dctGruppiIva one temporary row per control in that rate, dctImportiIvaScontabili
                ' the summed ImportoScontato of the rate, and dctSconti the amount assigned to the
                ' rate.
                Dim dctIva As New Dictionary(Of Long, clsIVA)
                Dim dctGruppiIva As New Dictionary(Of Long, List(Of clsRigaDocumento))
                Dim dctImportiIvaScontabili As New Dictionary(Of Long, Decimal)
                Dim dctSconti As New Dictionary(Of Long, Decimal)
                Dim nImportoScontabileTotale As Decimal = 0
                ' Builds one temporary clsRigaDocumento per row control, from its first document
                ' row with Importo above 0. Later rows of the same control only add their Qta and
                ' ValSconto to it. Rows with Importo of 0 or less are skipped and don't count
                ' toward the discountable total.
                For Each oCtrl As usrRigaOrdineDaFatturare In Me.pnlItemRicevuta.Controls
                    Dim oRiga As clsRigaDocumento = Nothing
                    'Riga da accorpare mostrata
                    For Each oRig As clsRigaPrincipaleDaFatturare In oCtrl.RigaAccorpata.RigheDocumento
                        If oRig.Importo > 0 Then
                            If oRiga Is Nothing Then
                                ' When the price was changed, the constructor that takes
                                ' PrezzoModificato is used; otherwise the one without a price.
                                If (oRig.PrezzoOriginale <> oRig.PrezzoModificato) Then
                                    oRiga = New clsRigaDocumento(oRig.Riga.Articolo, oValuta, oTipoListino, oRig.Riga.Qta, oRig.PrezzoModificato, Connection, 0, True)
                                Else
                                    oRiga = New clsRigaDocumento(oRig.Riga.Articolo, oValuta, oTipoListino, oRig.Riga.Qta, Connection, 0)
                                End If
                                ' IdGruppo and NumRiga are copied so that the rows returned by the
                                ' split dialog can be matched back to the real rows.
                                oRiga.IdGruppo = oRig.IdGruppo
                                oRiga.NumRiga = oRig.NumRiga
                                oRiga.ValSconto = oRig.Riga.ValSconto
                                ' Rows without VAT are left out of every dictionary and of
                                ' nImportoScontabileTotale, so they never get a share of the
                                ' discount.
                                If Not oRiga.Iva Is Nothing Then
                                    'Lo inserisco nella lista delle iva
                                    If Not dctIva.ContainsKey(oRiga.Iva.IdIva) Then
                                        dctIva.Add(oRiga.Iva.IdIva, oRiga.Iva)
                                    End If

                                    'Lo inserisco nella lista dei gruppi di iva
                                    If Not dctGruppiIva.ContainsKey(oRiga.Iva.IdIva) Then
                                        dctGruppiIva.Add(oRiga.Iva.IdIva, New List(Of clsRigaDocumento))
                                    End If
                                    dctGruppiIva(oRiga.Iva.IdIva).Add(oRiga)

                                    'Lo inserisco nella lista che indica l'imponibile di ogni iva
                                    If Not dctImportiIvaScontabili.ContainsKey(oRiga.Iva.IdIva) Then
                                        dctImportiIvaScontabili.Add(oRiga.Iva.IdIva, 0)
                                    End If
                                    dctImportiIvaScontabili(oRiga.Iva.IdIva) += oRiga.ImportoScontato
                                    nImportoScontabileTotale += oRiga.ImportoScontato
                                End If
                            Else
                                oRiga.Qta += oRig.Riga.Qta
                                oRiga.ValSconto += oRig.Riga.ValSconto
                                If Not oRiga.Iva Is Nothing Then
                                    ' Extra rows add their own ImportoScontato to the totals,
                                    ' under the VAT key of the first row of the control.
                                    dctImportiIvaScontabili(oRiga.Iva.IdIva) += oRig.Riga.ImportoScontato
                                    nImportoScontabileTotale += oRig.Riga.ImportoScontato
                                End If
                            End If
                        End If
                    Next
                Next
                ' Example: a discount of 50 against a discountable total of 40 shows the message
                ' and reopens the dialog. A discount equal to the total is accepted.
                If nTmpSconto > nImportoScontabileTotale Then
                    'lo sconto inserito è maggiore del valore
                    bRipete = True
                    ValSconto = 0
                    BoxMsgBox.Message("Sconto superiore al totale" & Format(nImportoScontabileTotale, "#,##0.00"), MsgBoxStyle.Information, Drawing.ContentAlignment.MiddleCenter)
                Else
                    'Preparo l'indicazione delle righe da scontare maggiormente
                    For Each kv As KeyValuePair(Of Long, clsIVA) In dctIva
                        Dim nMaxIvaSconto As Long = -1
                        Dim oMaxIva As clsIVA = Nothing
                        For Each kvIvaSconto As KeyValuePair(Of Long, clsIVA) In dctIva
                            If Not dctSconti.ContainsKey(kvIvaSconto.Key) AndAlso dctImportiIvaScontabili(kvIvaSconto.Key) > 0 Then
                                ' When two rates have equal Perc, the one met first in dictionary
                                ' order is chosen, because the comparison below is strict.
                                If nMaxIvaSconto = -1 Then
                                    nMaxIvaSconto = kvIvaSconto.Key
                                    oMaxIva = kvIvaSconto.Value
                                ElseIf kvIvaSconto.Value.Perc > oMaxIva.Perc Then
                                    oMaxIva = kvIvaSconto.Value
                                    nMaxIvaSconto = kvIvaSconto.Key
                                End If
                            End If
                        Next
                        ' No rate is left that could take more discount.
                        If nMaxIvaSconto = -1 Then
                            Exit For
                        Else
                            Dim nSc As Object = Math.Min(nTmpSconto, dctImportiIvaScontabili(nMaxIvaSconto))
                            dctSconti.Add(nMaxIvaSconto, nSc)
                            nTmpSconto -= nSc
                            ' The whole amount has been assigned, so the remaining rates get no
                            ' entry in dctSconti.
                            If nTmpSconto <= 0 Then
                                Exit For
                            End If
                        End If
                    Next

                    'elimino gli sconti dove non presenta righe iva
                    For Each kvIva As KeyValuePair(Of Long, clsIVA) In dctIva
                        If dctSconti.ContainsKey(kvIva.Key) Then
                            'esistono delle righe
                            For Each kvRighe As KeyValuePair(Of Long, List(Of clsRigaDocumento)) In dctGruppiIva
                                If kvRighe.Key = kvIva.Key Then
                                    'devo esaminare le rige
                                    For Each oRigaDoc As clsRigaDocumento In kvRighe.Value
                                        If Not oRigaDoc.Iva Is Nothing AndAlso oRigaDoc.ImportoScontato > 0 AndAlso oRigaDoc.Iva.IdIva = kvIva.Key Then
                                            'posso scontare
                                            Dim nSc As Decimal = Math.Min(oRigaDoc.ImportoScontato, dctSconti(kvIva.Key))
                                            If nSc > 0 Then
                                                dctSconti(kvIva.Key) -= nSc
                                                oRigaDoc.ValSconto += nSc
                                            End If
                                        End If
                                    Next
                                End If
                            Next
                        End If
                    Next
                    ' The dialog receives the proposed split and returns the final rows in
                    ' ListaIVA_Righe. Up to here only the temporary rows were changed, so if the
                    ' dialog is cancelled the real rows keep the discounts they already had.
                    Dim frm As New frmRicevutaFatturaRipartizioneScontiRiga(dctIva, dctGruppiIva, dctImportiIvaScontabili, dctSconti)
                    If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        ' All discounts on the real rows are cleared first, so the new split
                        ' replaces earlier ones instead of adding to them.
                        For Each oCtrl As usrRigaOrdineDaFatturare In Me.pnlItemRicevuta.Controls
                            For Each oRigaPrinc As clsRigaPrincipaleDaFatturare In oCtrl.RigaAccorpata.RigheDocumento
                                oRigaPrinc.Riga.ValSconto = 0
                            Next
                            oCtrl.AssegnaValoriControlli()
                        Next
                        ' Each returned row is matched to the first real row with the same
                        ' IdGruppo, NumRiga, article and PrezzoLordo. Its whole ValSconto goes
                        ' onto that single real row, and a returned row with no match is ignored.
                        For Each kvIvaRighe As KeyValuePair(Of Long, List(Of clsRigaDocumento)) In frm.ListaIVA_Righe
                            For Each oRigaAggiunta As clsRigaDocumento In kvIvaRighe.Value
                                Dim oCtrl As usrRigaOrdineDaFatturare = Nothing
                                Dim oRiga As clsRigaPrincipaleDaFatturare = Nothing
                                For Each ctrl As usrRigaOrdineDaFatturare In Me.pnlItemRicevuta.Controls
                                    For Each oRigaPrinc As clsRigaPrincipaleDaFatturare In ctrl.RigaAccorpata.RigheDocumento
                                        If oRigaPrinc.IdGruppo = oRigaAggiunta.IdGruppo AndAlso _
                                            oRigaPrinc.NumRiga = oRigaAggiunta.NumRiga AndAlso _
                                            oRigaPrinc.Riga.Articolo.IdArticolo = oRigaAggiunta.Articolo.IdArticolo AndAlso _
                                            oRigaPrinc.Riga.PrezzoLordo = oRigaAggiunta.PrezzoLordo Then
                                            oCtrl = ctrl
                                            oRiga = oRigaPrinc
                                            Exit For
                                        End If
                                    Next
                                    ' Stops scanning further controls once a match has been found.
                                    If Not oRiga Is Nothing Then
                                        Exit For
                                    End If
                                Next
                                If Not oCtrl Is Nothing AndAlso Not oRiga Is Nothing Then
                                    oRiga.Riga.ValSconto += oRigaAggiunta.ValSconto
                                    oCtrl.AssegnaValoriControlli()
                                End If
                            Next
                        Next
                    End If
                    frm.Close()
                    frm.Dispose()
                End If
            Else
                ' A zero value discount, which includes a cancelled dialog, clears the discount on
                ' every row.
                For Each oCtrl As usrRigaOrdineDaFatturare In Me.pnlItemRicevuta.Controls
                    For Each oRigaPrinc As clsRigaPrincipaleDaFatturare In oCtrl.RigaAccorpata.RigheDocumento
                        oRigaPrinc.Riga.ValSconto = 0
                    Next
                    oCtrl.AssegnaValoriControlli()
                Next
            End If
        End While
        ' Only the percent is stored on the document. nScontoRicevuta is always reset, because a
        ' value discount now sits on the rows.
        nPercScontoRicevuta = PercSconto
        nScontoRicevuta = 0
        RefreshTotali()
    End Sub
#Region "ROWUSERCONTROLL EVENT"
    ''' <summary>
    ''' Must list the same events as RemoveHandlerUsrRigaOrdineDaFatturare, so that unhooking a
    ''' control removes every handler added here.
    ''' </summary>
    Private Sub AddHandlerUsrRigaOrdineDaFatturare(ByVal oUsrRiga As usrRigaOrdineDaFatturare)
        AddHandler oUsrRiga.ArticoloClicked, AddressOf UsrRigaArticoloClicked
        AddHandler oUsrRiga.QtaClicked, AddressOf UsrRigaQtaClicked
        AddHandler oUsrRiga.ImportoClicked, AddressOf UsrRigaImportoClicked
        AddHandler oUsrRiga.SelectedChange, AddressOf UsrRigaArticoloSelectedChanged
        AddHandler oUsrRiga.SelectedRigaChanged, AddressOf UsrRigaArticoloSelectedRigaChanged
        AddHandler oUsrRiga.SelectedQtaChanged, AddressOf UsrRigaArticoloSelectedQtaChanged
    End Sub

    ''' <summary>
    ''' Called before a row control is removed from its panel and disposed.
    ''' </summary>
    Private Sub RemoveHandlerUsrRigaOrdineDaFatturare(ByVal oUsrRiga As usrRigaOrdineDaFatturare)
        RemoveHandler oUsrRiga.ArticoloClicked, AddressOf UsrRigaArticoloClicked
        RemoveHandler oUsrRiga.QtaClicked, AddressOf UsrRigaQtaClicked
        RemoveHandler oUsrRiga.ImportoClicked, AddressOf UsrRigaImportoClicked
        RemoveHandler oUsrRiga.SelectedChange, AddressOf UsrRigaArticoloSelectedChanged
        RemoveHandler oUsrRiga.SelectedRigaChanged, AddressOf UsrRigaArticoloSelectedRigaChanged
        RemoveHandler oUsrRiga.SelectedQtaChanged, AddressOf UsrRigaArticoloSelectedQtaChanged
    End Sub


    ''' <summary>
    ''' A click on the article moves the whole row (QtaTotale True) to the other panel, depending on
    ''' InFattura. The document discount is cleared first because the receipt content changes.
    ''' </summary>
    Private Sub UsrRigaArticoloClicked(ByVal oUsrRiga As usrRigaOrdineDaFatturare)
        nPercScontoRicevuta = 0
        nScontoRicevuta = 0
        RefreshTotali()
        If Not oUsrRiga.InFattura Then
            MoveOrdineToRicevuta(oUsrRiga, True)
        Else
            MoveRicevutaToOrdine(oUsrRiga, True)
        End If
    End Sub

    ''' <summary>
    ''' Same as the article click, but moves a single document row (QtaTotale False).
    ''' </summary>
    Private Sub UsrRigaQtaClicked(ByVal oUsrRiga As usrRigaOrdineDaFatturare)
        nPercScontoRicevuta = 0
        nScontoRicevuta = 0
        RefreshTotali()
        If Not oUsrRiga.InFattura Then
            MoveOrdineToRicevuta(oUsrRiga, False)
        Else
            MoveRicevutaToOrdine(oUsrRiga, False)
        End If
    End Sub

    ''' <summary>
    ''' On a sales row this works like a quantity click and moves one row. On a receipt row it opens
    ''' the price change instead and leaves the document discount as it is.
    ''' </summary>
    Private Sub UsrRigaImportoClicked(ByVal oUsrRiga As usrRigaOrdineDaFatturare)
        If Not oUsrRiga.InFattura Then
            nPercScontoRicevuta = 0
            nScontoRicevuta = 0
            RefreshTotali()
            MoveOrdineToRicevuta(oUsrRiga, False)
        Else
            CambioPrezzo(oUsrRiga)
        End If
    End Sub

    ''' <summary>
    ''' Changes prices of the rows grouped in a receipt control. Nothing happens unless the control
    ''' has rows, nIdAnagraficaDefault is above 0 and that record has a TipoListino, which is passed
    ''' to ChangePrezzoRiga.
    ''' </summary>
    Private Sub CambioPrezzo(ByVal oUsrRiga As usrRigaOrdineDaFatturare)
        If Not oUsrRiga.RigaAccorpata Is Nothing AndAlso _
            Not oUsrRiga.RigaAccorpata.RigheDocumento Is Nothing AndAlso _
            oUsrRiga.RigaAccorpata.RigheDocumento.Count > 0 Then
            Dim oAnagr As clsAnagrafica = Nothing
            If nIdAnagraficaDefault > 0 Then
                oAnagr = New clsAnagrafica(nIdAnagraficaDefault, Me.Connection)
            End If
            If Not oAnagr Is Nothing AndAlso Not oAnagr.TipoListino Is Nothing Then
                Dim oFrm As New frmRicevutaFatturaCambioPrezzo(oConnection, oUsrRiga)
                If oFrm.ShowDialog = Windows.Forms.DialogResult.OK AndAlso oFrm.ListaPrezziModificati.Count > 0 Then
                    ' Each entry of ListaPrezziModificati pairs a row KeyRiga with the new price.
                    ' The price is applied to every row with that key for which ChangePrezzoRiga
                    ' returns True, and ChangePrezzoRiga is only called once the key matches.
                    For Each oRiga As DictionaryEntry In oFrm.ListaPrezziModificati
                        Dim szKeyRiga As String = oRiga.Key.ToString
                        Dim nPrezzo As Decimal = oRiga.Value
                        For Each oRigaPrincipale As clsRigaPrincipaleDaFatturare In oUsrRiga.RigaAccorpata.RigheDocumento
                            'La riga vettore va ricalcolata
                            If Not oRigaPrincipale.Riga Is Nothing AndAlso oRigaPrincipale.Riga.KeyRiga = szKeyRiga AndAlso _
                                oRigaPrincipale.Riga.ChangePrezzoRiga(nPrezzo, oAnagr.TipoListino, True, 0) Then
                                oRigaPrincipale.PrezzoModificato = nPrezzo
                                ' After a successful change the row's price list entry is closed.
                                ' If that entry had a variable price, the flag is cleared both in
                                ' memory and in the listino table.
                                oRigaPrincipale.Riga.Listino.CloseListino(True, Date.MinValue)
                                If oRigaPrincipale.Riga.Listino.PrezzoVariabile Then
                                    oRigaPrincipale.Riga.Listino.PrezzoVariabile = False
                                    Dim szSQL As String = "update listino set prezzo_variabile = 0 where idprezzo = " & oRigaPrincipale.Riga.Listino.IdPrezzo.ToString
                                    oConnection.ExecuteNonQuery(szSQL, True)
                                End If
                                ' Totals are recomputed after each changed row, not once at the
                                ' end.
                                oUsrRiga.AssegnaValoriControlli()
                                InitSaldoTotale()
                                RefreshTotali()
                            End If
                        Next
                    Next
                End If
                oFrm.Close()
                oFrm.Dispose()
            End If
        End If
    End Sub

    ''' <summary>
    ''' btnAGGIUNGI_RIGA stays enabled while any row in the same parent panel has a quantity or a
    ''' row selected. The scan over sibling rows is needed only when this row has just been
    ''' deselected.
    ''' </summary>
    Private Sub UsrRigaArticoloSelectedChanged(ByVal oUsrRiga As usrRigaOrdineDaFatturare)
        If oUsrRiga.SelectedQta OrElse oUsrRiga.SelectedRiga Then
            btnAGGIUNGI_RIGA.Enabled = True
        Else
            Dim bEnable As Boolean = False
            For Each ctrl As usrRigaOrdineDaFatturare In oUsrRiga.Parent.Controls
                If ctrl.SelectedQta OrElse ctrl.SelectedRiga Then
                    bEnable = True
                    Exit For
                End If
            Next
            btnAGGIUNGI_RIGA.Enabled = bEnable
        End If
    End Sub

    ''' <summary>
    ''' Hooked in AddHandlerUsrRigaOrdineDaFatturare but has no body, so this event has no effect.
    ''' </summary>
    Private Sub UsrRigaArticoloSelectedRigaChanged(ByVal oUsrRiga As usrRigaOrdineDaFatturare)
    End Sub

    ''' <summary>
    ''' Hooked like the other selection events but has no body.
    ''' </summary>
    Private Sub UsrRigaArticoloSelectedQtaChanged(ByVal oUsrRiga As usrRigaOrdineDaFatturare)
    End Sub
#End Region
#Region "FUNZIONI DI RICERCA E VERIFICA RIGA/ORDINI"
    ''' <summary>
    ''' Linear search of the receipt panel for a control whose RigaAccorpata has the same Key.
    ''' Returning Nothing tells MoveOrdineToRicevuta to create a new receipt row.
    ''' </summary>
    Private Function ExistRigaInRicevuta(ByVal oUsrRiga As usrRigaOrdineDaFatturare) As usrRigaOrdineDaFatturare
        'Mi ricavo la riga coinvolta
        Dim oRiga As usrRigaOrdineDaFatturare = Nothing
        For Each ctrl As usrRigaOrdineDaFatturare In Me.pnlItemRicevuta.Controls
            If ctrl.RigaAccorpata.Key = oUsrRiga.RigaAccorpata.Key Then
                oRiga = ctrl
                Exit For
            End If
        Next
        Return oRiga
    End Function

    ''' <summary>
    ''' Same search by Key, over the sales panel.
    ''' </summary>
    Private Function ExistRigaInOrdine(ByVal oUsrRiga As usrRigaOrdineDaFatturare) As usrRigaOrdineDaFatturare
        'Mi ricavo la riga coinvolta
        Dim oRiga As usrRigaOrdineDaFatturare = Nothing
        For Each ctrl As usrRigaOrdineDaFatturare In Me.pnlItemVendite.Controls
            If ctrl.RigaAccorpata.Key = oUsrRiga.RigaAccorpata.Key Then
                oRiga = ctrl
                Exit For
            End If
        Next
        Return oRiga
    End Function
#End Region

#Region "SPOSTAMENTO DA ORDINE A RICEVUTA"
    ''' <summary>
    ''' Moves document rows from a sales control to the receipt. With QtaTotale False one row moves;
    ''' with True the loop repeats until the sales control is empty. Each row goes into the receipt
    ''' control with the same Key when one exists, otherwise into a new one. Returns the receipt
    ''' control that got the last row, or Nothing if the source had no rows.
    ''' </summary>
    Private Function MoveOrdineToRicevuta(ByVal oUsrRiga As usrRigaOrdineDaFatturare, ByVal QtaTotale As Boolean) As usrRigaOrdineDaFatturare

        Dim oRigaRicev As usrRigaOrdineDaFatturare = Nothing
        Dim oRigaPrincipale As clsRigaPrincipaleDaFatturare = Nothing
        Dim oRigaAccorpataFattura As clsRigaDaFatturareAccorpata = Nothing
        'Effettuo lo spostamento

        '-cerco la riga prezente nella ricevuta
        '-Se presente la riga aumento la quantità
        '-Se non presente scorro di una riga per una qta
        '-Infine tolgo dall'ordine solo la quantità richiesta
        Dim bRipetizione As Boolean = True
        While bRipetizione
            ' An empty source moves nothing, and with QtaTotale True it also ends the loop.
            If oUsrRiga.RigaAccorpata.RigheDocumento.Count > 0 Then
                oRigaRicev = ExistRigaInRicevuta(oUsrRiga)
                If oRigaRicev Is Nothing Then
                    'Inserimento una nuova riga
                    'Rimuovo la un singolo elemento 
                    oRigaPrincipale = oUsrRiga.RigaAccorpata.RemoveFirstRiga
                    If Not oRigaPrincipale Is Nothing Then
                        'Aggiungo alla ricevuta
                        oRigaAccorpataFattura = New clsRigaDaFatturareAccorpata(oRigaPrincipale)
                        ' The new control is marked InFattura so that later clicks on it take the
                        ' receipt branches of the click handlers.
                        oRigaRicev = New usrRigaOrdineDaFatturare(Me.Connection, oRigaAccorpataFattura)
                        oRigaRicev.InFattura = True
                        oRigaRicev.Visible = True
                        oRigaRicev.Dock = DockStyle.Top
                        oRigaRicev.Width = pnlItemRicevutaMAIN.ClientRectangle.Width - 6
                        pnlItemRicevuta.Controls.Add(oRigaRicev)
                        ' Hooked right after it is added, so clicks on the new receipt row reach
                        ' this form.
                        AddHandlerUsrRigaOrdineDaFatturare(oRigaRicev)
                        'Se non sono rimasti dei documenti rimuovo la riga
                        If oUsrRiga.RigaAccorpata.RigheDocumento.Count = 0 Then
                            RemoveHandlerUsrRigaOrdineDaFatturare(oUsrRiga)
                            pnlItemVendite.Controls.Remove(oUsrRiga)
                            oUsrRiga.Dispose()
                        End If
                    End If
                Else
                    'Aumento la quantità della riga
                    oRigaPrincipale = oUsrRiga.RigaAccorpata.RemoveFirstRiga
                    If Not oRigaPrincipale Is Nothing Then
                        'Aggiungo alla ricevuta
                        oRigaRicev.RigaAccorpata.AddRiga(oRigaPrincipale)
                        'Se non sono rimasti dei documenti rimuovo la riga
                        If oUsrRiga.RigaAccorpata.RigheDocumento.Count = 0 Then
                            ' Once the sales control is empty it is unhooked, removed and
                            ' disposed. The loop check below then reads a count of 0 and ends.
                            RemoveHandlerUsrRigaOrdineDaFatturare(oUsrRiga)
                            pnlItemVendite.Controls.Remove(oUsrRiga)
                            oUsrRiga.Dispose()
                        End If
                    End If
                End If
            End If
            ' QtaTotale False stops after one row; True keeps going while the sales control still
            ' has rows.
            If Not QtaTotale Then
                bRipetizione = False
            Else
                bRipetizione = oUsrRiga.RigaAccorpata.RigheDocumento.Count > 0
            End If
        End While
        ' Totals are refreshed once, after all the moves.
        RefreshTotali()
        Return oRigaRicev
    End Function
#End Region
End Class
End Namespace
