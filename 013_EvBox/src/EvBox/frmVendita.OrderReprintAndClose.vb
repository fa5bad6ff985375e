' Handles order reprinting, the sending of held courses and the closing of the sales form.
' RistampaOrdine builds a choice menu from the order's state. It asks
' GetMinIdGruppoPerStatoAvanzamento and CountGruppiPerStatoAvanzamento which line groups are still
' in the cash-desk insert state. It then hands the order to clsStampaOrdine for a full reprint, a
' memo bill with an optional discount, or the printing of one group. The memo path may ask for an
' operator login and writes the discount inside a transaction before printing. GetStatiOrdine and
' GetStatoPiuOrdini collect the distinct progress states of one or more orders, while the exit and
' cash buttons close the form by setting DialogResult after OnClosing-related cleanup stops the
' ordering keyboard's background loading.
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms

Imports Priradex.Data
Imports Priradex.Data.postgres
Imports Priradex.Data.sqlClient

Imports ClassiInterfaccia
Imports ClassiArticolo
Imports ClassiArticolo.ClassiArticoli
Imports ClassiAnagrafica
Imports ClassiGestionePosti

Namespace EvBox
Partial Public Class frmVendita : Inherits frmBase

    ''' <summary>
    ''' Shows a two-level menu for order IdOrdine. Menu keys come from a running counter, so options
    ''' appear in the order they are added, with Abbandona last. Each printing branch loads a fresh
    ''' clsDocumentoOrdine and its locations before printing.
    ''' </summary>
    Private Sub RistampaOrdine(ByVal IdOrdine As Long)
        Dim oBoxMenuIntest As New Collection
        Dim lIdBoxMenu As Long = 0
        lIdBoxMenu += 1
        ' Collection keys are strings, so the Long counter is used in its text form.
        oBoxMenuIntest.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Ordine", "ORDINE"), lIdBoxMenu)
        lIdBoxMenu += 1
        oBoxMenuIntest.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Memo Conto", "MEMOCONTO"), lIdBoxMenu)

        ' A bound of 0 means no lower limit, so this finds the lowest held group in the whole
        ' order. A result of 0 means there is none, and then only Ordine, Memo Conto and Abbandona
        ' are offered.
        Dim nMinGruppo As Long = GetMinIdGruppoPerStatoAvanzamento(IdOrdine, clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.INSERTING_BY_CASSA, 0)
        Dim nCountGruppi As Long = 0
        Dim nMinGruppo2 As Long = 0

        If nMinGruppo > 0 Then
            ' Counts only the held groups above the first one. With held groups 2 and 5 the count
            ' is 1 and the second lookup gives 5, so both groups are offered by number. With
            ' groups 2, 5 and 9 the count is 2, nMinGruppo2 stays 0, and a single "Invia altre
            ' Portate" entry is offered instead.
            nCountGruppi = CountGruppiPerStatoAvanzamento(IdOrdine, clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.INSERTING_BY_CASSA, nMinGruppo)
            If nCountGruppi > 0 Then
                If nCountGruppi = 1 Then
                    nMinGruppo2 = GetMinIdGruppoPerStatoAvanzamento(IdOrdine, clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.INSERTING_BY_CASSA, nMinGruppo)
                End If
            End If
        End If

        If nMinGruppo > 0 Then
            lIdBoxMenu += 1
            oBoxMenuIntest.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Invia Portata n° " & nMinGruppo.ToString, "GRUPPO_SOSPESO"), lIdBoxMenu)
            If nMinGruppo2 > 0 Then
                lIdBoxMenu += 1
                oBoxMenuIntest.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Invia Portata n° " & nMinGruppo2.ToString, "GRUPPO_SOSPESO_2"), lIdBoxMenu)
            ElseIf nCountGruppi > 0 Then
                lIdBoxMenu += 1
                oBoxMenuIntest.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Invia altre Portate ", "ALTRI_GRUPPI_SOSPESI"), lIdBoxMenu)
            End If
        End If

        lIdBoxMenu += 1
        oBoxMenuIntest.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Abbandona", "EXIT"), lIdBoxMenu)

        Dim oDialogIntest As New ClassiInterfaccia.frmBoxMenu
        ' The returned string is compared below with the option tags, such as ORDINE or EXIT. The
        ' dialog is then closed and disposed here.
        Dim SelectionIntest As String = oDialogIntest.MsgBoxMenu(True, "Tipo di Ristampa", "Tipo di stampa", oBoxMenuIntest,
                                                                 True,
                                                                 New System.Drawing.Font(MyBase.Font.FontFamily, 12, FontStyle.Bold),
                                                                 Nothing)
        oDialogIntest.Close()
        oDialogIntest.Dispose()

        If SelectionIntest <> "EXIT" Then
            If SelectionIntest = "ORDINE" Then
                ' Passes the STANDARD state and False to the printer, and
                ' RiStampaOrdineCompleto(False, 0) reprints the whole order. The memo branch
                ' passes True to the same call.
                Dim oRistampaOrdine As New clsDocumentoOrdine(IdOrdine, Me.Connection)
                oRistampaOrdine.LoadUbicazioniInvendita()
                Dim oStampaOrd As New clsStampaOrdine(Me.Connection, oRistampaOrdine, Me.ClientPC, clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.STANDARD, False)
                oStampaOrd.RiStampaOrdineCompleto(False, 0)
            ElseIf SelectionIntest = "MEMOCONTO" Then
                Dim oRistampaOrdine As New clsDocumentoOrdine(IdOrdine, Me.Connection)
                Dim lReturn As Boolean = False
                oRistampaOrdine.LoadUbicazioniInvendita()

                ' PERC_MAX_SCONTO_DOCUMENTO defaults to "0". Only a numeric value above zero opens
                ' the discount path; otherwise the memo is printed as it is through the ElseIf
                ' lReturn branch.
                Dim cSconto As String = Me.ClientPC.GetProprieta("PERC_MAX_SCONTO_DOCUMENTO", "0")
                Dim lScontoOperatore As Boolean = (Me.ClientPC.GetProprieta("SCONTO_PER_OPERATORE", "DISABILITATO") = "ABILITATO")
                Dim lSconto As Boolean = False

                If IsNumeric(cSconto) AndAlso Decimal.Parse(cSconto) > 0 Then
                    Dim lEnabled As Boolean = False
                    ' With SCONTO_PER_OPERATORE set to ABILITATO, a login is asked for in three
                    ' cases: no operator is set, the current operator has no SCONTO_CASSA_BAR row
                    ' in v_operazioni_operatori, or that query fails. Without that setting, the
                    ' discount dialog is offered directly.
                    If lScontoOperatore Then
                        If Me.Operatore Is Nothing Then
                            lEnabled = True
                        Else
                            Try
                                Dim SQL As String = ""
                                SQL = "select * from v_operazioni_operatori@dblink_cinema"
                                SQL &= " where idoperazione = 'SCONTO_CASSA_BAR'"
                                SQL &= " and idoperatore = " & Me.Operatore.IdOperatore.ToString
                                Dim oRs As IRecordSet = Me.oConnection.ExecuteQuery(SQL)
                                ' EOF means the current operator has no row for the operation,
                                ' which sets lEnabled and leads to the login below.
                                lEnabled = oRs.EOF
                                oRs.Close()
                            Catch ex As Exception
                                lEnabled = True
                            End Try
                        End If
                    Else
                        lSconto = True
                        lReturn = True
                    End If
                    If lEnabled Then
                        lReturn = False
                        ' The logged-in operator is checked for the same SCONTO_CASSA_BAR row.
                        ' lReturn becomes True only if that row exists, and stays False when the
                        ' login is cancelled or the query fails.
                        Dim oFrmLogin As New frmLoginUser(oConnection, Me.ClientPC, 0, "")
                        If oFrmLogin.ShowDialog() = DialogResult.OK Then
                            Dim nIdOperatore As Long = oFrmLogin.Operatore.IdOperatore
                            Try
                                Dim SQL As String = ""
                                SQL = "select * from v_operazioni_operatori@dblink_cinema"
                                SQL &= " where idoperazione = 'SCONTO_CASSA_BAR'"
                                SQL &= " and idoperatore = " & nIdOperatore.ToString
                                Dim oRs As IRecordSet = Me.oConnection.ExecuteQuery(SQL)
                                lReturn = Not oRs.EOF
                                oRs.Close()
                            Catch ex As Exception
                                lReturn = False
                            End Try
                        End If
                        oFrmLogin.Dispose()

                    End If
                Else
                    lSconto = False
                    lReturn = True
                End If
                If lSconto AndAlso lReturn Then
                    ' The dialog starts from the document's current percent, value and amount.
                    ' Only on OK are the new percent and value copied back into the in-memory
                    ' document.
                    Dim oFrmScon As New frmScontoDocumento(oRistampaOrdine.Documento.PercSconto, oRistampaOrdine.Documento.ValSconto, oRistampaOrdine.Documento.Importo)
                    lReturn = (oFrmScon.ShowDialog = Windows.Forms.DialogResult.OK)
                    If lReturn Then
                        oRistampaOrdine.Documento.PercSconto = oFrmScon.PercSconto
                        oRistampaOrdine.Documento.ValSconto = oFrmScon.ValSconto
                    End If
                    oFrmScon.Close()
                    oFrmScon.Dispose()
                    If lReturn Then
                        ' The DOCUMENTI update and the reprint share one transaction. It is
                        ' committed only if the update reports at least one row and
                        ' RiStampaOrdineCompleto returns True. Otherwise it is rolled back,
                        ' including after an exception, whose message is shown.
                        Me.oConnection.BeginTransaction()
                        Try
                            If lReturn Then
                                ' ToString follows the current culture, so a comma decimal
                                ' separator is turned into a point for the SQL text; for example
                                ' 12,5 becomes 12.5.
                                Dim SQL As String = "update DOCUMENTI set PERC_SCONTO = " & oRistampaOrdine.Documento.PercSconto.ToString.Replace(",", ".") &
                                                    " , VAL_SCONTO = " & oRistampaOrdine.Documento.ValSconto.ToString.Replace(",", ".") &
                                                    " where IDDOC = " & oRistampaOrdine.Documento.IdDoc.ToString
                                ' The result of ExecuteNonQuery is parsed as a row count. A count
                                ' of 0 counts as failure and leads to the rollback.
                                lReturn = (Long.Parse(Me.oConnection.ExecuteNonQuery(SQL, False)) > 0)
                            End If
                            If lReturn Then
                                Dim oStampaOrd As New clsStampaOrdine(Me.Connection, oRistampaOrdine, Me.ClientPC, clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.STANDARD, False)
                                lReturn = oStampaOrd.RiStampaOrdineCompleto(True, 0)
                            End If
                        Catch ex As Exception
                            lReturn = False
                            BoxMsgBox.Message(ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                        End Try
                        If lReturn Then
                            Me.oConnection.EndTransaction()
                        Else
                            Me.oConnection.RollBack()
                        End If
                    End If
                ElseIf lReturn Then
                    ' Prints the memo without the discount dialog whenever lSconto is False and
                    ' lReturn is True, as when no positive maximum discount is configured.
                    Dim oStampaOrd As New clsStampaOrdine(Me.Connection, oRistampaOrdine, Me.ClientPC, clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.STANDARD, False)
                    oStampaOrd.RiStampaOrdineCompleto(True, 0)
                End If
            ElseIf SelectionIntest = "GRUPPO_SOSPESO" Then
                Dim oRistampaOrdine As New clsDocumentoOrdine(IdOrdine, Me.Connection)
                oRistampaOrdine.LoadUbicazioniInvendita()
                ' Group prints pass nStatoRigaSeOrdinato instead of STANDARD, and StampaOrdine
                ' prints only the given group.
                Dim oStampaOrd As New clsStampaOrdine(Me.Connection, oRistampaOrdine, Me.ClientPC, Me.nStatoRigaSeOrdinato, False)
                oStampaOrd.StampaOrdine(nMinGruppo)
            ElseIf SelectionIntest = "GRUPPO_SOSPESO_2" Then
                Dim oRistampaOrdine As New clsDocumentoOrdine(IdOrdine, Me.Connection)
                oRistampaOrdine.LoadUbicazioniInvendita()
                Dim oStampaOrd As New clsStampaOrdine(Me.Connection, oRistampaOrdine, Me.ClientPC, Me.nStatoRigaSeOrdinato, False)
                oStampaOrd.StampaOrdine(nMinGruppo2)
            ElseIf SelectionIntest = "ALTRI_GRUPPI_SOSPESI" Then
                ' Recounts from 0, so this count covers every held group, including those already
                ' offered in the first menu.
                nCountGruppi = CountGruppiPerStatoAvanzamento(IdOrdine, clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.INSERTING_BY_CASSA, 0)
                If nCountGruppi > 0 Then
                    oBoxMenuIntest = New Collection
                    Dim nGruppo As Object = Nothing
                    Dim nUltimoGruppo As Long = 0
                    ' lCont only numbers the menu keys. Each call asks for the smallest held group
                    ' above the last one found, starting with 0, which means no bound. For held
                    ' groups 2, 5 and 9 the count is 3 and the calls return 2, 5, 9 and then 0.
                    For lCont As Long = 0 To nCountGruppi
                        nGruppo = GetMinIdGruppoPerStatoAvanzamento(IdOrdine, clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.INSERTING_BY_CASSA, nUltimoGruppo)
                        If nGruppo > 0 Then
                            nUltimoGruppo = nGruppo
                            oBoxMenuIntest.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Invia Portata n° " & nGruppo.ToString, nGruppo.ToString), lCont)
                        End If
                    Next
                    ' Abbandona is keyed one past the count, after the group entries keyed from 0.
                    lIdBoxMenu = nCountGruppi + 1
                    oBoxMenuIntest.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Abbandona", "EXIT"), lIdBoxMenu)
                    Dim oDialogConfer As New ClassiInterfaccia.frmBoxMenu
                    SelectionIntest = oDialogConfer.MsgBoxMenu(True, "Tipo di Ristampa", "Tipo di stampa", oBoxMenuIntest,
                                                                             True,
                                                                             New System.Drawing.Font(MyBase.Font.FontFamily, 12, FontStyle.Bold),
                                                                             Nothing)
                    oDialogConfer.Close()
                    oDialogConfer.Dispose()
                    If SelectionIntest <> "EXIT" Then
                        ' Each group entry's tag is its group number, so a numeric result prints
                        ' that group. Any other result does nothing.
                        If IsNumeric(SelectionIntest) Then
                            Dim oRistampaOrdine As New clsDocumentoOrdine(IdOrdine, Me.Connection)
                            oRistampaOrdine.LoadUbicazioniInvendita()
                            Dim oStampaOrd As New clsStampaOrdine(Me.Connection, oRistampaOrdine, Me.ClientPC, Me.nStatoRigaSeOrdinato, False)
                            oStampaOrd.StampaOrdine(CType(SelectionIntest, Long))
                        End If
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns the lowest idgruppo among the order's main rows (SUB_RIGA = 0) in state IdStato,
    ''' limited to groups above nMinIdGruppo when that is positive. No rows, a null minimum and any
    ''' error all give 0, which callers read as no group.
    ''' </summary>
    Private Function GetMinIdGruppoPerStatoAvanzamento(ByVal IdOrdine As Long,
                                                                 ByVal IdStato As clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine,
                                                                 ByVal nMinIdGruppo As Long) As Long
        Dim nRet As Long = 0
        Try
            Dim SQL As String = ""
            Dim oRs As IRecordSet = Nothing
            SQL = "select "
            SQL &= " min(idgruppo) as idgruppo "
            SQL &= " from "
            SQL &= " vendite"
            SQL &= " where "
            SQL &= " iddoc = " & IdOrdine.ToString
            SQL &= " and"
            '----------------------------------------
            'ESCLUDO LE RIGHE DI TIPO OPERAZIONE COME
            'IL SERVIZIO
            'CREATO PER CINEMA
            SQL &= " SUB_RIGA = 0"
            '----------------------------------------
            SQL &= " and"
            ' The enum is written into the SQL as its numeric value, not its name.
            SQL &= " idstato_avanzamento = " & CType(IdStato, Long)
            ' A bound of 0 or below is ignored, which is why 0 can start the walk through the
            ' groups.
            If nMinIdGruppo > 0 Then
                SQL &= " and "
                SQL &= " idgruppo > " & nMinIdGruppo.ToString
            End If
            oRs = Me.oConnection.ExecuteQuery(SQL)
            ' A minimum over no matching rows still returns one row holding null, hence the IsNull
            ' check besides EOF.
            If Not oRs.EOF AndAlso Not oRs.Fields("idgruppo").IsNull Then
                nRet = oRs.Fields("idgruppo").Value
            End If
            oRs.Close()
        Catch ex As Exception
            nRet = 0
        End Try
        Return nRet
    End Function
    ''' <summary>
    ''' Merges the progress states of every order in Ordini into one collection keyed by each
    ''' state's text form. A state found in several orders is kept once, in the order first met.
    ''' </summary>
    Private Function GetStatoPiuOrdini(ByVal Ordini As Collection) As Collection
        Dim Stati As New Collection
        For Each IdOrd As Long In Ordini
            Dim oStati As Collection = GetStatiOrdine(IdOrd)
            For Each xStato As clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine In oStati
                If Not Stati.Contains(xStato.ToString) Then
                    Stati.Add(xStato, xStato.ToString)
                End If
            Next
        Next
        Return Stati
    End Function
    ''' <summary>
    ''' Returns the distinct non-zero progress states of the order's rows with idstato = 0, keyed by
    ''' their text form. A null or unconvertible value becomes 0 and is skipped. A query error is
    ''' swallowed and returns whatever was collected so far, possibly nothing.
    ''' </summary>
    Private Function GetStatiOrdine(ByVal IdOrdine As Long) As Collection
        Dim Stati As New Collection
        Try
            Dim SQL As String = "select " & _
                                "distinct idstato_avanzamento " & _
                                "from vendite " & _
                                "where " & _
                                "iddoc =  " & IdOrdine.ToString & " and idstato = 0"
            Dim oRs As IRecordSet = Me.Connection.ExecuteQuery(SQL)
            While Not oRs.EOF
                Dim nTemp As clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine = 0
                If Not oRs.Fields("idstato_avanzamento").IsNull Then
                    Try
                        nTemp = CLng(oRs.Fields("idstato_avanzamento").Value())
                    Catch ex As Exception
                        nTemp = 0
                    End Try
                End If
                ' 0 is treated as no state, so it is never returned.
                If nTemp <> 0 Then
                    If Not Stati.Contains(nTemp.ToString) Then
                        Stati.Add(nTemp, nTemp.ToString)
                    End If
                End If
                oRs.MoveNext()
            End While
            oRs.Close()
        Catch ex As Exception

        End Try
        Return Stati
    End Function
    ''' <summary>
    ''' Counts distinct groups, not rows: the inner query groups the order's main rows in state
    ''' IdStato by idgruppo, and the outer query counts those groups. Rows with idgruppo 3, 3 and 7
    ''' give 2. The bound rule matches GetMinIdGruppoPerStatoAvanzamento, and an empty result or an
    ''' error gives 0.
    ''' </summary>
    Private Function CountGruppiPerStatoAvanzamento(ByVal IdOrdine As Long,
                                                                 ByVal IdStato As clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine,
                                                                 ByVal nMinIdgruppo As Long) As Long
        Dim nCountGruppi As Long = 0
        Try
            Dim SQL As String = ""
            Dim oRs As IRecordSet = Nothing
            SQL = "select "
            SQL &= " count(*) as numero_gruppi"
            '----------------------------------------
            SQL &= " from"
            SQL &= " ("
            '----------------------------------------
            SQL &= " select idgruppo from vendite "
            SQL &= " where "
            SQL &= " iddoc = " & IdOrdine.ToString
            SQL &= " and"
            SQL &= " idstato_avanzamento = " & CType(IdStato, Long)
            If nMinIdgruppo > 0 Then
                SQL &= " and"
                SQL &= " idgruppo > " & nMinIdgruppo.ToString
            End If
            '----------------------------------------
            'TESTO PER ESCLUDERE LE RIGHE DI SERVIZIO
            SQL &= " and"
            SQL &= " SUB_RIGA = 0"
            '----------------------------------------
            SQL &= " group by idgruppo"
            '----------------------------------------------------------------
            SQL &= " )"
            '----------------------------------------
            oRs = Me.oConnection.ExecuteQuery(SQL)
            If Not oRs.EOF AndAlso Not oRs.Fields("numero_gruppi").IsNull Then
                nCountGruppi = oRs.Fields("numero_gruppi").Value
            End If
            oRs.Close()
        Catch ex As Exception
            nCountGruppi = 0
        End Try
        Return nCountGruppi
    End Function
    ''' <summary>
    ''' Closes the form with DialogResult OK after confirmation, resetting lFirstActivated first.
    ''' Setting DialogResult on a modally shown form closes it.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles btnExit.Click
        If BoxMsgBox.Message("Chiudere l'applicazione ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
            ' In ORDINI start mode with an open session, a second question is asked that defaults
            ' to No. With no session, or in any other mode, the first Yes is enough.
            If Me.oClientPC.GetProprieta("MODALITA_AVVIO", "") = "ORDINI" Then
                If Not Me.oClientPC Is Nothing AndAlso Not Me.oClientPC.Sessione Is Nothing Then
                    If BoxMsgBox.Message("Chiudere la sessione di lavoro ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                        Me.lFirstActivated = False
                        Me.DialogResult = DialogResult.OK
                    End If
                Else
                    Me.lFirstActivated = False
                    Me.DialogResult = DialogResult.OK
                End If
            Else
                Me.lFirstActivated = False
                Me.DialogResult = DialogResult.OK
            End If
        End If
    End Sub
    ''' <summary>
    ''' Stops the locations control's refresh timers while the menus are open. They restart when the
    ''' user abandons or after the function menu closes. Choosing Cassa leaves them stopped, since
    ''' the form closes.
    ''' </summary>
    Private Sub btnCassa_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles btnCassa.Click
        Me.UsrVenditaUbicazioni.TimersRefreshEnabled = False

        Dim oBoxMenuIntest As New Collection()

        ' Keys come from the running count, so they are "1", "2" and "3" in the order added.
        oBoxMenuIntest.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Funzioni", "FUNZIONI"), CStr(oBoxMenuIntest.Count + 1))
        oBoxMenuIntest.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Cassa", "CASSA"), CStr(oBoxMenuIntest.Count + 1))
        oBoxMenuIntest.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Abbandona", "EXIT"), CStr(oBoxMenuIntest.Count + 1))

        Dim oDialogIntest As frmBoxMenu = New frmBoxMenu()
        Dim SelectionIntest As String = oDialogIntest.MsgBoxMenu(True, "Funzioni", "Funzioni", oBoxMenuIntest, True, New System.Drawing.Font(MyBase.Font.FontFamily, 12, FontStyle.Bold), Nothing)
        oDialogIntest.Close()
        oDialogIntest.Dispose()

        If SelectionIntest <> "EXIT" Then
            If SelectionIntest = "CASSA" Then
                ' Apart from lCassaClicked, this path is the same as the exit button's, which also
                ' returns OK.
                Me.lCassaClicked = True
                Me.lFirstActivated = False
                Me.DialogResult = DialogResult.OK
            ElseIf SelectionIntest = "FUNZIONI" Then
                ' Maps each printer kind to its configured printer id, adding only kinds whose id
                ' is above 0. The SortedList keeps the kinds in alphabetical key order.
                Dim oMenuElements As New System.Collections.SortedList
                Dim nIdStamFiscale As Long = Me.oClientPC.GetStampante(10) 'FISCALE
                Dim nIdStamRicevute As Long = Me.oClientPC.GetStampante(18) 'RICEVUTE
                Dim nIdStamFatture As Object = Me.oClientPC.GetStampante(2) 'FATTURE
                Dim nIdStamOrdini As Object = Me.oClientPC.GetStampante(16) 'ORDINI

                If nIdStamFiscale > 0 Then
                    oMenuElements.Add("FISCALE", nIdStamFiscale)
                End If

                If nIdStamRicevute > 0 Then
                    oMenuElements.Add("RICEVUTE", nIdStamRicevute)
                End If

                If nIdStamFatture > 0 Then
                    oMenuElements.Add("FATTURE", nIdStamFatture)
                End If

                If nIdStamOrdini > 0 Then
                    oMenuElements.Add("ORDINI", nIdStamOrdini)
                End If

                ' The function form receives the printer map, the ordering keyboard, the
                ' connection, the operator and the client PC settings. It is scaled by oFactorForm
                ' when that is set.
                Dim oFormSel As New frmMenuFunzioni(oMenuElements, Me.oFrmTastieraOrdine.UsrTastieraORDINE.Tastiera, Me.oConnection, Me.oOperatore, Me.ClientPC)
                If Me.oFactorForm <> Nothing Then
                    oFormSel.Scale(Me.oFactorForm)
                End If
                If oFormSel.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim SelectionFunz As String = oFormSel.Selection
                    Select Case oFormSel.Selection
                        Case "FUNZ_SERVIZIO_ARCHIVIA_ORDINE_OPERATORE"
                        Case "FUNZ_SERVIZIO_PREFERITI"
                        Case "INVERTI_LAYOUT"
                        Case "OPENFORM_ORDINI_DA_FATTURARE"
                    End Select
                End If
                Me.UsrVenditaUbicazioni.TimersRefreshEnabled = True
            End If
        Else
            Me.UsrVenditaUbicazioni.TimersRefreshEnabled = True
        End If
    End Sub
    ''' <summary>
    ''' Stops background loading before the base class raises Closing, so the stop happens even if a
    ''' handler then cancels the close.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As CancelEventArgs)
        Me.EndActivities()
        MyBase.OnClosing(e)
    End Sub
    ''' <summary>
    ''' Stops both background loads of the ordering keyboard. Any exception, such as when the
    ''' keyboard form was never created, is swallowed so that closing goes on.
    ''' </summary>
    Private Sub EndActivities()
        Try
            Me.oFrmTastieraOrdine.UsrTastieraORDINE.StopLoadImagesTastieraBackGround()
            Me.oFrmTastieraOrdine.UsrTastieraORDINE.StopLoadChildTastieraBackGround()
        Catch ex As Exception

        End Try
    End Sub
End Class
End Namespace
