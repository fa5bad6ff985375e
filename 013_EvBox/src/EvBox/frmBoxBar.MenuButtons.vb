' Menu-button handlers for the till form. The top-up flow lists the current session's pending cash
' float top-ups from tables reached over a database link, and the cashier accepts or rejects one.
' Accepting raises both the session's starting float and the linked drawer cash value, logs the
' change, commits, and prints a slip on the fiscal printer. Timers poll for pending top-ups and
' blink the button. The remaining handlers open the cash drawer through the printer, navigate the
' keypad tree and run refunds through a separate form. The discount routine detaches the document
' and receipt event handlers while it rewrites rows, then reattaches them and refreshes the
' receipt view.
Imports Priradex.Data

Imports Printers
Imports ClassiArticolo.ClassiArticoli
Imports WinB2CDigitalSign
Imports ClassiArticolo
Imports ClassiAnagrafica
Imports ClassiInterfaccia
Imports System.Threading
Imports System.Collections.Generic
Imports WinTicketOEvolution
Imports System.Text
Imports ClassiGestionePosti

Namespace EvBox
Partial Public Class frmBoxBar
    Inherits ClassiInterfaccia.frmBase



#Region "PAUSA AUTOMATICA + CHIUSURA SESSIONI + CHIUSURA CASSA + INTEGRAZIONE + HANDLER DOCUMENTO"
    ''' <summary>
    ''' Reads pending top-ups (stato 0), lets the cashier pick one from a menu, then asks whether to
    ''' accept it. Answering Yes marks it 2 and moves the money. Any other answer marks it 1 and
    ''' prints a rejection slip. Any exception outside the inner blocks is swallowed, which also
    ''' skips the visibility refresh at the end.
    ''' </summary>
    Private Sub btnIntegrazione_Click(sender As Object, e As EventArgs) Handles btnIntegrazione.Click
        Try


            Dim cQuery As String
            cQuery = "select * from mm_reintegri@dblink_cinema where idsessione = " & ClientPC.Sessione.IdSessione.ToString & " and stato = 0"
            Dim oRs As IRecordSet = Connection.ExecuteQuery(cQuery)
            If oRs.EOF = False Then
                Dim oOptions As New Collection
                Dim oOptionsValues As New Collection
                Dim oOptionMenu As frmBoxMenu.BoxMsgBoxOptionMenu

                Do While oRs.EOF = False

                    ' The option's result is "REINT_ID:" followed by the id, so the chosen row can
                    ' be parsed back from the returned string; the caption shows the amount.
                    oOptionMenu = New frmBoxMenu.BoxMsgBoxOptionMenu("Integrazione " & oRs.Fields("importo").Value.ToString & " €", "REINT_ID:" & oRs.Fields("reint_id").Value.ToString)
                    oOptions.Add(oOptionMenu, oRs.Fields("reint_id").Value.ToString)
                    ' A second collection keyed by the same id string holds the amount, so the
                    ' choice needs no second query. A repeated reint_id makes Add throw, and the
                    ' outer catch ends the handler silently.
                    oOptionsValues.Add(CDec(oRs.Fields("importo").Value.ToString), oRs.Fields("reint_id").Value.ToString)

                    oRs.MoveNext()
                Loop

                ' Choosing this option returns "EXIT", which fails the prefix test below, so
                ' nothing is changed.
                oOptionMenu = New frmBoxMenu.BoxMsgBoxOptionMenu("Abbandona", "EXIT")

                oOptions.Add(oOptionMenu, "EXIT")

                Dim cRisp As String = BoxMsgBox.MessageMenuFreeResult("Integrazione", "Selezionare l'integrazione di cassa" & vbNewLine & "da Accettare o rifiutare.", oOptions)
                If cRisp.StartsWith("REINT_ID:") = True Then
                    ' For example "REINT_ID:42" becomes 42, and "42" is then the key used to fetch
                    ' the stored amount.
                    Dim nReint_Id As Long = CLng(cRisp.Replace("REINT_ID:", ""))
                    Dim nImporto As Decimal = CDec(oOptionsValues.Item(nReint_Id.ToString))


                    If BoxMsgBox.Message("Accetti l'integrazione di cassa ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                        Try

                            ' Stays 0 when the lookup below finds no matching cash row, and the
                            ' later cash update then targets cash_id = 0.
                            Dim nCashId As Long = 0
                            ' Walks from the session's register (idcassa matched to a BOX_OFFICE
                            ' or CONCESSION_EVO storage) through the storage link to its
                            ' CASH_DRAWER storage, then to that drawer's CASH rows. It keeps the
                            ' row whose valore equals the session's starting float. This must run
                            ' before the session update below, which changes fondo_cassa_inizio
                            ' and would break the equality.
                            cQuery = " select"
                            cQuery = cQuery & " mm_cash.cash_id,"
                            cQuery = cQuery & " mm_cash.valore,"
                            cQuery = cQuery & " sessioni.idoperatore,"
                            cQuery = cQuery & " sessioni.idcassa,"
                            cQuery = cQuery & " sessioni.fondo_cassa_inizio"
                            cQuery = cQuery & " from"
                            cQuery = cQuery & " (select idsessione, idcassa, idoperatore, fondo_cassa_inizio from mm_sessioni@dblink_cinema) sessioni, "
                            cQuery = cQuery & " (select * from mm_storage@dblink_cinema where storage_type = 'BOX_OFFICE' or storage_type = 'CONCESSION_EVO') casse_storage,"
                            cQuery = cQuery & " (select * from mm_storage@dblink_cinema where storage_type = 'CASH_DRAWER') cassetto_storage,"
                            cQuery = cQuery & " (select * from mm_storage_link@dblink_cinema) link_casse_cassetto,"
                            cQuery = cQuery & " mm_storage_cash_link@dblink_cinema, "
                            cQuery = cQuery & " (select * from mm_cash@dblink_cinema where cash_type = 'CASH') mm_cash"
                            cQuery = cQuery & " where"
                            cQuery = cQuery & " sessioni.idsessione = " & ClientPC.Sessione.IdSessione.ToString
                            cQuery = cQuery & " and "
                            cQuery = cQuery & " sessioni.idcassa = casse_storage.external_id"
                            cQuery = cQuery & " and"
                            cQuery = cQuery & " casse_storage.storage_id = link_casse_cassetto.storage_id"
                            cQuery = cQuery & " and"
                            cQuery = cQuery & " cassetto_storage.storage_id = link_casse_cassetto.storage_link_id"
                            cQuery = cQuery & " and"
                            cQuery = cQuery & " cassetto_storage.storage_id = mm_storage_cash_link.storage_id"
                            cQuery = cQuery & " and"
                            cQuery = cQuery & " mm_storage_cash_link.cash_id = mm_cash.cash_id"
                            cQuery = cQuery & " and"
                            cQuery = cQuery & " mm_cash.valore = sessioni.fondo_cassa_inizio"

                            Dim oRsCash As IRecordSet = oConnection.ExecuteQuery(cQuery)
                            ' Only the first matching row is used.
                            If oRsCash.EOF = False AndAlso oRsCash.Fields("cash_id").IsNull = False Then
                                nCashId = CLng(oRsCash.Fields("cash_id").Value)
                            End If
                            oRsCash.Close()


                            ' Marks the chosen top-up as accepted; rejection below uses 1.
                            cQuery = "update mm_reintegri@dblink_cinema set "
                            cQuery &= " stato = 2"
                            cQuery &= " where "
                            cQuery &= " idsessione = " & ClientPC.Sessione.IdSessione.ToString
                            cQuery &= " and"
                            cQuery &= " reint_id = " & nReint_Id.ToString
                            oConnection.ExecuteQuery(cQuery)

                            cQuery = "update mm_sessioni@dblink_cinema set"
                            ' The decimal separator is swapped for a dot so the SQL receives a
                            ' numeric literal, e.g. an Italian-formatted 25,50 becomes 25.50; the
                            ' default ToString adds no group separators.
                            cQuery &= " fondo_cassa_inizio = fondo_cassa_inizio + " & nImporto.ToString.Replace(",", ".")
                            cQuery &= " where"
                            cQuery &= " idsessione = " & ClientPC.Sessione.IdSessione.ToString
                            'SE VA BENE UNA SESSIONE DOVREBBERO ESSERE SIMMETRICHE TUTTE ( idsessione riferisce cmq all'idcassa )
                            oConnection.ExecuteQuery(cQuery)


                            ' Adding the same amount keeps drawer value and starting float equal.
                            ' With float 100, cash 100 and a top-up of 50, both become 150, so the
                            ' join above still finds this row next time.
                            cQuery = "update mm_cash@dblink_cinema set "
                            cQuery &= " valore = valore + " & nImporto.ToString.Replace(",", ".")
                            cQuery &= " where"
                            cQuery &= " cash_id = " & nCashId.ToString

                            ' debug
                            NewCashLogInCassa("AccettoIntegrazione 1", 1, CDbl(nImporto), 0, True, cQuery, nCashId)

                            ' The log calls around this statement record the cash row's value
                            ' before and after the update, each with the update text.
                            oConnection.ExecuteQuery(cQuery)

                            ' debug
                            NewCashLogInCassa("AccettoIntegrazione 2", 1, CDbl(nImporto), 0, True, cQuery, nCashId)

                            ' Only the commit makes the three updates permanent. Before it, the
                            ' catch's ROLLBACK undoes them. A printing error after it still shows
                            ' the error message, but the data are already saved.
                            oConnection.ExecuteQuery("COMMIT")

                            ' The slip is printed only on a fiscal printer. Body lines are written
                            ' only when the header succeeds, and CLOSE runs whenever OPEN
                            ' succeeded.
                            If lPrinterFiscale = True Then
                                If Printer.DocNonFiscaleOPEN(0) = True Then
                                    If Printer.DocNonFiscaleINTESTAZIONE(0) = True Then
                                        ' Padding one dash to 30 characters and replacing the
                                        ' spaces gives a rule of 30 dashes.
                                        Printer.DocNonFiscaleRIGA(0, 0, "-".PadRight(30).Replace(" ", "-"), IPrinterFiscale.TypeFont.Large3Doubles)
                                        Printer.DocNonFiscaleRIGA(0, 0, "  Integrazione ACCETTATA", IPrinterFiscale.TypeFont.LargeDoubleWidth)
                                        Printer.DocNonFiscaleRIGA(0, 0, " ", IPrinterFiscale.TypeFont.Normal)
                                        ' The amount gets grouping and two decimals and is
                                        ' right-aligned in 23 characters.
                                        Printer.DocNonFiscaleRIGA(0, 0, "  " & Format(nImporto, "#,##0.00").PadLeft(23) & " EURO", IPrinterFiscale.TypeFont.LargeDoubleWidth)
                                        Printer.DocNonFiscaleRIGA(0, 0, " ", IPrinterFiscale.TypeFont.Normal)
                                        ' The operator name is cut to 22 characters to fit the
                                        ' 22-character font line.
                                        If Operatore.Descrizione.Length > 22 Then
                                            Printer.DocNonFiscaleRIGA(0, 0, "  Firma " & Operatore.Descrizione.Substring(0, 22), IPrinterFiscale.TypeFont.NotModifiable22Caratteri)
                                        Else
                                            Printer.DocNonFiscaleRIGA(0, 0, "  Firma " & Operatore.Descrizione, IPrinterFiscale.TypeFont.NotModifiable22Caratteri)
                                        End If
                                        Printer.DocNonFiscaleRIGA(0, 0, " ", IPrinterFiscale.TypeFont.Normal)
                                        ' 25 underscores form the signature line.
                                        Printer.DocNonFiscaleRIGA(0, 0, "  " & " ".PadRight(25).Replace(" ", "_"), IPrinterFiscale.TypeFont.Normal)
                                    End If
                                    Printer.DocNonFiscaleCLOSE(0)
                                    ' Blocks the UI thread for four seconds after the document is
                                    ' closed.
                                    Thread.Sleep(4000)
                                End If

                                ' Exact model-string match; only that printer class gets the extra
                                ' Integrazione call with the amount.
                                If Printer.Modello = "CUSTOM KUBE F ROMANIA" Then
                                    DirectCast(Printer, clsCustomKubeF_Romania).Integrazione(nImporto)
                                End If

                            End If

                        Catch ex As Exception

                            ' Undoes whichever of the three updates ran before the failure.
                            oConnection.ExecuteNonQuery("ROLLBACK", False)
                            BoxMsgBox.Message("Errore durante l'accettazione dell'integrazione di cassa." & vbNewLine & ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)

                        End Try
                    Else
                        Try
                            ' Rejection changes only the top-up's state; session float and cash
                            ' values are untouched.
                            cQuery = "update mm_reintegri@dblink_cinema set "
                            cQuery &= " stato = 1"
                            cQuery &= " where "
                            cQuery &= " idsessione = " & ClientPC.Sessione.IdSessione.ToString
                            cQuery &= " and"
                            cQuery &= " reint_id = " & nReint_Id.ToString
                            oConnection.ExecuteQuery(cQuery)

                            oConnection.ExecuteQuery("COMMIT")

                            If lPrinterFiscale = True Then
                                If Printer.DocNonFiscaleOPEN(0) = True Then
                                    If Printer.DocNonFiscaleINTESTAZIONE(0) = True Then
                                        Printer.DocNonFiscaleRIGA(0, 0, "-".PadRight(30).Replace(" ", "-"), IPrinterFiscale.TypeFont.Large3Doubles)
                                        Printer.DocNonFiscaleRIGA(0, 0, "  Integrazione RIFIUTATA", IPrinterFiscale.TypeFont.LargeDoubleWidth)
                                        Printer.DocNonFiscaleRIGA(0, 0, " ", IPrinterFiscale.TypeFont.Normal)
                                        Printer.DocNonFiscaleRIGA(0, 0, "  " & Format(nImporto, "#,##0.00").PadLeft(23) & " EURO", IPrinterFiscale.TypeFont.LargeDoubleWidth)
                                        Printer.DocNonFiscaleRIGA(0, 0, " ", IPrinterFiscale.TypeFont.Normal)
                                        If Operatore.Descrizione.Length > 22 Then
                                            Printer.DocNonFiscaleRIGA(0, 0, "  Firma " & Operatore.Descrizione.Substring(0, 22), IPrinterFiscale.TypeFont.NotModifiable22Caratteri)
                                        Else
                                            Printer.DocNonFiscaleRIGA(0, 0, "  Firma " & Operatore.Descrizione, IPrinterFiscale.TypeFont.NotModifiable22Caratteri)
                                        End If
                                        Printer.DocNonFiscaleRIGA(0, 0, " ", IPrinterFiscale.TypeFont.Normal)
                                        Printer.DocNonFiscaleRIGA(0, 0, "  " & " ".PadRight(25).Replace(" ", "_"), IPrinterFiscale.TypeFont.Normal)
                                    End If
                                    Printer.DocNonFiscaleCLOSE(0)
                                End If
                                ' Unlike the accept branch, the four-second wait happens even when
                                ' OPEN fails.
                                Thread.Sleep(4000)
                            End If

                        Catch ex As Exception
                            ' Errors here are rolled back without any message to the cashier.
                            oConnection.ExecuteQuery("ROLLBACK")

                        End Try
                    End If

                End If
            End If
            ' Shows the button only while CheckIntegrazioni reports something, so it hides once
            ' the last pending top-up is handled.
            btnIntegrazione.Visible = CheckIntegrazioni()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Reads the cash row's current valore and quantita (zeros when the row or a field is missing)
    ''' and writes them to both the OBJ_ and _DBA columns. It adds the caller's parameters, a T/F
    ''' flag, the operation name and the query text. All errors are swallowed, so logging never
    ''' stops the caller.
    ''' </summary>
    Private Sub NewCashLogInCassa(ByVal Operazione As String, ByVal Riga As Long, ByVal ParametroValore As Double, ByVal ParametroQuantita As Long, ByVal withOracle As Boolean, ByVal cQuery As String, ByVal CashId As Long)
        Try
            Dim cCMD As String = ""
            Dim oRs As IRecordSet
            Dim nQuantita As Long = 0
            Dim nValore As Double = 0
            cCMD = "select valore, quantita from mm_cash@dblink_cinema where cash_id = " & CashId.ToString
            oRs = Connection.ExecuteQuery(cCMD)
            If oRs.EOF = False Then

                If oRs.Fields("quantita").IsNull = False Then
                    nQuantita = CLng(oRs.Fields("quantita").Value)
                End If

                If oRs.Fields("valore").IsNull = False Then
                    nValore = CDbl(oRs.Fields("valore").Value)
                End If

            End If
            oRs.Close()

            cCMD = " insert into mm_cash_log@dblink_cinema "

            cCMD &= " ("
            cCMD &= " CASH_ID,"
            cCMD &= " IDRIGA,"
            cCMD &= " OBJ_VAL,"
            cCMD &= " OBJ_QTA,"
            cCMD &= " PAR_VAL,"
            cCMD &= " PAR_QTA,"
            cCMD &= " PAR_UPDATE_DBA,"
            cCMD &= " VAL_DBA,"
            cCMD &= " QTA_DBA,"
            cCMD &= " OPERAZIONE,"
            cCMD &= " QUERY_UPDATE"
            cCMD &= " )"
            cCMD &= " values"
            cCMD &= " ("
            cCMD &= " " & CashId.ToString & ","
            cCMD &= " " & Riga.ToString & ","
            ' Double values are culture-formatted, so commas become dots for the SQL literal.
            cCMD &= " " & nValore.ToString.Replace(",", ".") & ","
            cCMD &= " " & nQuantita.ToString.Replace(",", ".") & ","
            cCMD &= " " & ParametroValore.ToString.Replace(",", ".") & ","
            cCMD &= " " & ParametroQuantita.ToString.Replace(",", ".") & ","
            cCMD &= " '" & If(withOracle = True, "T", "F") & "',"
            cCMD &= " " & nValore.ToString.Replace(",", ".") & ","
            cCMD &= " " & nQuantita.ToString.Replace(",", ".") & ","
            ' Single quotes are doubled so texts that contain quotes, such as the logged update
            ' statement, remain valid string literals.
            cCMD &= " '" & Operazione.Replace("'", "''") & "',"
            cCMD &= " '" & cQuery.Replace("'", "''") & "'"
            cCMD &= " )"

            Connection.ExecuteNonQuery(cCMD, False)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Each tick swaps the caption between "+€" and empty, making the button blink.
    ''' </summary>
    Private Sub TimerIntegrazione_Tick(sender As Object, e As EventArgs) Handles TimerIntegrazione.Tick
        If btnIntegrazione.Text = "+€" Then
            btnIntegrazione.Text = ""
        Else
            btnIntegrazione.Text = "+€"
        End If
    End Sub

    ''' <summary>
    ''' Stopping the timer during the check and restarting it afterwards makes the next interval
    ''' count from the end of the query. The check runs only when an operator and a session exist.
    ''' </summary>
    Private Sub TimerSessione_Tick(sender As Object, e As EventArgs) Handles TimerSessione.Tick

        TimerSessione.Stop()

        If Operatore IsNot Nothing AndAlso ClientPC.Sessione IsNot Nothing Then
            Try
                btnIntegrazione.Visible = CheckIntegrazioni()
            Catch ex As Exception

            End Try
        End If
        TimerSessione.Start()
    End Sub
#End Region

#Region "APERTURA CASSETTO"
    ''' <summary>
    ''' Creates the printer if missing, opens it if closed, and checks its status. On a failed check
    ''' it closes and reopens the port once and checks again, then reports the final status.
    ''' Afterwards the port is closed unless configured to stay open.
    ''' </summary>
    Private Sub btnOpenCashDrawer_Click(sender As Object, e As EventArgs) Handles btnOpenCashDrawer.Click

        ResetTimerPausaAutomatica()

        If Printer Is Nothing AndAlso lPrinterFiscale = True Then
            Dim oPrinter As New Printers.mdlPrintDef.clsPrinter(IdPrintScontrino, Connection)
            InitStampanteStandard(oPrinter)
        End If

        If Printer IsNot Nothing AndAlso lPrinterFiscale = True Then
            Dim lRes As Boolean = False
            If Printer.IsOpen = False Then
                Try
                    Printer.Open()

                    lRes = CheckStampanteFiscale(True)

                Catch ex As Exception

                End Try
            Else
                lRes = CheckStampanteFiscale(True)
            End If

            If lRes = False Then
                Try
                    Printer.CloseComPort()
                    Printer.Open()
                Catch ex As Exception

                End Try
                lRes = CheckStampanteFiscale(True)
                If lRes = False Then
                    BackGroundMessagePrinterError(False, "")
                Else
                    BackGroundMessagePrinterError(True, "")
                End If
            Else
                BackGroundMessagePrinterError(lRes, "")
            End If

            ' AndAlso short-circuits: the printer's drawer command is sent only after a good
            ' check, and the separate drawer device opens only if that command succeeded and the
            ' device is enabled.
            If lRes = True AndAlso Printer.ApriCassetto(0) = True AndAlso oCashDrawer.Enabled = True Then
                oCashDrawer.Open()
            End If

            Try
                If lComFiscaleSempreAperta = False Then
                    Printer.CloseComPort()
                End If
            Catch ex As Exception

            End Try

        End If

    End Sub

#End Region

#Region "CONTROLLO NAVIGAZIONE TASTIERA"
    ''' <summary>
    ''' The button is disabled first and re-enabled only after moving up to a parent that is not the
    ''' root. At the root, or without a keypad, it stays disabled.
    ''' </summary>
    Private Sub btnMenuBACK_Click(sender As Object, e As EventArgs) Handles btnMenuBACK.Click
        ResetTimerPausaAutomatica()
        btnMenuBACK.Enabled = False
        If usrTastieraBox.Tastiera IsNot Nothing Then

            If usrTastieraBox.NodeParent.NodoPadre IsNot Nothing Then
                usrTastieraBox.NodeParent = usrTastieraBox.NodeParent.NodoPadre
                btnMenuBACK.Enabled = usrTastieraBox.NodeParent.IdNodo <> usrTastieraBox.Tastiera.Root.IdNodo
            End If
        End If
    End Sub

    Private Sub btnScrollLEFT_Click(sender As Object, e As EventArgs) Handles btnScrollLEFT.Click
        ResetTimerPausaAutomatica()
        usrTastieraBox.MoveLeft()
    End Sub

    Private Sub btnScrollRIGHT_Click(sender As Object, e As EventArgs) Handles btnScrollRIGHT.Click
        ResetTimerPausaAutomatica()
        usrTastieraBox.MoveRight()
    End Sub

    Private Sub pnlMove_SizeChanged(sender As Object, e As EventArgs) Handles pnlMove.SizeChanged
        ' CInt rounds half to even, so a panel 301 wide gives 150.5 and then a left button 150
        ' wide.
        btnScrollLEFT.Width = CInt(pnlMove.Width / 2)
    End Sub
#End Region

#Region "STORNO"
    ''' <summary>
    ''' The badge reader and auto-pause are suspended for the whole refund flow. When the
    ''' LOGIN_STORNO property is ABILITATO (its default is DISABILITATO), a separate login is
    ''' required and its operator is passed on. Otherwise oOperatoreBox stays Nothing.
    ''' </summary>
    Private Sub btnStorno_Click(sender As Object, e As EventArgs) Handles btnStorno.Click

        Dim lAccessoConsentito As Boolean = False
        Dim oOperatoreBox As clsOperatoreBox = Nothing

        Dim nIdDocSospeso As Long = 0

        CloseBadgeReader()

        StopTimerPausaAutomatica()

        If ClientPC IsNot Nothing AndAlso ClientPC.GetProprieta("LOGIN_STORNO", "DISABILITATO") = "ABILITATO" Then
            lAccessoConsentito = False
            Dim oFrm As New frmLoginUser(oConnection, oClientPc, 0, "STORNO_CASSA_BAR")
            If oFrm.ShowDialog() = DialogResult.OK Then
                oOperatoreBox = oFrm.Operatore
                lAccessoConsentito = True
            End If
            oFrm.Close()
            oFrm.Dispose()
        Else
            lAccessoConsentito = True
        End If

        If lAccessoConsentito = True Then
            Dim ofrmStorni As New frmStorni(Connection, ClientPC, Operatore, Printer, oOperatoreBox, oTaxFreeProvider)
            ofrmStorni.oLocalitaSearch = oLocalitaSearch
            ofrmStorni.ShowDialog()

            ' A coupon issued by the refund form is carried to the next receipt; an existing one
            ' is kept when none is issued.
            If ofrmStorni.BuonoProssimoScontrino IsNot Nothing Then
                CouponDocProssimoScontrino = ofrmStorni.BuonoProssimoScontrino
            End If

            nIdDocSospeso = ofrmStorni.IdDocSospeso

            ofrmStorni.Dispose()

        End If

        ' A fresh document is created even when access was denied, then any document suspended in
        ' the refund form is imported into the till.
        CreaDocumento(0)

        If nIdDocSospeso > 0 Then
            ImportDocumento(nIdDocSospeso)
        End If

        OpenBadgeReader()

        StartTimerPausaAutomatica()

    End Sub

    ''' <summary>
    ''' Setting through the property also pushes the coupon to the receipt view, so writing the
    ''' field directly would leave the display stale.
    ''' </summary>
    Private Property CouponDocProssimoScontrino() As clsCouponDocumento
        Get
            Return oCouponDocProssimoScontrino
        End Get
        Set(value As clsCouponDocumento)
            oCouponDocProssimoScontrino = value
            usrViewScontrino.CouponProxScontrino = oCouponDocProssimoScontrino
        End Set
    End Property


#End Region

#Region "CODICE SCONTO"
    ''' <summary>
    ''' Returns the discount codes a cashier can pick. These codes have no quantity rules, are
    ''' inside their validity dates (NULL means open-ended) and are not referenced by payment
    ''' methods, card types, external functions or article-specific discounts. Discount models are
    ''' excluded unless lConsideraModelliSconti is True. On any error it returns Nothing instead of
    ''' an empty list.
    ''' </summary>
    Private Function GetCodiciScontoSelezionabili(ByVal lConsideraModelliSconti As Boolean) As SortedList
        Dim oCodiciSconto As New SortedList

        Try
            Dim cSQL As New StringBuilder

            cSQL.Append("SELECT ")
            cSQL.Append(" CODICI_SCONTO.IDSCONTO ")
            cSQL.Append(" FROM ")
            cSQL.Append(" CODICI_SCONTO")
            cSQL.Append(" WHERE ")

            cSQL.Append(" QTA_MIN = 0 AND QTA_SCONTATA = 0 AND")
            cSQL.Append(" NOT EXISTS (SELECT NULL FROM (")
            cSQL.Append(" SELECT IDSCONTO FROM MOD_PAG ")

            cSQL.Append(" UNION ALL SELECT IDSCONTO FROM TIPI_CARD ")

            If lConsideraModelliSconti = False Then
                cSQL.Append(" UNION ALL SELECT IDSCONTO FROM NOMI_MODELLI_SCONTI ")
            End If

            cSQL.Append(" UNION ALL SELECT IDSCONTO FROM FUNZIONI_EXTERNAL_DLL ")


            ' NOT EXISTS over the union drops a code if its id appears in any of these tables.
            cSQL.Append(" UNION ALL SELECT DISTINCT IDSCONTO FROM CODICI_SCONTO_ARTICOLI) WHERE IDSCONTO = CODICI_SCONTO.IDSCONTO)")
            cSQL.Append(" AND")
            cSQL.Append(" (CODICI_SCONTO.INIZIO_VALIDITA IS NULL OR SYSDATE >= CODICI_SCONTO.INIZIO_VALIDITA) ")
            cSQL.Append(" AND")
            cSQL.Append(" (CODICI_SCONTO.FINE_VALIDITA IS NULL OR SYSDATE <= CODICI_SCONTO.FINE_VALIDITA)")

            cSQL.Append(" ORDER BY CODICI_SCONTO.DESCR")

            Dim oRs As IRecordSet = Connection.ExecuteQuery(cSQL.ToString)
            While oRs.EOF = False
                Dim oCodiceSconto As New clsCodiceSconto(CLng(oRs.Fields("idsconto").Value), Connection)
                ' The SortedList is keyed and ordered by IdSconto, so the DESCR ordering of the
                ' query is not kept; the guard skips repeated ids.
                If Not oCodiciSconto.ContainsKey(oCodiceSconto.IdSconto) Then
                    oCodiciSconto.Add(oCodiceSconto.IdSconto, oCodiceSconto)
                End If
                oRs.MoveNext()
            End While
            oRs.Close()

        Catch ex As Exception
            oCodiciSconto = Nothing
        End Try

        Return oCodiciSconto

    End Function

    ''' <summary>
    ''' Reads the external function's SCONTO_OVER_ARTICOLO flag by its code. The flag stays True
    ''' when the function is Nothing, has no row, or the read fails. The discount is then applied
    ''' with applicability checks on.
    ''' </summary>
    Public Sub ApplicaIdScontoRigheDocumentoDaFunzioneExternal(ByVal CodiceSconto As clsCodiceSconto, ByVal oFunzioneExternal As IFunzioneTastieraExternal)
        Dim lScontoOverArticolo As Boolean = True
        Try
            If oFunzioneExternal IsNot Nothing Then
                Dim oRs As IRecordSet = Connection.ExecuteQuery("SELECT NVL(IDSCONTO,0) AS IDSCONTO, NVL(SCONTO_OVER_ARTICOLO,0) AS SCONTO_OVER_ARTICOLO FROM FUNZIONI_EXTERNAL_DLL WHERE CODICE = :pCODICE", New clsParameters(":pCODICE", oFunzioneExternal.Codice))
                If oRs.EOF = False Then
                    ' NVL turns a NULL flag into 0, which gives False.
                    lScontoOverArticolo = (oRs.Fields("SCONTO_OVER_ARTICOLO").Value = 1)
                End If
                oRs.Close()
            End If
        Catch ex As Exception
            lScontoOverArticolo = True
        End Try

        ApplicaIdScontoRigheDocumento(CodiceSconto, lScontoOverArticolo, True)
    End Sub
    ''' <summary>
    ''' Clears any document-level percentage, then processes every main row without a promotion. A
    ''' code with a positive Perc is applied where it is worth more. A Nothing or zero-percent code
    ''' removes existing row discounts. Errors are swallowed, but the handlers are still restored
    ''' afterwards.
    ''' </summary>
    Private Sub ApplicaIdScontoRigheDocumento(ByVal CodiceSconto As clsCodiceSconto, ByVal lScontoOverArticolo As Boolean, ByVal lConsideraScontoApplicabile As Boolean)

        If Documento IsNot Nothing Then

            Dim lInitHandlerEventiDocumento As Boolean = False
            ' Handlers are detached during the edit and reattached only if they were attached to
            ' begin with.
            If lHandlerEventiDocumentoAdded = True Then
                RemoveHandlerEventiDocumento()
                usrViewScontrino.RemoveHandlerScontrino()
                lInitHandlerEventiDocumento = True
            End If

            Try

                Dim lRicalcolaScadenze As Boolean = False
                Dim lRicalcolaSconti As Boolean = False


                If Documento.PercSconto <> 0 Then
                    Documento.PercSconto = 0
                    lRicalcolaScadenze = True
                End If

                For Each oRiga As clsRigaDocumento In Documento.Righe
                    ' Sub-rows and promotion rows are never touched.
                    If oRiga.SubRiga = 0 AndAlso oRiga.IdPromo = 0 Then

                        If CodiceSconto IsNot Nothing AndAlso CodiceSconto.Perc > 0 Then

                            If oRiga.Articolo IsNot Nothing AndAlso oRiga.Listino IsNot Nothing Then

                                Dim oRigaScontrino As usrViewRigaScontrino = usrViewScontrino.GetRigaScontrinoFromRigaDocumento(oRiga)

                                If oRigaScontrino IsNot Nothing Then

                                    Dim oCodiceSconto As clsCodiceSconto = Nothing

                                    Dim nValoreScontoRiga As Decimal = 0
                                    Dim nPercScontoRiga As Decimal = 0


                                    ' Over-article mode uses the code's own percentage; otherwise
                                    ' the value nPercScontoRiga holds after the call becomes the
                                    ' row's percentage below.
                                    If lScontoOverArticolo = True Then
                                        nValoreScontoRiga = CodiceSconto.CalcTotaleScontoRigaDocumentoOverArticolo(oRiga.Articolo, oRiga.Listino, oRiga.Qta)
                                    Else
                                        nValoreScontoRiga = CodiceSconto.CalcTotaleScontoRigaDocumento(oRiga.Articolo, oRiga.Listino, oRiga.Qta, nPercScontoRiga, lConsideraScontoApplicabile)
                                    End If

                                    If nValoreScontoRiga > 0 Then

                                        If oRiga.IdSconto > 0 Then
                                            Dim oCodiceScontoRigaDoc As New clsCodiceSconto(CLng(oRiga.IdSconto), Connection)
                                            Dim nPercScontoScontoRiga_ As Decimal = 0
                                            Dim nValoreScontoScontoRiga As Decimal = oCodiceScontoRigaDoc.CalcTotaleScontoRigaDocumento(oRiga.Articolo, oRiga.Listino, oRiga.Qta, nPercScontoScontoRiga_, False)
                                            ' The existing code is recomputed on the same row. For
                                            ' example, if it gives 1.50 and the new code gives
                                            ' 2.00, the row is replaced. At an equal 1.50 the row
                                            ' is kept, unless the new code is the manual one,
                                            ' which always wins.
                                            If nValoreScontoRiga > nValoreScontoScontoRiga OrElse (oCodiceScontoManuale IsNot Nothing AndAlso CodiceSconto.IdSconto = oCodiceScontoManuale.IdSconto) Then
                                                ' Perc is changed on the clone, not on CodiceSconto,
                                                ' which is reused for the next rows.
                                                oCodiceSconto = CodiceSconto.Clone
                                                If lScontoOverArticolo = False Then
                                                    oCodiceSconto.Perc = nPercScontoRiga
                                                End If
                                                ' The amount goes on the receipt row, while the id
                                                ' and percentage go on the document row.
                                                oRigaScontrino.RigaScontrino.ValSconto = nValoreScontoRiga
                                                oRiga.IdSconto = oCodiceSconto.IdSconto
                                                oRiga.PercIdSconto = oCodiceSconto.Perc
                                                lRicalcolaSconti = True
                                            End If
                                        Else
                                            oCodiceSconto = CodiceSconto.Clone
                                            If lScontoOverArticolo = False Then
                                                oCodiceSconto.Perc = nPercScontoRiga
                                            End If
                                            oRigaScontrino.RigaScontrino.ValSconto = nValoreScontoRiga
                                            oRiga.IdSconto = oCodiceSconto.IdSconto
                                            oRiga.PercIdSconto = oCodiceSconto.Perc
                                            lRicalcolaSconti = True
                                        End If
                                    End If

                                End If
                            End If

                        ElseIf oRiga.IdSconto <> 0 OrElse oRiga.ValSconto <> 0 Then
                            ' Rows carrying only an amount, with no id, are cleared as well.
                            oRiga.IdSconto = 0
                            oRiga.ValSconto = 0
                            oRiga.PercIdSconto = 0
                            lRicalcolaSconti = True
                        End If

                    End If

                Next

                ' Due dates are deleted and the document saved again only when it already exists
                ' in the database (IdDoc above 0) and something changed.
                If lRicalcolaScadenze = True OrElse lRicalcolaSconti = True Then
                    If Documento.IdDoc > 0 Then
                        Documento.EliminaScadenze(False)
                        Documento.Scadenze.Clear()
                        Documento.SaveDocumento(False, False)
                    End If
                End If


            Catch ex As Exception

            End Try

            If lInitHandlerEventiDocumento = True Then

                ' After reattaching, the receipt rows are re-laid out and the total recalculated
                ' once, covering every row changed above.
                InitHandlerEventiDocumento()
                usrViewScontrino.InitHandlerScontrino()
                usrViewScontrino.AdjustViewRigheScontrinoAndRicalcHeight()
                usrViewScontrino.RefreshTotaleScontrino()

            End If

        End If

    End Sub
#End Region


End Class
End Namespace
