' Handles how the till form leaves the screen and the fiscal-printer checks made around a work
' session. The minimize button refuses to minimize while a wallet card is still inserted;
' otherwise it releases the wallet, badge reader and automatic-pause timer. CloseActivities tears
' down the printer port, cash drawers, on-screen keyboard, secondary connection and wallet timer,
' then either closes the form at once (no session) or, for a logged-in session, asks for
' confirmation, runs the end-of-shift fiscal closure check and logs out before closing.
' CheckDataOraStampanteFiscale compares the printer clock with database time to the minute and
' offers to reset it. CheckChiusuraFiscaleInizioTurno finds the previous session of the same till
' and, if no fiscal closure was recorded for it, loops until one is done or the operator declines.
' The methods share the form's Printer, ClientPC, Connection, lPrinterFiscale and
' lComFiscaleSempreAperta.
#Region "Imports"

Imports Priradex.Data
Imports System.Text
Imports ClassiInterfaccia
Imports ClassiArticoli
Imports ClassiAnagrafica
Imports ClassiGestionePosti
Imports ClasseOperatore
Imports HardwareInterfaces
Imports Priradex.Data.sql
Imports Borsellino
Imports BorsellinoCOM
Imports System.Timers
Imports System.Data.SqlClient
Imports System.Threading
Imports System.Security.Cryptography

Imports libPrintDocuments
Imports libTicketoEvolution
Imports System.Runtime.InteropServices
Imports Printers

Imports EvDigitalSignLib

#End Region

Namespace EvBox
Partial Public Class frmBoxBar
    Inherits ClassiInterfaccia.frmBase

#Region "Variables"

#End Region

#Region "Form & Controls Variables"


#End Region


#Region "Form & Controls"

#Region "Form"

    Private Sub btnIconize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIconize.Click
        ' Starts True so the window is minimized unless a wallet card is found still inserted.
        Dim lUscitaAutorizzata As Boolean = True

        ' Any pending operation is undone even when minimizing is refused later.
        Undo()

        Try
            ' A non-blank IdTessera means a card is in the reader: the user is told to remove it
            ' and the form stays as it is. An exception while reading the card id is swallowed,
            ' leaving the flag True.
            If Not oBorsellinoCOM Is Nothing Then
                If oBorsellinoCOM.IdTessera.Trim <> "" Then
                    lUscitaAutorizzata = False
                    ClassiInterfaccia.BoxMsgBox.Message("Estrarre la tessera del borsellino per poterla utilizzare in altre applicazioni.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                End If
            End If
        Catch ex As Exception
        End Try

        If lUscitaAutorizzata = True Then
            ' Wallet control, the badge reader and the automatic-pause timer are released only
            ' when a wallet object exists; without one the form is simply minimized.
            If Not oBorsellinoCOM Is Nothing Then
                LasciaControlloBorsellino()
                CloseBadgeReader()
                StopTimerPausaAutomatica()
            End If

            ' TopMost is cleared before minimizing so other applications can come to the front.
            If Me.TopMost = True Then
                Me.TopMost = False
            End If

            Me.WindowState = FormWindowState.Minimized
        End If

    End Sub

    ''' <summary>
    ''' Works only when FLG_TRANS_FISCALI is ABILITATO (default DISABILITATO). Each of the three
    ''' fiscal tables is probed in its own Try, so an error on one does not stop the probes that
    ''' follow; nothing is returned or shown to the user.
    ''' </summary>
    Private Sub CheckTransFiscaliFinale()
        If Not ClientPC Is Nothing Then
            If ClientPC.ProprietaGenerali.GetProprieta("FLG_TRANS_FISCALI", "DISABILITATO") = "ABILITATO" Then
                Dim lExistTransFiscaliTable As Boolean = False
                Dim lExistTransFiscaliIVATable As Boolean = False
                Dim lExistTransFiscaliPagTable As Boolean = False

                Try
                    ' A table counts as present when the data dictionary view USER_TABLES returns
                    ' a row for its name; EOF means it is absent.
                    Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery("SELECT TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = 'TRANS_FISCALI'")
                    lExistTransFiscaliTable = Not oRs.EOF
                    oRs.Close()

                    If lExistTransFiscaliTable = True Then
                        Dim oSQL As New Text.StringBuilder

                        ' The inner query groups fiscal transactions by document, sale and payment
                        ' mode and keeps groups with more than one row; the outer DISTINCT reduces
                        ' them to document ids. Example: two rows with IDDOC 10, IDVEND 3,
                        ' IDMOD_PAG 1 give a single IDDOC 10.
                        oSQL.Append("SELECT DISTINCT IDDOC FROM (")
                        oSQL.Append(" SELECT TRANS_FISCALI.IDDOC, ")
                        oSQL.Append(" TRANS_FISCALI.IDVEND, ")
                        oSQL.Append(" TRANS_FISCALI.IDMOD_PAG ")
                        oSQL.Append(" FROM ")
                        oSQL.Append(" TRANS_FISCALI, DOCUMENTI")
                        oSQL.Append(" WHERE")
                        oSQL.Append(" DOCUMENTI.IDDOC = TRANS_FISCALI.IDDOC")
                        oSQL.Append(" AND DOCUMENTI.DATA_INS LIKE SYSDATE")
                        ' Documents are limited to this workstation, whose id is bound as a
                        ' parameter rather than concatenated into the text.
                        oSQL.Append(" AND DOCUMENTI.IDPOSTAZIONE = :pIDPOSTAZIONE")
                        oSQL.Append(" GROUP BY ")
                        oSQL.Append(" TRANS_FISCALI.IDDOC,")
                        oSQL.Append(" TRANS_FISCALI.IDVEND,")
                        oSQL.Append(" TRANS_FISCALI.IDMOD_PAG HAVING COUNT(*) > 1) ORDER BY IDDOC")

                        Dim oParam As New clsParameters
                        oParam.Add(":pIDPOSTAZIONE", ClientPC.ClientID)

                        Dim oRsDoppi As Priradex.Data.IRecordSet = Connection.ExecuteQuery(oSQL.ToString, oParam)
                        ' An empty result means no duplicated fiscal transaction was found for
                        ' this workstation.
                        Dim lNoDoubleTransFiscali As Boolean = oRsDoppi.EOF
                        oRsDoppi.Close()
                    End If

                Catch ex As Exception

                End Try

                Try
                    ' Same existence probe for the VAT table; it runs even if the previous block
                    ' threw.
                    Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery("SELECT TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = 'TRANS_FISCALI_IVA'")
                    lExistTransFiscaliIVATable = Not oRs.EOF
                    oRs.Close()

                    If lExistTransFiscaliIVATable = True Then
                        Dim oSQL As New Text.StringBuilder
                    End If
                Catch ex As Exception

                End Try

                Try
                    ' Same existence probe for the payment table, again independent of earlier
                    ' failures.
                    Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery("SELECT TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = 'TRANS_FISCALI_PAG'")
                    lExistTransFiscaliPagTable = Not oRs.EOF
                    oRs.Close()

                    If lExistTransFiscaliPagTable = True Then
                        Dim oSQL As New Text.StringBuilder
                    End If
                Catch ex As Exception

                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' CloseSession matters only when a session exists: False skips the logout prompt and closes
    ''' the form directly.
    ''' </summary>
    Private Sub CloseActivities(Optional ByVal CloseSession As Boolean = True)

        Dim lNoError As Boolean = True

        ' The receipt view's proposed multiple is reset and any pending operation undone before
        ' devices are torn down.
        Me.usrViewScontrino.SetProposedMultiploRESET()

        Me.Undo()

        If Not Me.Printer Is Nothing Then
            Try
                ' The port is opened if closed so the drawer and display commands below can reach
                ' the printer; open failures are swallowed and teardown continues.
                If Me.Printer.IsOpen = False Then
                    Try
                        Me.Printer.Open()
                    Catch ex As Exception

                    End Try
                End If
            Catch ex As Exception

            End Try

            Try
                ' With CASH_DRAWER_OPEN_EXIT enabled the drawer attached to the printer is opened
                ' on exit, using drawer argument 0.
                If Me.ClientPC.GetProprieta("CASH_DRAWER_OPEN_EXIT", "DISABILITATO") = "ABILITATO" Then
                    Me.Printer.ApriCassetto(0)
                End If
            Catch ex As Exception

            End Try

            ' The display message is set and the COM port closed whenever a printer object exists,
            ' whether or not the open above succeeded.
            Me.ImpostaMessaggioDisplayDELAY(True)

            Me.Printer.CloseComPort()

        End If

        Try
            ' The same property also opens the separate cash drawer device when it is enabled, so
            ' both drawers can open on exit.
            If Me.ClientPC.GetProprieta("CASH_DRAWER_OPEN_EXIT", "DISABILITATO") = "ABILITATO" Then
                If oCashDrawer.Enabled Then
                    oCashDrawer.Open()
                End If
            End If
        Catch ex As Exception

        End Try

        ' Without a session the form is torn down and closed with no prompt.
        If Me.ClientPC.Sessione Is Nothing Then

            Try
                ' Keyboard release and disposal errors are ignored so the rest of the teardown
                ' still runs.
                Me.usrTastieraBox.ReleaseTastiera()
                Me.usrTastieraBox.Tastiera.Dispose()
            Catch ex As Exception

            End Try

            Try
                ' The keyboard's connection is closed only when it is a different object from the
                ' form's Connection, which stays open for CheckTransFiscaliFinale below.
                If Not Me.usrTastieraBox.oConnection Is Nothing AndAlso Not Me.usrTastieraBox.oConnection.Equals(Me.Connection) Then
                    Me.usrTastieraBox.oConnection.Close()
                    Me.usrTastieraBox.oConnection.Dispose()
                    Me.usrTastieraBox.oConnection = Nothing
                End If
            Catch ex As Exception

            End Try

            ' The wallet timer is stopped before the wallet is closed.
            If Not oTimerBorsellinoCOM Is Nothing Then
                If oTimerBorsellinoCOM.Enabled = True Then
                    oTimerBorsellinoCOM.Stop()
                End If
            End If

            If Not oBorsellinoCOM Is Nothing Then
                ' CaptureIconizeEvBox is reached through the class name, so it is a Shared event;
                ' detaching the handler keeps the event from holding or calling this form after it
                ' is disposed.
                RemoveHandler clsDriverTessera.CaptureIconizeEvBox, AddressOf BorsellinoCaptureIconizeEvBox
                oBorsellinoCOM.ChiudiBorsellino()
            End If

            CheckTransFiscaliFinale()

            ' When lCanOpenFormOrdini is True only DialogResult is set, which closes a modally
            ' shown form and leaves disposal to the caller; otherwise the form ends activities,
            ' closes and disposes itself.
            If lCanOpenFormOrdini = True Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Else
                Me.EndActivities()
                Me.Close()
                Me.Dispose()
            End If

            Exit Sub
        Else
            ' With a session the fiscal transaction check runs before any prompt, so it happens
            ' even if the operator then answers No.
            CheckTransFiscaliFinale()

            lNoError = False

            If CloseSession = True Then
                ' The session state is examined only when RealoadStato returns True; otherwise the
                ' method ends with the form open.
                If Me.ClientPC.Sessione.RealoadStato = True Then
                    If Me.ClientPC.Sessione.Stato = ClasseOperatore.clsOperatore.TypeStatoOperatore.Login Then
                        ' DefaultButton2 makes No the default, so pressing Enter keeps the session
                        ' open.
                        If BoxMsgBox.Message("Chiudere la sessione di lavoro ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then

                            Try
                                Me.usrTastieraBox.ReleaseTastiera()
                                Me.usrTastieraBox.Tastiera.Dispose()
                            Catch ex As Exception

                            End Try

                            ' Logout is attempted only after the end-of-shift fiscal check
                            ' succeeds; if either fails the wallet and form stay open, although
                            ' the keyboard has already been released.
                            lNoError = Me.CheckChiusuraFiscaleFineTurno
                            If lNoError = True Then
                                lNoError = Me.ClientPC.Sessione.UpdateStato(ClasseOperatore.clsOperatore.TypeStatoOperatore.Logout)
                            End If

                            If lNoError = True Then

                                If Not oTimerBorsellinoCOM Is Nothing Then
                                    If oTimerBorsellinoCOM.Enabled = True Then
                                        oTimerBorsellinoCOM.Stop()
                                    End If
                                End If

                                If Not oBorsellinoCOM Is Nothing Then
                                    RemoveHandler clsDriverTessera.CaptureIconizeEvBox, AddressOf BorsellinoCaptureIconizeEvBox
                                    oBorsellinoCOM.ChiudiBorsellino()
                                End If

                                Me.EndActivities()
                                Me.Close()
                                Me.Dispose()

                            End If
                        End If
                    ElseIf Me.ClientPC.Sessione.Stato = ClasseOperatore.clsOperatore.TypeStatoOperatore.Pause Then
                        ' A paused session goes to the pause flow instead of closing.
                        Me.CallPausa()
                    ElseIf Me.ClientPC.Sessione.Stato = ClasseOperatore.clsOperatore.TypeStatoOperatore.Logout Then
                        ' The session is already logged out: the user is told, resources are
                        ' released and the end-of-shift fiscal check still runs before closing,
                        ' with no UpdateStato call.
                        BoxMsgBox.Message("La sessione di lavoro è stata chiusa.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)

                        Try
                            Me.usrTastieraBox.ReleaseTastiera()
                            Me.usrTastieraBox.Tastiera.Dispose()
                        Catch ex As Exception

                        End Try

                        Try
                            If Not Me.usrTastieraBox.oConnection Is Nothing AndAlso Not Me.usrTastieraBox.oConnection.Equals(Me.Connection) Then
                                Me.usrTastieraBox.oConnection.Close()
                                Me.usrTastieraBox.oConnection.Dispose()
                                Me.usrTastieraBox.oConnection = Nothing
                            End If
                        Catch ex As Exception

                        End Try

                        lNoError = Me.CheckChiusuraFiscaleFineTurno

                        ' The form closes only if the end-of-shift check succeeds.
                        If lNoError = True Then

                            If Not oTimerBorsellinoCOM Is Nothing Then
                                If oTimerBorsellinoCOM.Enabled = True Then
                                    oTimerBorsellinoCOM.Stop()
                                End If
                            End If

                            If Not oBorsellinoCOM Is Nothing Then
                                RemoveHandler clsDriverTessera.CaptureIconizeEvBox, AddressOf BorsellinoCaptureIconizeEvBox
                                oBorsellinoCOM.ChiudiBorsellino()
                            End If

                            Me.EndActivities()
                            Me.Close()
                            Me.Dispose()

                        End If
                    End If
                End If
            Else
                ' CloseSession False: same teardown as the no-session path, without a fiscal
                ' closure check or logout, and the form closes whatever the session state.
                Try
                    Me.usrTastieraBox.ReleaseTastiera()
                    Me.usrTastieraBox.Tastiera.Dispose()
                Catch ex As Exception

                End Try

                Try
                    If Not Me.usrTastieraBox.oConnection Is Nothing AndAlso Not Me.usrTastieraBox.oConnection.Equals(Me.Connection) Then
                        Me.usrTastieraBox.oConnection.Close()
                        Me.usrTastieraBox.oConnection.Dispose()
                        Me.usrTastieraBox.oConnection = Nothing
                    End If
                Catch ex As Exception

                End Try

                If Not oTimerBorsellinoCOM Is Nothing Then
                    If oTimerBorsellinoCOM.Enabled = True Then
                        oTimerBorsellinoCOM.Stop()
                    End If
                End If

                If Not oBorsellinoCOM Is Nothing Then
                    RemoveHandler clsDriverTessera.CaptureIconizeEvBox, AddressOf BorsellinoCaptureIconizeEvBox
                    oBorsellinoCOM.ChiudiBorsellino()
                End If

                Me.EndActivities()
                Me.Close()
                Me.Dispose()
            End If

        End If

    End Sub


#End Region


#End Region


#Region "Stampa fiscale"

    ''' <summary>
    ''' Returns True only when CHECK_DATAORA_FISCALE is enabled, the printer is fiscal and present,
    ''' and CheckStampanteFiscale passes; the clock comparison and any reset never change the
    ''' result. Every disabled or missing case returns False.
    ''' </summary>
    Private Function CheckDataOraStampanteFiscale() As Boolean

        Dim lRes As Boolean
        Dim dataOraAttuale As DateTime
        Dim datOraRes As DateTime
        Dim lRet As Boolean = False

        If Not ClientPC Is Nothing Then
            If ClientPC.GetProprieta("CHECK_DATAORA_FISCALE", "DISABILITATO") = "ABILITATO" Then
                If lPrinterFiscale = True Then
                    If Not Printer Is Nothing Then
                        Try
                            ' A closed port is opened before checking; if opening throws, lRet
                            ' stays False and the retry below runs.
                            If Printer.IsOpen = False Then
                                Try
                                    Printer.Open()

                                    lRet = CheckStampanteFiscale(True)

                                Catch ex As Exception

                                End Try
                            Else

                                lRet = CheckStampanteFiscale(True)

                            End If

                            ' One retry: the port is closed, reopened and checked again, and the
                            ' final outcome is reported through BackGroundMessagePrinterError.
                            If lRet = False Then
                                Try
                                    Printer.CloseComPort()
                                    Printer.Open()

                                Catch ex As Exception

                                End Try

                                lRet = CheckStampanteFiscale(True)

                                If lRet = False Then
                                    BackGroundMessagePrinterError(False, "")
                                Else
                                    BackGroundMessagePrinterError(True, "")
                                End If

                            Else
                                BackGroundMessagePrinterError(lRet, "")
                            End If

                            If lRet = True Then

                                ' The clock is compared only when the printer check passed.
                                dataOraAttuale = Now()
                                Try
                                    Dim cSQL As String

                                    ' The database time is truncated to the minute by the format
                                    ' round trip; an empty result or an error falls back to local
                                    ' Now.
                                    cSQL = "select to_date(to_char(sysdate,'DD-MM-YYYY HH24.MI'),'DD-MM-YYYY HH24.MI') as data_ora from dual"

                                    Dim oRs As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(cSQL)

                                    If oRs.EOF = False AndAlso oRs.Fields("data_ora").IsNull = False Then
                                        dataOraAttuale = oRs.Fields("data_ora").Value
                                    Else
                                        dataOraAttuale = Now()
                                    End If

                                    oRs.Close()
                                Catch ex As Exception
                                    dataOraAttuale = Now()
                                End Try
                                ' Subtracting the ticks remainder per minute drops seconds and
                                ' fractions, e.g. 10:42:37.5 becomes 10:42:00; needed because the
                                ' Now fallback still carries seconds.
                                dataOraAttuale = dataOraAttuale.AddTicks(-(dataOraAttuale.Ticks Mod TimeSpan.TicksPerMinute))


                                datOraRes = Printer.GetDataOra()

                                ' A reading equal to Nothing, the default DateTime, is treated as
                                ' no reading and skips the comparison.
                                If datOraRes <> Nothing Then

                                    ' One minute of tolerance either way: against a reference of
                                    ' 10:42, a printer showing 10:41, 10:42 or 10:43 passes, while
                                    ' 10:44 brings up the prompt.
                                    If datOraRes <> dataOraAttuale AndAlso datOraRes.AddMinutes(1) <> dataOraAttuale AndAlso datOraRes.AddMinutes(-1) <> dataOraAttuale Then

                                        If BoxMsgBox.Message("Data/Ora Stampante fiscale non corretta" + vbCrLf +
                                                         "Data/Ora della stampante " + datOraRes.ToLongDateString + " " + datOraRes.ToShortTimeString + vbCrLf +
                                                         "Data/Ora attuali " + dataOraAttuale.ToLongDateString + " " + dataOraAttuale.ToShortTimeString + vbCrLf + vbCrLf +
                                                         "Modificare la data/ora della stampante ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then

                                            ' The printer is set to the minute-truncated reference
                                            ' time and the outcome is shown to the user.
                                            lRes = Printer.ImpostaDataOra(dataOraAttuale)
                                            If lRes = True Then
                                                BoxMsgBox.Message("Impostazione data/ora della stampante fiscale terminata con successo.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                                            Else
                                                BoxMsgBox.Message("Errore durante l'impostazione data/ora della stampante fiscale.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                                            End If

                                        End If

                                    End If

                                End If

                            End If

                            Try

                                ' The port is closed after the check unless it is configured to
                                ' stay open; close errors are ignored.
                                If lComFiscaleSempreAperta = False Then
                                    Printer.CloseComPort()
                                End If
                            Catch ex As Exception

                            End Try

                        Catch ex As Exception
                        End Try
                    End If
                End If
            End If
        End If

        Return lRet

    End Function

    ''' <summary>
    ''' Returns True when CHIUSURA_FISCALE_PER_SESSIONE is disabled, when no earlier session is
    ''' found, when that session already has a closure row, or when a new closure is confirmed. With
    ''' the property enabled it returns False when there is no session, the printer is not fiscal,
    ''' ClientIdCinema is not positive, or the operator chooses to go on without a closure.
    ''' </summary>
    Private Function CheckChiusuraFiscaleInizioTurno() As Boolean

        Dim lNoError As Boolean = False
        Dim cSQL As String = ""
        Dim oRs As Priradex.Data.IRecordSet = Nothing
        Dim nIDSessioneCheck As Long = 0
        Dim oCinemaConnection As Priradex.Data.IConnection
        Dim cNomeFunzioneCinema As String = ""

        If oClientPc.GetProprieta("CHIUSURA_FISCALE_PER_SESSIONE", "DISABILITATO") = "ABILITATO" Then
            If Not Me.ClientPC.Sessione Is Nothing Then
                If Me.lPrinterFiscale Then
                    If oClientPc.ClientIdCinema > 0 Then

                        ' The cinema connection's state chooses the source: when open,
                        ' V_MM_SESSIONI rows of TYPE 'B' for this till; when closed, local
                        ' SESSIONI joined to MAGAZZINI whose numeric CODICE equals the till id.
                        ' Any other state leaves the id at 0.
                        oCinemaConnection = Me.GetConnessioneCinema(cNomeFunzioneCinema, cConnectionName)

                        If oCinemaConnection.State = ConnectionState.Open Then

                            ' The previous session is the highest IdSessione below the current
                            ' one, with nvl turning no match into 0; e.g. current 120 and earlier
                            ' sessions 95 and 118 give 118.
                            cSQL = "select nvl(MAX(IDSESSIONE),0) as IDSESSIONE from V_MM_SESSIONI where TYPE = 'B' and IDCASSA = " & ClientPC.ClientIdCinema.ToString & " and IDSESSIONE < " & ClientPC.Sessione.IdSessione.ToString
                            oRs = oCinemaConnection.ExecuteQuery(cSQL)

                            If oRs.EOF = False AndAlso oRs.Fields("idsessione").IsNull = False Then
                                nIDSessioneCheck = oRs.Fields("idsessione").Value
                            End If

                            oRs.Close()

                        ElseIf oCinemaConnection.State = ConnectionState.Closed Then

                            cSQL = "select nvl(MAX(SE.IDSESSIONE),0) as IDSESSIONE from MAGAZZINI MA, SESSIONI SE where to_number(MA.CODICE) = " & ClientPC.ClientIdCinema.ToString & " and SE.IDCASSA = MA.IDMAGAZZINO and SE.IDSESSIONE < " & ClientPC.Sessione.IdSessione.ToString
                            oRs = Me.Connection.ExecuteQuery(cSQL)

                            If oRs.EOF = False AndAlso oRs.Fields("idsessione").IsNull = False Then
                                nIDSessioneCheck = oRs.Fields("idsessione").Value
                            End If

                            oRs.Close()
                        End If

                        ' Zero means there is no earlier session, which counts as success.
                        If nIDSessioneCheck > 0 Then
                            cSQL = "select * from CHIUSURE_FISCALI_SESSIONE where IDSESSIONE = " & nIDSessioneCheck.ToString

                            oRs = Me.Connection.ExecuteQuery(cSQL)
                            ' Any row for that session in CHIUSURE_FISCALI_SESSIONE means its
                            ' fiscal closure is already recorded.
                            Dim lChiusuraFiscaleSessionePresente As Boolean = (oRs.EOF = False)
                            oRs.Close()

                            If lChiusuraFiscaleSessionePresente = False Then

                                BoxMsgBox.Message("Attenzione !!! nella sessioni operatore precedente non è stata effettuata la chiusura fiscale." + vbCrLf + "Verra eseguita una chiusura fiscale adesso.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)

                                Try
                                    ' Repeats check-and-close until a closure is confirmed or the
                                    ' operator chooses to go on without one; there is no retry
                                    ' limit.
                                    While (True)

                                        ' Same open, check, single-retry and report sequence as in
                                        ' CheckDataOraStampanteFiscale.
                                        If Printer.IsOpen = False Then

                                            Try
                                                Printer.Open()

                                                lNoError = Me.CheckStampanteFiscale(True)
                                            Catch ex As Exception

                                            End Try
                                        Else
                                            lNoError = Me.CheckStampanteFiscale(True)
                                        End If

                                        If lNoError = False Then
                                            Try
                                                Printer.CloseComPort()
                                                Printer.Open()
                                            Catch ex As Exception
                                            End Try

                                            lNoError = Me.CheckStampanteFiscale(True)

                                            If lNoError = False Then
                                                BackGroundMessagePrinterError(False, "")
                                            Else
                                                BackGroundMessagePrinterError(True, "")
                                            End If
                                        Else
                                            BackGroundMessagePrinterError(lNoError, "")
                                        End If

                                        If lNoError = True Then

                                            ' The wait form is shown and DoEvents pumps messages
                                            ' so it paints before the blocking printer calls.
                                            Dim frm As New ClassiInterfaccia.frmWaitMessage
                                            frm.Message = ClassiInterfaccia.clsCulturMessages.Translate("Chiusura Giornata in corso. Attendere...")
                                            frm.Title = "Chiusura Giornata"
                                            frm.Show()
                                            My.Application.DoEvents()

                                            Try
                                                ' Reset to True so that only an exception from the
                                                ' printer commands marks failure.
                                                lNoError = True

                                                ' The first three model strings get a department
                                                ' reset, then the day closure, with 4-second pauses
                                                ' around each command; the next group and the demo
                                                ' model get only the closure. Any other model sends
                                                ' no command yet still reaches the confirmation
                                                ' prompt.
                                                If Printer.Modello = "CUSTOM KUBE F" OrElse Printer.Modello = "CUSTOM KUBE F WIN7GREATER" OrElse Printer.Modello = "CUSTOM KUBE F ROMANIA" Then

                                                    Threading.Thread.Sleep(4000)

                                                    Printer.AzzeraReparti()

                                                    Threading.Thread.Sleep(4000)

                                                    Printer.ChiusuraGiornata("")

                                                    Threading.Thread.Sleep(4000)

                                                ElseIf Printer.Modello = "EPSON T90 F" OrElse Printer.Modello = "EPSON T90 F V.1" OrElse Printer.Modello = "NCR" OrElse Printer.Modello = "EPSON FP TCP" Then

                                                    Printer.ChiusuraGiornata("")

                                                ElseIf Printer.Modello = "DEMO FISCALE" Then

                                                    Printer.ChiusuraGiornata("")

                                                End If

                                            Catch ex As Exception
                                                lNoError = False
                                            End Try

                                            frm.Close()
                                            frm.Dispose()

                                            My.Application.DoEvents()

                                            If lNoError = True Then

                                                ' The operator's answer decides: Yes records the
                                                ' closure against the previous session with this
                                                ' workstation and the operator id (0 when there is
                                                ' no Operatore), commits and leaves the loop with
                                                ' True.
                                                lNoError = BoxMsgBox.Message("La Chiusura fiscale e' avvenuta correttamente ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                                                If lNoError = True Then
                                                    cSQL = "insert into CHIUSURE_FISCALI_SESSIONE (IDSESSIONE, IDPOSTAZIONE, IDOPERATORE) values (" & nIDSessioneCheck.ToString & "," & oClientPc.ClientID.ToString & "," & If(Operatore Is Nothing, "0", Operatore.IdOperatore.ToString) & ")"
                                                    Me.Connection.ExecuteNonQuery(cSQL, False)
                                                    Me.Connection.ExecuteNonQuery("commit", False)
                                                    Exit While
                                                Else
                                                    ' No starts another attempt; Yes leaves the loop
                                                    ' with lNoError False, so the caller receives False.
                                                    If BoxMsgBox.Message(False, "Procedere senza la chiusura fiscale ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, System.Drawing.Color.WhiteSmoke, System.Drawing.Color.Red, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                                        Exit While
                                                    End If
                                                End If
                                            Else
                                                If BoxMsgBox.Message(False, "Procedere senza la chiusura fiscale ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, System.Drawing.Color.WhiteSmoke, System.Drawing.Color.Red, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                                    Exit While
                                                End If
                                            End If

                                        Else
                                            ' The printer check failed even after the retry; the
                                            ' operator can try again or go on without a closure.
                                            If BoxMsgBox.Message(False, "Procedere senza la chiusura fiscale ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, System.Drawing.Color.WhiteSmoke, System.Drawing.Color.Red, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                                Exit While
                                            End If
                                        End If
                                    End While

                                    Try

                                        ' The port is closed after the loop unless it is
                                        ' configured to stay open.
                                        If Me.lComFiscaleSempreAperta = False Then
                                            Printer.CloseComPort()
                                        End If
                                    Catch ex As Exception

                                    End Try

                                Catch ex As Exception
                                    ' Any exception escaping the loop, including one from the
                                    ' insert or commit, makes the method return False.
                                    lNoError = False
                                End Try
                            Else
                                lNoError = True
                            End If
                        Else
                            lNoError = True
                        End If
                    End If
                End If
            End If
        Else
            lNoError = True
        End If

        Return lNoError

    End Function

#End Region

End Class
End Namespace
