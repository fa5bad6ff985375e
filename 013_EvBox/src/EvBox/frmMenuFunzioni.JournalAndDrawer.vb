' Handles the function-menu buttons: printing the journal for a chosen date range, opening the
' cash drawer, asking for a layout swap, paying out winnings through a saved document and a
' printed receipt, and recording a cash DROP against the current session. Every handler works
' through fields of the form: oConnection for queries and transactions, oPrinter for the fiscal
' printer, and oClientPC and oOperatore for session, station and operator ids. Printer work is
' bracketed by CheckFiscalPrinter before and CloseFiscalPrinter after, and each use of the printer
' follows that order. The handlers that open dialogs hide the menu first and show it again when
' they finish. GetLoginSessione reads a session's login time from a table, or from a view when the
' table has no row.
Imports Priradex.Data
Imports ClassiInterfaccia
Imports ClassiArticoli = ClassiArticolo.ClassiArticoli

Namespace EvBox

Partial Public Class frmMenuFunzioni
    Inherits frmBase

    ''' <summary>
    ''' Runs only when the first printer check passes, so on failure the menu is neither hidden nor
    ''' shown again. On OK in the date dialog it asks Yes/No, and only Yes leads to
    ''' StampaGiornalePeriodo with the dialog's StartDate and StopDate. Exceptions anywhere in the
    ''' sequence are swallowed by the outer Try, so the printer is still closed and the menu is
    ''' still shown again.
    ''' </summary>
    Private Sub btnGiornale_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGiornale.Click
        If CheckFiscalPrinter() Then
            Me.Hide()
            Try
                Dim oFrmGiornale As New frmStampaGiornale
                If oFrmGiornale.ShowDialog() = Windows.Forms.DialogResult.OK Then

                    ' The wait window opens before the Yes/No question and stays open behind it
                    ' until printing ends; DoEvents lets it paint, because the handler runs on the
                    ' UI thread.
                    Dim oWait As New frmWaitMessage
                    oWait.Message = clsCulturMessages.Translate("Lettura Giornale in corso. Attendere...")
                    oWait.Title = "Giornale"
                    oWait.Show()
                    My.Application.DoEvents()

                    ' Both values start empty and zero, are passed into StampaGiornalePeriodo, and
                    ' are shown in the failure message as the command and the error code.
                    Dim cCommandGetData As String = ""
                    Dim lRet As Integer = 0
                    ' Only Yes is handled. No or any other answer goes straight to closing the
                    ' wait window and never calls the printer.
                    Select Case BoxMsgBox.Message("Stampare il giornale di fondo ?" & vbCrLf & "(potrebbe richiedere molta carta)", MsgBoxStyle.YesNo + MsgBoxStyle.Question, ContentAlignment.MiddleCenter)
                        Case MsgBoxResult.Yes
                            ' The printer is checked again right before printing. If this check
                            ' fails, nothing prints, but CloseFiscalPrinter below still runs.
                            If CheckFiscalPrinter() Then
                                ' Model names are matched exactly, so a name that is not in either
                                ' list prints nothing at all. This first group of three names gets
                                ' the pauses and the silent error handling.
                                If Me.oPrinter.Modello = "CUSTOM KUBE F" OrElse Me.oPrinter.Modello = "CUSTOM KUBE F WIN7GREATER" OrElse Me.oPrinter.Modello = "CUSTOM KUBE F ROMANIA" Then
                                    ' Each pause blocks the UI thread for 4000 ms, so together
                                    ' with the pause after the call the user waits at least 8
                                    ' seconds.
                                    System.Threading.Thread.Sleep(4000)
                                    'non aspetta la stampa quindi lo stampo preventivamente senza aspettare
                                    'e non faccio gestire errori alla stampa perchè avviene in un thread secondario quindi non posso
                                    'gestire gli errori senza sviluppare complesse procedure Async
                                    Try
                                        If Not Me.oPrinter.StampaGiornalePeriodo(oFrmGiornale.StartDate, oFrmGiornale.StopDate, cCommandGetData, lRet) Then
                                            BoxMsgBox.Message(False, _
                                                                clsCulturMessages.Translate("Errore nella richiesta stampa del giornale per periodo:") & vbCrLf & _
                                                                "COMANDO: " & cCommandGetData & vbCrLf & _
                                                                "ERRORE: " & lRet.ToString, _
                                                                MsgBoxStyle.OkOnly, _
                                                                ContentAlignment.MiddleCenter)
                                        End If
                                    Catch oEx As Exception
                                    End Try
                                    System.Threading.Thread.Sleep(4000)
                                ElseIf Me.oPrinter.Modello = "EPSON T90 F" OrElse Me.oPrinter.Modello = "EPSON T90 F V.1" OrElse Me.oPrinter.Modello = "EPSON FP TCP" OrElse Me.oPrinter.Modello = "DEMO FISCALE" Then
                                    Try
                                        If Not Me.oPrinter.StampaGiornalePeriodo(oFrmGiornale.StartDate, oFrmGiornale.StopDate, cCommandGetData, lRet) Then
                                            BoxMsgBox.Message(False, _
                                                                clsCulturMessages.Translate("Errore nella richiesta stampa del giornale per periodo:") & vbCrLf & _
                                                                "COMANDO: " & cCommandGetData & vbCrLf & _
                                                                "ERRORE: " & lRet.ToString, _
                                                                MsgBoxStyle.OkOnly, _
                                                                ContentAlignment.MiddleCenter)
                                        End If
                                    Catch oEx As Exception
                                        BoxMsgBox.Message(clsCulturMessages.Translate("Errore nella richiesta stampa del giornale per periodo:") & vbCrLf & oEx.Message, MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
                                    End Try
                                End If

                            End If
                            ' The printer is closed here after a Yes answer, and
                            ' CloseFiscalPrinter is called once more after the dialog is disposed.
                            CloseFiscalPrinter()
                    End Select
                    ' The wait window is closed and disposed whether or not anything was printed.
                    oWait.Close()
                    oWait.Dispose()
                    My.Application.DoEvents()
                End If
                ' The date dialog is released whether the user pressed OK or cancelled. An
                ' exception thrown before this line skips it.
                oFrmGiornale.Close()
                oFrmGiornale.Dispose()
            Catch ex As Exception
            End Try
            ' This runs after the Try, so the printer is released and the menu comes back even
            ' when an exception was swallowed.
            CloseFiscalPrinter()
            Me.Show()
        End If
    End Sub

    ''' <summary>
    ''' The dedicated drawer device is used when it exists and is enabled; in that case the fiscal
    ''' printer is not touched. Otherwise ApriCassetto(0) goes to the fiscal printer, and
    ''' CloseFiscalPrinter runs even when the printer check failed.
    ''' </summary>
    Private Sub btnOpenCashDrawer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpenCashDrawer.Click
        If Me.oCashDrawer IsNot Nothing AndAlso Me.oCashDrawer.Enabled Then
            Me.oCashDrawer.Open()
        Else
            If CheckFiscalPrinter() Then
                Me.oPrinter.ApriCassetto(0)
            End If
            CloseFiscalPrinter()
        End If
    End Sub

    ''' <summary>
    ''' Leaves "INVERTI_LAYOUT" in cSelection and closes the menu, so whatever reads cSelection
    ''' after closing gets the choice. The handler does nothing else.
    ''' </summary>
    Private Sub btnLayout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLayout.Click
        cSelection = "INVERTI_LAYOUT"
        CloseMenuFunzioni()
    End Sub

    ''' <summary>
    ''' Looks up the session row in mm_sessioni and falls back to v_mm_sessioni only when that table
    ''' has no row at all. It returns Nothing (Date.MinValue) when neither source has the row, when
    ''' login is null, or when any query throws.
    ''' </summary>
    Private Function GetLoginSessione(ByVal IdSessione As Long) As Date
        Dim dLastLogin As Date = Nothing
        Try
            ' IdSessione is a Long, so ToString gives a plain integer literal for the WHERE
            ' clause; for example, 1234 becomes "idsessione = 1234".
            Dim cQuery As String = "select * from mm_sessioni@dblink_cinema where idsessione = " & IdSessione.ToString
            Dim oRs As IRecordSet = Me.oConnection.ExecuteQuery(cQuery)
            ' If the table row exists but its login is null, the view is not queried, and the
            ' result stays Nothing.
            If Not oRs.EOF Then
                If Not oRs.Fields("login").IsNull Then
                    dLastLogin = CDate(oRs.Fields("login").Value)
                End If
            Else
                ' The first recordset is closed before the variable is reused for the view query.
                ' The single Close after the If then closes whichever recordset is current.
                oRs.Close()
                cQuery = "select * from v_mm_sessioni@dblink_cinema where idsessione = " & IdSessione.ToString
                oRs = Me.oConnection.ExecuteQuery(cQuery)
                If Not oRs.EOF AndAlso Not oRs.Fields("login").IsNull Then
                    dLastLogin = CDate(oRs.Fields("login").Value)
                End If
            End If
            oRs.Close()
        Catch ex As Exception
            dLastLogin = Nothing
        End Try
        Return dLastLogin
    End Function

    ''' <summary>
    ''' The flow runs only when two settings allow it: a PROPRIETA_GENERALI row with GRATTA_VINCI =
    ''' 'ABILITATO' must exist, and GRATTA_VINCI_ID_ARTICOLO must hold a positive number that exists
    ''' in ARTICOLI. If either is missing, or a lookup throws, lIdArticolo stays 0 and the menu
    ''' simply reappears without any dialog.
    ''' </summary>
    Private Sub btnValoriBollati_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnValoriBollati.Click
        Me.Hide()
        Try
            Dim oFrmScegliSpettacolo As frmPagaVincite
            Dim lIdArticolo As Long = 0
            Try
                Dim cQuery As String = "select * from PROPRIETA_GENERALI where PROPRIETA = 'GRATTA_VINCI' and VALORE = 'ABILITATO'"
                Dim oRs As IRecordSet = Me.oConnection.ExecuteQuery(cQuery)
                ' Only whether a matching row exists counts; its contents are not read.
                Dim lAbilitato As Boolean = Not oRs.EOF
                oRs.Close()
                If lAbilitato Then
                    cQuery = "select VALORE from PROPRIETA_GENERALI where PROPRIETA = 'GRATTA_VINCI_ID_ARTICOLO'"
                    oRs = Me.oConnection.ExecuteQuery(cQuery)
                    If Not oRs.EOF Then
                        ' The value is turned into text before the numeric test, so it works
                        ' whatever the column type is. For example, "125" gives 125, while "abc"
                        ' or a null leaves 0.
                        If Not oRs.Fields("valore").IsNull AndAlso IsNumeric(CType(oRs.Fields("valore").Value, Object).ToString) Then
                            lIdArticolo = CLng(CType(oRs.Fields("valore").Value, Object).ToString)
                        End If
                    End If
                    oRs.Close()
                    If lIdArticolo > 0 Then
                        cQuery = "select IDARTICOLO from ARTICOLI where IDARTICOLO = " & lIdArticolo.ToString
                        oRs = Me.oConnection.ExecuteQuery(cQuery)
                        ' If the configured article no longer exists, the id is reset to 0, and
                        ' the payment dialog is never opened.
                        If oRs.EOF Then
                            lIdArticolo = 0
                        End If
                        oRs.Close()
                    End If
                End If
            Catch ex As Exception
            End Try

            If lIdArticolo > 0 Then
                oFrmScegliSpettacolo = New frmPagaVincite()
                If oFrmScegliSpettacolo.ShowDialog() = Windows.Forms.DialogResult.OK Then

                    ' Each element of Rows is read as a Decimal amount and becomes one document
                    ' row with quantity one. Its price is the Lordo of the list entry that
                    ' GetCreateIDPrezzoVariabile returns for that amount, so amounts 5 and 20 give
                    ' two rows for the same article.
                    Dim oRows As Collection = oFrmScegliSpettacolo.Rows
                    ' A new document with id 0 is built as type DocumentoPRIMA_NOTA, with party 1
                    ' as sender and party 2 as both recipients. Its currency is taken from the
                    ' sender.
                    Dim oDocumentoDaPagare As New ClassiArticoli.clsDocumento(0, Me.oConnection)
                    oDocumentoDaPagare.TipoDocumento = New ClassiArticoli.clsTipoDocumento(ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.DocumentoPRIMA_NOTA, Me.oConnection)
                    oDocumentoDaPagare.Mittente = New ClassiArticoli.clsAnagrafica(1, Me.oConnection)
                    oDocumentoDaPagare.Destinatario = New ClassiArticoli.clsAnagrafica(2, Me.oConnection)
                    oDocumentoDaPagare.DestinatarioMerce = New ClassiArticoli.clsAnagrafica(2, Me.oConnection)
                    oDocumentoDaPagare.Valuta = oDocumentoDaPagare.Mittente.Valuta

                    ' The operator id comes first from the logged operator; if that gives 0, the
                    ' session's operator is used when it is positive. The station id follows the
                    ' same order: the client id first, then the session's station.
                    If Me.oOperatore IsNot Nothing Then
                        oDocumentoDaPagare.IdOperatore = Me.oOperatore.IdOperatore
                    Else
                        oDocumentoDaPagare.IdOperatore = 0
                    End If
                    If Me.oClientPC IsNot Nothing Then
                        oDocumentoDaPagare.IdPostazione = Me.oClientPC.ClientID
                        If Me.oClientPC.Sessione IsNot Nothing Then
                            oDocumentoDaPagare.IdSessione = Me.oClientPC.Sessione.IdSessione
                            If oDocumentoDaPagare.IdOperatore = 0 AndAlso Me.oClientPC.Sessione.IdOperatore > 0 Then
                                oDocumentoDaPagare.IdOperatore = Me.oClientPC.Sessione.IdOperatore
                            End If
                            If oDocumentoDaPagare.IdPostazione = 0 AndAlso Me.oClientPC.Sessione.IdPostazione > 0 Then
                                oDocumentoDaPagare.IdPostazione = Me.oClientPC.Sessione.IdPostazione
                            End If
                        End If
                    Else
                        ' With no client PC the station and session ids are both 0, and the
                        ' operator id comes only from oOperatore.
                        oDocumentoDaPagare.IdPostazione = 0
                        oDocumentoDaPagare.IdSessione = 0
                    End If

                    ' Payment uses the method that GetFirstCashModPag returns; the same method is
                    ' used again for each payment below.
                    oDocumentoDaPagare.ModPag = ClassiArticoli.clsModPag.GetFirstCashModPag(Me.oConnection)

                    Dim oArticolo As New ClassiArticoli.clsArticolo(lIdArticolo, Me.oConnection)

                    For Each Riga As Decimal In oRows
                        Dim oListino As ClassiArticoli.clsListino = oArticolo.GetCreateIDPrezzoVariabile(Riga, oDocumentoDaPagare.IdTipoListinoDefault, oDocumentoDaPagare.Valuta.IdValuta, Me.oConnection)
                        oDocumentoDaPagare.AddRiga(oArticolo, Decimal.One, oDocumentoDaPagare.IdTipoListinoDefault, oListino.Lordo, 0, 0)
                    Next

                    ' Payments and the receipt follow only when SaveDocumento reports success.
                    ' When it fails, nothing is paid or printed, and the handler goes straight to
                    ' cleanup with no message.
                    If oDocumentoDaPagare.SaveDocumento(False, False) Then
                        ' Each due item on the saved document gets one payment of its full
                        ' Importo, dated with the document's DataIns, using the document's payment
                        ' method and the code "U".
                        For Each oScad As ClassiArticoli.clsScadenza In oDocumentoDaPagare.Scadenze
                            Dim oPagamento As New ClassiArticoli.clsPagamento(oScad.IdScad, oDocumentoDaPagare.ModPag, "U", oDocumentoDaPagare.DataIns, oScad.Importo, Me.oConnection, oScad.Importo, False)
                            oScad.AggiungiPagamento(oPagamento)
                        Next

                        ' A printing error is reported, but the saved document and its payments
                        ' are not undone.
                        Try
                        If CheckFiscalPrinter() Then
                            Me.oPrinter.DocNonFiscaleOPEN(oDocumentoDaPagare.IdDoc)
                            Me.oPrinter.DocNonFiscaleINTESTAZIONE(oDocumentoDaPagare.IdDoc)
                            ' The three header lines are printed once, tagged with the first row's
                            ' IdVend, just before that row's priced line.
                            Dim lFirstRow As Boolean = True
                            For Each oRiga As ClassiArticoli.clsRigaDocumento In oDocumentoDaPagare.Righe
                                If lFirstRow Then
                                    lFirstRow = False
                                    ' Lines are centred to 30 characters, the same width as the
                                    ' dashed separator printed after the rows.
                                    Me.oPrinter.DocNonFiscaleRIGA(oDocumentoDaPagare.IdDoc, oRiga.IdVend, PadCenter(clsCulturMessages.Translate("Promemoria operatore"), 30), Printers.IPrinterFiscale.TypeFont.Font1)
                                    Me.oPrinter.DocNonFiscaleRIGA(oDocumentoDaPagare.IdDoc, oRiga.IdVend, PadCenter(clsCulturMessages.Translate("Pagamento") & " " & oRiga.Articolo.Descr, 30), Printers.IPrinterFiscale.TypeFont.Font1)
                                    Me.oPrinter.DocNonFiscaleRIGA(oDocumentoDaPagare.IdDoc, oRiga.IdVend, " ", Printers.IPrinterFiscale.TypeFont.Font1)
                                End If
                                Me.oPrinter.DocNonFiscaleRIGA_VALORIZZATA(oDocumentoDaPagare.IdDoc, oRiga.IdVend, oRiga.Articolo.Descr, oRiga.ImportoScontato, Printers.IPrinterFiscale.TypeFont.Normal)
                            Next
                            Me.oPrinter.DocNonFiscaleRIGA(oDocumentoDaPagare.IdDoc, 0, "-".PadRight(30, "-"c), Printers.IPrinterFiscale.TypeFont.Normal)
                            ' The total line prints the document's Importo, not a sum taken inside
                            ' this loop.
                            Me.oPrinter.DocNonFiscaleRIGA_VALORIZZATA(oDocumentoDaPagare.IdDoc, 0, clsCulturMessages.Translate("Totale Pagato"), oDocumentoDaPagare.Importo, Printers.IPrinterFiscale.TypeFont.Font1)
                            Me.oPrinter.DocNonFiscaleCLOSE(oDocumentoDaPagare.IdDoc)
                        End If
                        Catch exStampa As Exception
                            BoxMsgBox.Message(clsCulturMessages.Translate("Errore durante la stampa della ricevuta di pagamento.") & vbCrLf & exStampa.Message, MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
                        End Try
                        ' The printer is closed only on the path where the document was saved.
                        CloseFiscalPrinter()
                    End If
                End If
                ' The dialog is released whether the user confirmed or cancelled; it is created
                ' only when an article id was found.
                oFrmScegliSpettacolo.Close()
                oFrmScegliSpettacolo.Dispose()
            End If
        Catch ex As Exception
            BoxMsgBox.Message(clsCulturMessages.Translate("Errore durante il pagamento delle vincite.") & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
        End Try
        Me.Show()
    End Sub

    ''' <summary>
    ''' Needs a session, the lPrinterFiscale flag and a printer object, otherwise it does nothing.
    ''' The opening float fondo_cassa_inizio must be positive, and the DROP amount must be positive
    ''' and no larger than it. In one transaction it takes the next SEQ_DROP value, inserts an
    ''' MM_DROP row and prints a receipt, then commits only when lValid is still true.
    ''' </summary>
    Private Sub btnDROP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDROP.Click

        Dim lValid As Boolean = False

        If Me.oClientPC IsNot Nothing AndAlso Me.oClientPC.Sessione IsNot Nothing AndAlso Me.lPrinterFiscale AndAlso Me.oPrinter IsNot Nothing Then

            Try

                Dim cQuery As String = "select * from mm_sessioni@dblink_cinema where idsessione = " & Me.oClientPC.Sessione.IdSessione.ToString
                Dim oRs As IRecordSet = Me.oConnection.ExecuteQuery(cQuery)

                Dim nCashIniziale As Decimal = 0
                Dim nValoreDrop As Decimal = 0

                ' lValid becomes true only when the session row exists and its opening float is
                ' not null.
                If Not oRs.EOF AndAlso Not oRs.Fields("fondo_cassa_inizio").IsNull Then
                    lValid = True
                    nCashIniziale = CDec(oRs.Fields("fondo_cassa_inizio").Value)
                End If
                oRs.Close()

                ' A zero, negative or missing float ends the handler without showing the amount
                ' dialog.
                If nCashIniziale > 0 And lValid Then
                    Dim oFrmImportoDrop As New frmPrelievoBANCOMAT
                    oFrmImportoDrop.TextForm = "DROP"
                    oFrmImportoDrop.TopMost = True
                    ' Cancelling the amount dialog sets lValid to false. The dialog is still
                    ' closed and disposed below.
                    lValid = oFrmImportoDrop.ShowDialog = Windows.Forms.DialogResult.OK
                    If lValid Then
                        nValoreDrop = oFrmImportoDrop.Numero
                        lValid = nValoreDrop > 0
                    End If
                    If lValid Then
                        ' For example, with a float of 200,00 a DROP of 150,00 goes ahead, and the
                        ' receipt shows 50,00 left. A DROP of 250,00 instead shows a warning
                        ' naming 200,00 as the maximum.
                        If nValoreDrop <= nCashIniziale Then
                            'posso procedere

                            Dim oWait As New frmWaitMessage
                            oWait.Message = clsCulturMessages.Translate("Aggiornamento Fondo Cassa...")
                            oWait.Title = "DROP"
                            oWait.TopMost = True
                            oWait.Show()
                            My.Application.DoEvents()

                            Try
                                Dim lIdUnivocoOperazione As Long = 0

                                ' The transaction starts before the sequence read, so the insert
                                ' and the decision to commit or roll back belong together.
                                ' Sequence values are not rolled back, so a cancelled DROP still
                                ' uses up a number.
                                Me.oConnection.BeginTransaction()
                                'assegno un nome univoco alla DROP
                                cQuery = "select SEQ_DROP.nextval@dblink_cinema as drop_name_id from dual"
                                oRs = Me.oConnection.ExecuteQuery(cQuery)
                                If Not oRs.EOF Then
                                    lIdUnivocoOperazione = CLng(oRs.Fields("drop_name_id").Value)
                                End If
                                oRs.Close()

                                lValid = lIdUnivocoOperazione > 0

                                If lValid Then
                                    cQuery = "insert into MM_DROP@DBLINK_CINEMA (DROP_NAME, IDSESSIONE, IMPORTO, DATA_ORA, STATO, ID_MGR_1, ID_MGR_2, OVER_SHORT)"
                                    cQuery &= " values "
                                    cQuery &= " ("
                                    ' The DROP name is "DROP_" plus the sequence value, so 42
                                    ' gives 'DROP_42'.
                                    cQuery &= " '" & "DROP_" & lIdUnivocoOperazione.ToString.Trim & "',"
                                    cQuery &= " " & Me.oClientPC.Sessione.IdSessione.ToString & ","
                                    ' Decimal.ToString follows the current culture and adds no
                                    ' thousands separators. Replacing the comma makes a valid SQL
                                    ' number, so 150,50 becomes 150.50.
                                    cQuery &= " " & nValoreDrop.ToString.Replace(",", ".") & ","
                                    ' DATA_ORA is the database server's time. STATO, ID_MGR_2 and
                                    ' OVER_SHORT start at 0, and ID_MGR_1 gets the session's
                                    ' operator.
                                    cQuery &= " sysdate,"
                                    cQuery &= " 0,"
                                    cQuery &= " " & Me.oClientPC.Sessione.IdOperatore.ToString & ","
                                    cQuery &= " 0,"
                                    cQuery &= " 0"
                                    cQuery &= " )"

                                    ' The insert counts as done only when at least one row is
                                    ' affected. Otherwise a message is shown and the transaction
                                    ' is rolled back below.
                                    lValid = (Me.oConnection.ExecuteNonQuery(cQuery, False) > 0)

                                    If Not lValid Then
                                        oWait.Close()
                                        My.Application.DoEvents()
                                        BoxMsgBox.Message("Impossibile terminare l'operazione.", MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
                                    Else
                                        'MODALITA CASSETTO AGENZIA
                                        'non eseguo query di inserimento post chiusura sessione che era prevista da precedente versione cinefly

                                        'MODALITA STAMPANTI FISCALI
                                        lValid = CheckFiscalPrinter()
                                        ' If the CheckFiscalPrinter call just above fails, lValid
                                        ' is false, so no question is asked and the inserted row
                                        ' is rolled back.
                                        If lValid Then
                                            oWait.Message = clsCulturMessages.Translate("Emissione Scontrino DROP...")
                                            My.Application.DoEvents()
                                            Try
                                                ' The printer status must pass before a receipt is
                                                ' opened. If it fails, the user chooses between
                                                ' keeping the DROP and rolling it back.
                                                lValid = Me.oPrinter.CheckStatus(True)

                                                If lValid Then
                                                    ' The receipt uses document id 0 everywhere, because
                                                    ' the DROP is not linked to a saved document.
                                                    If Me.oPrinter.DocNonFiscaleOPEN(0) Then
                                                        Try
                                                            If Me.oPrinter.DocNonFiscaleINTESTAZIONE(0) Then
                                                                Me.oPrinter.DocNonFiscaleRIGA(0, 0, PadCenter("DROP", 30), Printers.IPrinterFiscale.TypeFont.Font1)
                                                                Me.oPrinter.DocNonFiscaleRIGA(0, 0, PadCenter("Cassa " & Me.oClientPC.Descr, 30), Printers.IPrinterFiscale.TypeFont.Normal)
                                                                Me.oPrinter.DocNonFiscaleRIGA(0, 0, PadCenter("Operatore " & Me.oOperatore.Descrizione, 30), Printers.IPrinterFiscale.TypeFont.Normal)
                                                                Me.oPrinter.DocNonFiscaleRIGA(0, 0, "", Printers.IPrinterFiscale.TypeFont.Normal)
                                                                Me.oPrinter.DocNonFiscaleRIGA(0, 0, PadCenter(Format(nValoreDrop, "#,##0.00").Trim & " EURO", 30), Printers.IPrinterFiscale.TypeFont.Font1)
                                                                Me.oPrinter.DocNonFiscaleRIGA(0, 0, "", Printers.IPrinterFiscale.TypeFont.Normal)

                                                                ' The block is laid out as a sum, float minus DROP
                                                                ' equals what is left, with each amount padded to 13
                                                                ' characters. Format uses the current culture, so
                                                                ' 200,00 - 150,00 prints 50,00.
                                                                Me.oPrinter.DocNonFiscaleRIGA(0, 0, " Fondo cassa " & Format(nCashIniziale, "#,##0.00").PadLeft(13) & " - ", Printers.IPrinterFiscale.TypeFont.Normal)
                                                                Me.oPrinter.DocNonFiscaleRIGA(0, 0, " Drop        " & Format(nValoreDrop, "#,##0.00").PadLeft(13) & " = ", Printers.IPrinterFiscale.TypeFont.Normal)
                                                                Me.oPrinter.DocNonFiscaleRIGA(0, 0, "             " & "-".PadRight(13).Replace(" ", "-"), Printers.IPrinterFiscale.TypeFont.Normal)
                                                                Me.oPrinter.DocNonFiscaleRIGA(0, 0, "             " & Format(nCashIniziale - nValoreDrop, "#,##0.00").PadLeft(13), Printers.IPrinterFiscale.TypeFont.Font1)
                                                                Me.oPrinter.DocNonFiscaleRIGA(0, 0, "_".PadRight(30).Replace(" ", "_"), Printers.IPrinterFiscale.TypeFont.Normal)
                                                                Me.oPrinter.DocNonFiscaleRIGA(0, 0, "", Printers.IPrinterFiscale.TypeFont.Normal)
                                                                Me.oPrinter.DocNonFiscaleRIGA(0, 0, "", Printers.IPrinterFiscale.TypeFont.Normal)
                                                            Else
                                                                oWait.Close()
                                                                My.Application.DoEvents()
                                                                ' Every printing failure path closes the wait window
                                                                ' and asks the same question. Yes keeps lValid true
                                                                ' so the insert is committed, and No rolls it back.
                                                                lValid = BoxMsgBox.Message("Errore durante la stampa dello scontrino non fiscale di DROP" & vbCrLf & "Proseguire Comunque ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                                                            End If
                                                        Catch Exp As Exception
                                                            oWait.Close()
                                                            My.Application.DoEvents()
                                                            lValid = BoxMsgBox.Message("Errore durante la stampa dello scontrino non fiscale di DROP" & vbCrLf & "Proseguire Comunque ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                                                        End Try
                                                        ' The receipt is closed whenever it was opened, even
                                                        ' if the header failed or an exception was caught
                                                        ' while printing lines.
                                                        Me.oPrinter.DocNonFiscaleCLOSE(0)
                                                        ' Only for this one model name is the printer cast
                                                        ' to its specific class to record the DROP amount.
                                                        ' If the cast or call throws, the outer Catch asks
                                                        ' whether to continue.
                                                        If Me.oPrinter.Modello = "CUSTOM KUBE F ROMANIA" Then
                                                            CType(Me.oPrinter, Printers.clsCustomKubeF_Romania).Drop(nValoreDrop)
                                                        End If
                                                    Else
                                                        oWait.Close()
                                                        My.Application.DoEvents()
                                                        lValid = BoxMsgBox.Message("Errore durante la stampa dello scontrino non fiscale di DROP" & vbCrLf & "Proseguire Comunque ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                                                    End If
                                                Else
                                                    oWait.Close()
                                                    My.Application.DoEvents()
                                                    lValid = BoxMsgBox.Message("Errore durante la stampa dello scontrino non fiscale di DROP" & vbCrLf & "Proseguire Comunque ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                                                End If
                                            Catch Exp As Exception
                                                ' The false set here is replaced at once by the
                                                ' user's answer to the question.
                                                lValid = False
                                                oWait.Close()
                                                My.Application.DoEvents()
                                                lValid = BoxMsgBox.Message("Errore durante la stampa dello scontrino non fiscale di DROP" & vbCrLf & "Proseguire Comunque ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                                            End Try
                                        End If
                                        CloseFiscalPrinter()
                                    End If
                                End If
                                ' The commit depends on everything before it: a sequence value, an
                                ' inserted row, a working printer, and either a printed receipt or
                                ' the user's Yes.
                                If lValid Then
                                    Me.oConnection.EndTransaction()
                                Else
                                    Me.oConnection.RollBack()
                                End If
                            Catch ex As Exception
                                ' Any exception in the transaction rolls it back and shows a
                                ' generic message. In that case the printer is not closed here.
                                Me.oConnection.RollBack()
                                oWait.Close()
                                My.Application.DoEvents()
                                BoxMsgBox.Message("Errore durante l'aggiornamento del Fondo Cassa.", MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
                            End Try
                            oWait.Close()
                            oWait.Dispose()
                            My.Application.DoEvents()
                        Else
                            lValid = False
                            ' The warning shows the opening float as the largest DROP allowed, and
                            ' nothing is written to the database.
                            BoxMsgBox.Message("Attenzione !!! Massimo prelievo da Fondo Cassa " & vbCrLf & Format(nCashIniziale, "#,##0.00") & " €", MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
                        End If

                    End If
                    ' The amount dialog is released on every path once it has been shown.
                    ' Exceptions outside the inner Try are swallowed by the outer Catch.
                    oFrmImportoDrop.Close()
                    oFrmImportoDrop.Dispose()
                End If

            Catch ex As Exception
            End Try

        End If

    End Sub

End Class
End Namespace
