' Sets up and checks sales documents at the till, and ties the card-reader device (Borsellino) to
' the current document. CreaDocumento first probes the database through CheckConnectionEvolution.
' It then clears per-document state, builds a new Documento with parties chosen by document type
' and checks the session state. Finally it hands control to the card reader, whose one-second
' timer keeps calling AssegnaEventualiScontiBorsellino to apply card discounts to Documento from a
' thread-pool thread. Before a document is emitted, ControllaDocumento checks it against the
' quantity and amount limits and the cash drawer. The subtotal button closes Documento as a
' customer order.
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Threading
Imports ClassiArticolo.ClassiArticoli
Imports ClassiInterfaccia
Imports DocumentPrintLib
Imports EvBox.CLS_READ_CARD

Namespace EvBox
Partial Public Class frmBoxBar
    Inherits frmBase

    ''' <summary>
    ''' The order kind comes from two flags: if both are enabled the operator picks in
    ''' frmOrdineTavoloCliente, and if only one is enabled it is forced. If neither is enabled,
    ''' cTipoOrdine stays "" and no branch below acts, so the click does nothing.
    ''' </summary>
    Private Sub btnEmiSubTotale_Click(sender As Object, e As EventArgs) Handles btnEmiSubTotale.Click
        ResetTimerPausaAutomatica()

        Dim lResult As Boolean = True
        Dim cTipoOrdine As String = ""

        Dim nIdCliente As Long = 0
        If lCanSaveOrdiniClienteInCassa And lCanSaveOrdiniTavoloInCassa Then
            Dim oFormSaldoSCTavNC As New frmOrdineTavoloCliente
            lResult = oFormSaldoSCTavNC.ShowDialog() = System.Windows.Forms.DialogResult.OK
            If lResult Then cTipoOrdine = oFormSaldoSCTavNC.TipoOrdine
            oFormSaldoSCTavNC.Close()
            oFormSaldoSCTavNC.Dispose()
        ElseIf Not lCanSaveOrdiniClienteInCassa And lCanSaveOrdiniTavoloInCassa Then
            cTipoOrdine = "TAVOLO"
            lResult = True
        ElseIf lCanSaveOrdiniClienteInCassa And Not lCanSaveOrdiniTavoloInCassa Then
            cTipoOrdine = "CLIENTE"
            lResult = True
        End If
        If lResult Then
            If lCanSaveOrdiniTavoloInCassa AndAlso cTipoOrdine = "TAVOLO" Then
                ' A table order ends the click here, with no further work in this method.
                lResult = False : Return
            ElseIf lCanSaveOrdiniClienteInCassa AndAlso cTipoOrdine = "CLIENTE" Then
                ' GetClienteFattura(False) yields the customer id, and any value of zero or below
                ' stops the flow without opening the payment form.
                nIdCliente = GetClienteFattura(False)
                lResult = nIdCliente > 0L
                If lResult Then
                    ' The document is retyped as a customer order and addressed to the chosen
                    ' customer only when this dialog returns OK; otherwise Documento keeps its
                    ' current type and parties.
                    Dim oFS As New frmSaldoTavoloCliente(Connection, Documento, nIdCliente, 0L)
                    If oFS.ShowDialog() = DialogResult.OK Then
                        ' Qui il CLIENTE da saldare è stato memorizzato in docCLI
                        Documento.TipoDocumento = New clsTipoDocumento(clsDocumento.DefTipiDocumento.DocumentoORDINE_CLIENTE, Connection)
                        ' Cliente utenza
                        Documento.Destinatario = New clsAnagrafica(nIdCliente, Connection)
                        Documento.DestinatarioMerce = New clsAnagrafica(nIdCliente, Connection)

                        ' The state is set to Evaso before ChiudiDocumento, so the document is
                        ' closed with that state already on it.
                        Documento.StatoDocumento = clsDocumento.DefStatoDocumento.Evaso
                        If ChiudiDocumento() Then
                            If oFS.TipoOperazione <> "NUOVO_ORDINE" AndAlso oFS.TipoOperazione <> "SALDA_ORDINI" Then
                            End If
                        End If
                    End If
                    ' The form is disposed whatever the dialog returned, but only on the branch
                    ' where a customer was found.
                    oFS.Dispose()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns True when the document may be emitted. MAX_QTA_AVVISO_BOX (default 10) and
    ''' MAX_VAL_AVVISO_BOX (default 0) set the quantity and amount limits, and a limit of zero or
    ''' less turns its check off. Any exception makes the result False.
    ''' </summary>
    Private Function ControllaDocumento() As Boolean
        Dim lOK As Boolean = True

        LoggerEvBox("ControllaDocumento INIZIO")
        Try
            Dim cMessaggio As String = ""

            Dim nMassimoQta As Long = 10
            Dim nMaxImporto As Decimal = 0
            Dim nCheckImporto As Decimal = 0
            Dim nCheckQta As Decimal = 0
            Dim oRigheForse As New Collection

            LoggerEvBox("ControllaDocumento 1")
            If IsNumeric(ClientPC.GetProprieta("MAX_QTA_AVVISO_BOX")) Then
                nMassimoQta = ClientPC.GetProprieta("MAX_QTA_AVVISO_BOX")
            End If

            LoggerEvBox("ControllaDocumento 2")
            If IsNumeric(ClientPC.GetProprieta("MAX_VAL_AVVISO_BOX")) Then
                ' Dots are turned into commas before CDec, so under a culture with a comma decimal
                ' separator "12.50" is read as 12.5.
                nMaxImporto = CDec(ClientPC.GetProprieta("MAX_VAL_AVVISO_BOX").Replace(".", ","))
            End If

            LoggerEvBox("ControllaDocumento 3")
            If Not Documento Is Nothing Then
                For Each oRiga As clsRigaDocumento In Documento.Righe
                    LoggerEvBox("ControllaDocumento RIGHE")
                    ' The quantity of every row is added up, flagged or not, for the
                    ' whole-document quantity check further down.
                    nCheckQta += oRiga.Qta
                    ' A row is flagged when either active limit is exceeded. For example, with
                    ' limits of 10 and 0, a row of quantity 12 is flagged, while the amount side
                    ' is never tested because its limit is 0.
                    If (nMassimoQta > 0 And oRiga.Qta > nMassimoQta) Or (nMaxImporto > 0 And oRiga.Importo > nMaxImporto) Then
                        oRigheForse.Add(oRiga)
                        lOK = False
                        ' Each flagged row adds a message line with quantity, amount, currency and
                        ' description. The currency shows the symbol, the IdValuta when the symbol
                        ' is blank, or € when the document has no currency.
                        cMessaggio &= vbCrLf & Format(oRiga.Qta, "#,##0") & " " & Format(oRiga.Importo, "#,##0.00") & "  " & IIf(Documento.Valuta IsNot Nothing, IIf(Documento.Valuta.Simbolo.Trim = "", Documento.Valuta.IdValuta, Documento.Valuta.Simbolo), "€") & "     " & oRiga.Articolo.Descr.PadRight(30)
                    End If
                Next
            End If

            LoggerEvBox("ControllaDocumento 5 RET " & lOK.ToString)

            ' The document totals are checked only when no single row was flagged, so the message
            ' lists either rows or totals, never both.
            If lOK Then
                ' Example: with a limit of 100, a discounted total of 120 fails, while a total of
                ' exactly 100 passes.
                If nMaxImporto > 0 AndAlso Documento.ImportoScontato > nMaxImporto Then
                    lOK = False
                    cMessaggio &= vbCrLf & "Totale documento " & Format(Documento.ImportoScontato, "#,##0.00") & "  " & IIf(Documento.Valuta IsNot Nothing, IIf(Documento.Valuta.Simbolo.Trim = "", Documento.Valuta.IdValuta, Documento.Valuta.Simbolo), "") &
                    " €" & vbCrLf & "Superiore al valore di " & Format(nMaxImporto, "#,##0.00") & " €"
                End If
                ' Example: rows of 4, 5 and 3 under a limit of 10 all pass on their own, but their
                ' sum of 12 fails here.
                If nMassimoQta > 0 AndAlso nCheckQta > nMassimoQta Then
                    lOK = False
                    cMessaggio &= vbCrLf & "Quantità documento " & Format(nCheckQta, "#,##0") & " " & vbCrLf & "Superiore a " & Format(nMassimoQta, "#,##0")
                End If
            End If

            LoggerEvBox("ControllaDocumento 6 RET " & lOK.ToString)
            LoggerEvBox("ControllaDocumento 7 cMessaggio " & cMessaggio)
            If Not lOK Then
                ' Row failures are shown in frmControllaScontrino, which lists the offending rows;
                ' failures on the totals only get a text message.
                If oRigheForse.Count > 0 Then
                    Dim oFC As New frmControllaScontrino
                    For Each el As clsRigaDocumento In oRigheForse
                        oFC.AddRigaScontrino(el)
                    Next
                    oFC.ImpostaDescrizioneMassimi(nMassimoQta, nMaxImporto, Documento.Valuta.Simbolo)

                    ' When MAX_VALQTA_LOCK_EMISSIONE is "ABILITATO", the dialog only informs and
                    ' the result is forced to False; otherwise pressing OK lets emission continue.
                    If ClientPC.GetProprieta("MAX_VALQTA_LOCK_EMISSIONE", "DISABILITATO") = "ABILITATO" Then
                        oFC.SetBloccante()
                        oFC.ShowDialog()
                        lOK = False
                    Else
                        lOK = oFC.ShowDialog() = DialogResult.OK
                    End If

                    oFC.Close()
                    oFC.Dispose()
                Else
                    ' The same property rules the text path: in blocking mode lOK stays False
                    ' after the warning, and otherwise a Yes lets emission continue.
                    If ClientPC.GetProprieta("MAX_VALQTA_LOCK_EMISSIONE", "DISABILITATO") = "ABILITATO" Then
                        BoxMsgBox.Message(cMessaggio, MsgBoxStyle.Exclamation)
                    Else
                        lOK = BoxMsgBox.Message(cMessaggio & vbCrLf & vbCrLf & "Proseguire comunque ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes
                    End If
                End If
            End If


            ' The drawer is checked only after the limits pass; an enabled drawer that is open
            ' stops emission.
            If lOK AndAlso Not oCashDrawer Is Nothing AndAlso oCashDrawer.Enabled Then
                lOK = Not oCashDrawer.IsOpen
                If Not lOK Then
                    BoxMsgBox.Message("Cassetto Aperto. Impossibile Procedere.", MsgBoxStyle.Information)
                End If
            End If
        Catch ex As Exception
            lOK = False
            LoggerEvBox("ControllaDocumento ERRORE " & ex.ToString)
        End Try
        LoggerEvBox("ControllaDocumento FINE")
        Return lOK
    End Function
    ''' <summary>
    ''' Probes oConnection with an Oracle sysdate query and, on failure, replaces it with a new
    ''' Oracle connection. The loop runs again only while the operator answers Yes to the retry
    ''' prompt, and the result is whether the final probe succeeded.
    ''' </summary>
    Private Function CheckConnectionEvolution() As Boolean
        Dim lRet As Boolean = True

        Dim lOk As Boolean = False
        Dim cQry As String = ""

        lRet = True
        While lRet
            ' lRet is cleared at the top of each pass, so only a Yes below can start another pass.
            lRet = False
            Try
                lOk = Not oConnection Is Nothing
                If lOk Then
                    If oConnection.State <> ConnectionState.Open Then
                        oConnection.Open()
                    End If
                    If oConnection.State = ConnectionState.Open Then
                        cQry = "select sysdate from dual"
                        Dim oRs As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(cQry)
                        ' Only a query that returns a row counts as a working connection; the Open
                        ' state on its own does not.
                        lOk = Not oRs.EOF
                        oRs.Close()
                    End If
                End If
            Catch ex As Exception
                lOk = False
            End Try
            If Not lOk Then
                Try
                    ' Errors from Close are ignored because the old connection object is dropped
                    ' right after.
                    oConnection.Close()
                Catch ex As Exception
                End Try
                oConnection = Nothing
                Try
                    oConnection = New Priradex.Data.oracle.CConnectionOracle
                    ' The data source is cConnectionName trimmed, or "evolution" when that name is
                    ' blank.
                    oConnection.ConnectionString = "user=evolution;password=YOUR_DB_PASSWORD;data source=" & IIf(cConnectionName.Trim = "", "evolution", cConnectionName.Trim) & ";"
                    oConnection.Open()
                    lOk = oConnection.State = ConnectionState.Open
                    If lOk Then
                        cQry = "select sysdate from dual"
                        Dim oRs As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(cQry)
                        lOk = Not oRs.EOF
                        oRs.Close()
                    End If
                Catch ex As Exception
                    lOk = False
                End Try
            End If
            If Not lOk Then
                ' While a cinema request is pending, no prompt is shown, so lRet stays False and
                ' the loop ends after one pass with a False result.
                If Not lRichiestaCinemaATM AndAlso Not lRichiestaCinemaATM_MANUALE AndAlso Not lRichiestaCinemaInCorso Then
                    lRet = BoxMsgBox.Message("Errore di connessione al database." & vbCrLf & "Riprovare ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes
                End If
            End If
        End While

        Return lOk
    End Function
    ''' <summary>
    ''' Returns True once each time the sales price list (idtipo_listino 0) has a newer data_agg
    ''' than the cached date, and stores the newer date. The first call, with the cache still at
    ''' CDate("00:00:00"), only fills the cache and returns False. Only the first record is read,
    ''' and errors return False.
    ''' </summary>
    Private Function CheckReadNewListiniVendita() As Boolean
        Dim lRet As Boolean = False
        Try
            Dim cQry As String = "select data_agg from listino_updates where idtipo_listino = 0"
            Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cQry)

            If dDataUpdateListinoVendita = CDate("00:00:00") Then
                dDataUpdateListinoVendita = oRs.Fields("data_agg").Value
            Else
                If dDataUpdateListinoVendita < oRs.Fields("data_agg").Value Then
                    lRet = True
                    dDataUpdateListinoVendita = oRs.Fields("data_agg").Value
                End If
            End If
            oRs.Close()
        Catch ex As Exception
            lRet = False
        End Try
        Return lRet
    End Function
    Public Function CreaDocumento(Optional ByVal idTipoDocumento As Long = 0) As Boolean
        Dim lRet As Boolean = True

        ' The connection result is not used, so document creation goes on even if the probe
        ' failed.
        CheckConnectionEvolution()

        ' The handler is removed because PrendiControlloBorsellino adds it again on every call;
        ' without the removal, each new document would add another subscription and each tick
        ' would run the discount logic once per subscription.
        If oTimerBorsellinoCOM IsNot Nothing Then
            oTimerBorsellinoCOM.Stop()
            RemoveHandler oTimerBorsellinoCOM.Elapsed, AddressOf CaptureTimerBorsellinoCOM
            lHandlerTimerBorsellino = False
        End If
        ' The card is released and its remembered id is cleared, so the next card read is treated
        ' as new.
        If Not oBorsellinoCOM Is Nothing AndAlso oBorsellinoCOM.TesseraInUso = "TRUE" Then
            oBorsellinoCOM.LiberaTessera()
            cLastIdTesseraBorsellino = ""
        End If

        ResetSESSION_ID_GIACENZA(False)
        nNumRigaArticoliVarianti = 0
        lEmissioneCinema = False
        VenditoreCorrente = Nothing

        nTotRestoCoupon = 0
        oListScontriniResumed.Clear()

        oListFunzioniTastieraExternDocumento.Clear()
        lCreatedDocumentoDaOrdineInCassa = False

        ' Zero means the default type: a receipt (scontrino) with a fiscal printer, and a fiscal
        ' receipt (ricevuta fiscale) without one.
        If idTipoDocumento = 0 Then
            If lPrinterFiscale Then
                idTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoScontrinoNORMALE
            Else
                idTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoRICEVUTA_FISCALE
            End If
        End If

        If lRet Then
            SetDescTesseraExternalViewScontrinoThreadSafe("", Color.Black, Nothing)
            Documento = New clsDocumento(0, Connection)
            lPagatoConBorsellino = False
            Documento.TipoDocumento = New clsTipoDocumento(idTipoDocumento, Connection)
            Select Case Documento.TipoDocumento.IdTipoDocumento
                ' Types 10, 18 and 2 go from the cash desk (1) to the customer (2), while types 12
                ' and 14 below swap the two. No other type id is given parties here.
                Case 10, 18, 2
                    ' Cassa
                    Documento.Mittente = New clsAnagrafica(1, Connection)
                    ' Cliente utenza
                    Documento.Destinatario = New clsAnagrafica(2, Connection)
                    ' Destinatario Merce 
                    Documento.DestinatarioMerce = New clsAnagrafica(Documento.Destinatario.IdAnagrafica, Connection)
                Case 12
                    ' Cliente utenza
                    Documento.Mittente = New clsAnagrafica(2, Connection)
                    ' Cassa
                    Documento.Destinatario = New clsAnagrafica(1, Connection)

                    Documento.DestinatarioMerce = New clsAnagrafica(Documento.Destinatario.IdAnagrafica, Connection)
                Case 14
                    ' Cliente utenza
                    Documento.Mittente = New clsAnagrafica(2, Connection)
                    ' Cassa
                    Documento.Destinatario = New clsAnagrafica(1, Connection)
                    Documento.DestinatarioMerce = New clsAnagrafica(Documento.Destinatario.IdAnagrafica, Connection)
            End Select

            ' The currency is loaded again from the sender's currency id.
            Documento.Valuta = New clsValuta(Documento.Mittente.Valuta.IdValuta, Connection)

            If Operatore Is Nothing Then
                ' An IdOperatore of 0 records that no operator is logged in.
                Documento.IdOperatore = 0
            Else
                Documento.IdOperatore = Operatore.IdOperatore
            End If

            Documento.IdPostazione = ClientPC.ClientID

            If Not ClientPC.Sessione Is Nothing Then
                Documento.IdSessione = ClientPC.Sessione.IdSessione
            End If

            ' The total is refreshed and the input panels are re-enabled for the new empty
            ' document; the calculator is reset below to 0 with multiply input on.
            usrViewScontrino.RefreshTotaleScontrino()
            usrTastieraBox.Enabled = True

            ImpostaBottoniMenu(False)
            PanelTASTIERA.Enabled = True
            PanelCALC.Enabled = True
            PanelDOC.Enabled = True
            usrViewScontrino.Enabled = True
            PanelCALCDOC.Enabled = True
            panelMenuTop.Enabled = True

            CalcSetLinked()
            usrCALC.Enabled = True
            usrCALC.SetCalculatorDISABLED()
            usrCALC.SetInput_BTN_MULT(True)
            usrCALC.SetValue(0)
            usrCALC.ResetValue()
            ResetPrinterDisplay()
            If Not ClientPC.Sessione Is Nothing Then
                btnIntegrazione.Visible = CheckIntegrazioni()
            End If
        End If

        If lRet AndAlso Not ClientPC.Sessione Is Nothing Then
            ' The session state is reloaded before it is tested. State 50 starts a pause. State 60
            ' means the session is closed, so the call returns False and closes this form, and the
            ' message is not shown during automatic emission.
            ClientPC.Sessione.RealoadStato()
            ' controllo stato sessione solo apertura documento o movimento di valuta
            If ClientPC.Sessione.Stato = 50 Then
                CallPausa()
            ElseIf ClientPC.Sessione.Stato = 60 Then
                lRet = False
                If Not lEmissioneAutomaticaInCorso AndAlso Not lEmissioneAutomaticaTerminata Then
                    BoxMsgBox.Message("La sessione di lavoro è stata chiusa.", MsgBoxStyle.Information)
                End If
                Me.Close()
                Me.Dispose()
            End If
        End If
        ' Cleared after each creation, so the message is suppressed only on the creation right
        ' after an automatic emission ends.
        lEmissioneAutomaticaTerminata = False

        ' The card reader is taken over only when a device exists and no cinema request is under
        ' way.
        If lRet AndAlso Not lRichiestaCinemaInCorso AndAlso Not oBorsellinoCOM Is Nothing Then
            PrendiControlloBorsellino()
            OpenBadgeReader()
            StartTimerPausaAutomatica()
        End If

        Return lRet
    End Function
    ''' <summary>
    ''' Takes the card reader only while the form is visible and not minimized. The 1000 ms timer is
    ''' created once and reused, its handler is added on each call, the focus is set to this
    ''' application's id, and BoxIsReady and Polling are set as "TRUE" strings. Exceptions are
    ''' ignored.
    ''' </summary>
    Private Sub PrendiControlloBorsellino()
        ' Intercetto il Borsellino
        WriteLogControlloBorsellino(Date.Now.ToLongTimeString & " PrendiControlloBorsellino(INIZIO)." & vbCrLf)
        Try
            If Visible AndAlso WindowState <> FormWindowState.Minimized AndAlso Not oBorsellinoCOM Is Nothing Then
                WriteLogControlloBorsellino(Date.Now.ToLongTimeString & " PrendiControlloBorsellino(PRENDO DAVVERO IL CONTROLLO)." & vbCrLf)
                If oTimerBorsellinoCOM Is Nothing Then oTimerBorsellinoCOM = New Timers.Timer(1000)
                AddHandler oTimerBorsellinoCOM.Elapsed, AddressOf CaptureTimerBorsellinoCOM
                lHandlerTimerBorsellino = True
                oTimerBorsellinoCOM.Start()
                oBorsellinoCOM.SetApplicationFocusId(oBorsellinoCOM.ApplicationId)
                oBorsellinoCOM.BoxIsReady = "TRUE"
                oBorsellinoCOM.Polling = "TRUE"
            End If
        Catch ex As Exception
        End Try
        WriteLogControlloBorsellino(Date.Now.ToLongTimeString & " PrendiControlloBorsellino(FINE)." & vbCrLf)
    End Sub
    ''' <summary>
    ''' Gives the card reader back only when the device is not reporting IsBorsellinoInEsecuzione as
    ''' "TRUE".
    ''' </summary>
    Private Sub LasciaControlloBorsellino()
        ' Lascio il controllo del Borsellino
        WriteLogControlloBorsellino(Date.Now.ToLongTimeString & " LasciaControlloBorsellino(INIZIO)." & vbCrLf)
        If Not oBorsellinoCOM Is Nothing AndAlso oBorsellinoCOM.IsBorsellinoInEsecuzione <> "TRUE" Then
            WriteLogControlloBorsellino(Date.Now.ToLongTimeString & " LasciaControlloBorsellino(LASCIA CONTROLLO EFFETTIVO)." & vbCrLf)
            WriteLogControlloBorsellino(Date.Now.ToLongTimeString & " Borsellino.clsDriverTessera.ApplicationGetFocusFrom.Trim = [" & Borsellino.clsDriverTessera.ApplicationGetFocusFrom.Trim & "]" & vbCrLf)
            WriteLogControlloBorsellino(Date.Now.ToLongTimeString & " Borsellino.clsDriverTessera.ApplicationFocusId = [" & Borsellino.clsDriverTessera.ApplicationFocusId & "]" & vbCrLf)
            WriteLogControlloBorsellino(Date.Now.ToLongTimeString & " Borsellino.clsDriverTessera.ApplicationGetFocusFrom.Trim = [" & Borsellino.clsDriverTessera.ApplicationGetFocusFrom.Trim & "]" & vbCrLf)

            oBorsellinoCOM.BoxIsReady = "FALSE"
            ' A blank focus source is set to "CASSA" before RestoreApplicationFocusId, so the
            ' restore always has a target.
            If Borsellino.clsDriverTessera.ApplicationGetFocusFrom.Trim = "" Then Borsellino.clsDriverTessera.ApplicationGetFocusFrom = "CASSA"
            oBorsellinoCOM.RestoreApplicationFocusId()
            lBorsellinoEvBoxInUsoesclusivo = False
        End If
        WriteLogControlloBorsellino(Date.Now.ToLongTimeString & " LasciaControlloBorsellino(FINE)." & vbCrLf)
    End Sub
    Private Sub CaptureTimerBorsellinoCOM(sender As Object, e As Timers.ElapsedEventArgs)
        ' Elapsed from Timers.Timer fires on the thread pool; stopping it during the work and
        ' starting it again afterwards keeps ticks from overlapping when the discount logic takes
        ' more than a second.
        oTimerBorsellinoCOM.Stop()
        If Not oBorsellinoCOM Is Nothing Then
            AssegnaEventualiScontiBorsellino()
        End If
        oTimerBorsellinoCOM.Start()
    End Sub
    Private Sub AssegnaEventualiScontiBorsellino()
        ' The flag stays True for the length of the discount pass and is cleared at the end, even
        ' when an exception is swallowed.
        lAssigningScontiBorsellino = True
        Try
            If Not oBorsellinoCOM Is Nothing Then
                If Not oModPagBorsellinoCOM Is Nothing Then
                    ' A non-blank IdTessera means a card is present, and its id is remembered so
                    ' that its removal can be noticed later.
                    If oBorsellinoCOM.IdTessera.Trim <> "" Then
                        cLastIdTesseraBorsellino = oBorsellinoCOM.IdTessera.Trim
                        ' A negative Percentuale means a document discount of its absolute value,
                        ' applied only when it differs; for example, -10 with a current PercSconto
                        ' of 0 sets 10.
                        If oModPagBorsellinoCOM.Percentuale < 0 AndAlso Not Documento Is Nothing AndAlso Documento.PercSconto <> Math.Abs(oModPagBorsellinoCOM.Percentuale) Then
                            SetPercScontoBorsellinoThreadSafe(Math.Abs(oModPagBorsellinoCOM.Percentuale), 0L, False)
                        ElseIf Not oModPagBorsellinoCOM.CodiceSconto Is Nothing AndAlso Not Documento Is Nothing Then
                            ' Row-level discount codes are re-applied on every tick while the card
                            ' stays present, but a document-level code is applied only when its
                            ' percentage differs.
                            If oModPagBorsellinoCOM.CodiceSconto.FlagRighe Then
                                SetPercScontoBorsellinoThreadSafe(Math.Abs(oModPagBorsellinoCOM.CodiceSconto.Perc), oModPagBorsellinoCOM.CodiceSconto.IdSconto, oModPagBorsellinoCOM.CodiceSconto.FlagRighe)
                            Else
                                If Documento.PercSconto <> oModPagBorsellinoCOM.CodiceSconto.Perc Then
                                    SetPercScontoBorsellinoThreadSafe(Math.Abs(oModPagBorsellinoCOM.CodiceSconto.Perc), oModPagBorsellinoCOM.CodiceSconto.IdSconto, oModPagBorsellinoCOM.CodiceSconto.FlagRighe)
                                End If
                            End If
                        End If
                        SetDescTesseraViewScontrinoThreadSafeBorsellino()

                    Else
                        ' The discount is reset to 0 only once per removal, because the remembered
                        ' id is cleared at the same time.
                        If cLastIdTesseraBorsellino.Trim <> "" Then
                            cLastIdTesseraBorsellino = ""
                            SetPercScontoBorsellinoThreadSafe(0, 0L, False)
                        End If
                        SetDescTesseraViewScontrinoThreadSafeBorsellino()
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
        lAssigningScontiBorsellino = False
    End Sub
    Private Sub WriteLogControlloBorsellino(ByVal Message As String)
    End Sub
    ''' <summary>
    ''' Raises the card-changed event on the document, then appends the code on a new line to any
    ''' existing card description or sets it as the first one. Colour and image are replaced in both
    ''' cases, a blank code only raises the event, and errors are ignored.
    ''' </summary>
    Private Sub SetDescTessereDocumento(ByVal cCodeBorsellino As String, ByVal ColorTessera As Color, ByVal ImageTessera As Image)
        Try
            If Not Documento Is Nothing Then
                If Not Documento Is Nothing Then Documento.InvokeCardChanged()
                If cCodeBorsellino.Trim <> "" Then
                    If usrViewScontrino.DescTessera.Trim <> "" Then
                        usrViewScontrino.DescTessera &= vbCrLf & cCodeBorsellino
                        usrViewScontrino.ColorTessera = ColorTessera
                        usrViewScontrino.ImageTessera = ImageTessera
                    Else
                        usrViewScontrino.DescTessera = cCodeBorsellino
                        usrViewScontrino.ColorTessera = ColorTessera
                        usrViewScontrino.ImageTessera = ImageTessera
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
End Namespace
