' Runs the end-of-shift fiscal day closure and drives the form's exit, session-end, message-blink,
' display-refresh, card and function-menu handlers. CheckChiusuraFiscaleFineTurno acts only when a
' client property enables it, a work session exists and a fiscal printer is present. It looks up
' the session in CHIUSURE_FISCALI_SESSIONE, checks or reopens the printer, sends a model-specific
' closure and has the operator confirm it. Inside a database transaction it records the closure
' and commits, or rolls back on failure. The two timers read dStartMessageTime, Documento and the
' printer's error state, each stopping itself once its condition ends.
Imports Microsoft.Win32

Imports ClassiInterfaccia
Imports ClassiAnagrafica
Imports ClassiArticolo
Imports ClassiArticolo.ClassiArticoli
Imports ClassiGestionePosti

Imports Borsellino

Imports Priradex.Data

Namespace EvBox
Partial Public Class frmBoxBar
    Inherits frmBase
    'oggetto di gestione del protocollo GT del client'

#Region " Costants "

    'bool che indica se la com fiscale rimane aperta per l'intera durata della sessione di lavoro o se si apre e chiude ad ogni operazione Ticket-o'

    'bool che indica che ho una stampante fiscale collegata'

    'Oggetto tipi cards utilizyzate'

    'Orario inizio visualizzazione di un messaggio'

#End Region

#Region "Procedure_di_gestione_iniziale"

    ''' <summary>
    ''' Returns True when the application may close: the feature is off, there is no session, there
    ''' is no fiscal printer, this session's closure already exists, the operator confirms a
    ''' completed closure, or the operator chooses to close without one. Otherwise, including when
    ''' an exception escapes the main block, it returns False.
    ''' </summary>
    Private Function CheckChiusuraFiscaleFineTurno() As Boolean
        Dim lRisultato As Boolean = False
        Dim sQuery As String = ""
        Dim lExistSession As Boolean = False
        Dim oRow As IRecordSet

        ' A missing property reads as "DISABILITATO", so only the exact value "ABILITATO" turns
        ' the check on.
        If oClientPc.GetProprieta("CHIUSURA_FISCALE_PER_SESSIONE", "DISABILITATO") = "ABILITATO" Then
            If Not Me.ClientPC.Sessione Is Nothing Then
                'verifico che il parametro sia abilitato'
                If lPrinterFiscale Then
                    ' The lookup and the insert share this transaction, so the closure row is
                    ' committed only when lRisultato ends True.
                    Me.Connection.BeginTransaction()
                    Try
                        'verifico sulla tabella dei turni se già effettuata la chiusura
                        sQuery = "select * from CHIUSURE_FISCALI_SESSIONE where IDSESSIONE = " & Me.ClientPC.Sessione.IdSessione.ToString
                        oRow = Connection.ExecuteQuery(sQuery)
                        ' Any row means this session was already closed, so the printer is never
                        ' touched and the result is True.
                        lExistSession = (Not oRow.EOF)
                        oRow.Close()
                        If Not lExistSession Then
                            'effettuo il controllo della stampante fiscale
                            If Not Me.Printer.IsOpen Then
                                ' An exception from Open is swallowed and lRisultato stays False,
                                ' which sends the flow into the retry below.
                                Try
                                    Me.Printer.Open()
                                    lRisultato = CheckStampanteFiscale(True)
                                Catch ex As Exception
                                End Try
                            Else
                                lRisultato = CheckStampanteFiscale(True)
                            End If

                            ' One retry closes the COM port, reopens it and checks again. In every
                            ' branch the final check outcome goes to
                            ' BackGroundMessagePrinterError.
                            If Not lRisultato Then
                                Try
                                    Me.Printer.CloseComPort()
                                    Me.Printer.Open()
                                Catch ex As Exception

                                End Try
                                lRisultato = CheckStampanteFiscale(True)
                                If Not lRisultato Then
                                    BackGroundMessagePrinterError(False, "")
                                Else
                                    BackGroundMessagePrinterError(True, "")
                                End If
                            Else
                                BackGroundMessagePrinterError(lRisultato, "")
                            End If

                            If lRisultato Then
                                'faccio la chiusura fiscale'
                                Dim objWait As New frmWaitMessage
                                objWait.Message = ClassiInterfaccia.clsCulturMessages.Translate("Chiusura Giornata in corso. Attendere...")
                                objWait.Title = "Chiusura Giornata"
                                objWait.Show()
                                ' Lets the wait window paint before the blocking printer calls
                                ' below.
                                My.Application.DoEvents()
                                Try
                                    lRisultato = True
                                    'reset dei campi da impostare diversamente in base alla stampante o lasciare in prospettiva variabile configurazione DB e impostarlo prima FORM'
                                    If Me.Printer.Modello = "CUSTOM KUBE F" OrElse Me.Printer.Modello = "CUSTOM KUBE F WIN7GREATER" OrElse Me.Printer.Modello = "CUSTOM KUBE F ROMANIA" Then
                                        System.Threading.Thread.Sleep(4000)
                                        Me.Printer.AzzeraReparti()
                                        System.Threading.Thread.Sleep(4000)
                                        Me.Printer.ChiusuraGiornata("")
                                        System.Threading.Thread.Sleep(4000)
                                    ElseIf Me.Printer.Modello = "EPSON T90 F" OrElse Me.Printer.Modello = "EPSON T90 F V.1" OrElse Me.Printer.Modello = "EPSON FP TCP" Then
                                        Me.Printer.ChiusuraGiornata("")
                                    ElseIf Me.Printer.Modello = "DEMO FISCALE" Then
                                        Me.Printer.ChiusuraGiornata("")
                                    End If
                                Catch ex As Exception
                                    lRisultato = False
                                End Try
                                objWait.Close()
                                objWait.Dispose()
                                My.Application.DoEvents()

                                If lRisultato Then
                                    ' The result now depends on the operator's answer rather than
                                    ' on the printer calls alone.
                                    lRisultato = BoxMsgBox.Message("La Chiusura fiscale e' avvenuta correttamente ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                                    If lRisultato Then
                                        'scrivo l'avvenuta chiusura per la sessione'
                                        sQuery = "insert into CHIUSURE_FISCALI_SESSIONE (IDSESSIONE, IDPOSTAZIONE, IDOPERATORE) values (" & oClientPc.Sessione.IdSessione.ToString & "," & oClientPc.ClientID.ToString & "," & IIf(Me.Operatore Is Nothing, "0", Me.Operatore.IdOperatore.ToString) & ")"
                                        Me.Connection.ExecuteNonQuery(sQuery, False)
                                    Else
                                        'provo a forzare la chiusura'
                                        If BoxMsgBox.Message(False, "Chiudere l'applicazione senza la chiusura fiscale ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Color.WhiteSmoke, Color.Red, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                            ' A forced close sets True without inserting a row, so
                                            ' a later call for the same session finds no record
                                            ' and tries the closure again.
                                            lRisultato = True
                                        End If
                                    End If
                                Else
                                    'provo a forzare la chiusura'
                                    If BoxMsgBox.Message(False, "Chiudere l'applicazione senza la chiusura fiscale ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Color.WhiteSmoke, Color.Red, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                        lRisultato = True
                                    End If
                                End If
                            Else
                                ' The printer failed both checks, so the operator decides whether
                                ' to close anyway.
                                lRisultato = False
                                'provo a forzare la chiusura'
                                If BoxMsgBox.Message(False, "Chiudere l'applicazione senza la chiusura fiscale ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Color.WhiteSmoke, Color.Red, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                    lRisultato = True
                                End If
                            End If
                            Try
                                ' The port stays open only when it is configured to remain open
                                ' for the whole work session.
                                If Not Me.lComFiscaleSempreAperta Then
                                    Me.Printer.CloseComPort()
                                End If
                            Catch ex As Exception

                            End Try
                        Else
                            'la sessione è già stata effettuata'
                            lRisultato = True
                        End If
                    Catch ex As Exception
                        lRisultato = False
                    End Try
                    ' Commits whenever the outcome is True, even for a forced close with nothing
                    ' inserted, and rolls back on False.
                    If lRisultato Then
                        Me.Connection.EndTransaction()
                    Else
                        Me.Connection.RollBack()
                    End If
                Else
                    lRisultato = True
                End If
            Else
                lRisultato = True
            End If
        Else
            lRisultato = True
        End If

        Return lRisultato
    End Function

    ''' <summary>
    ''' Receives the Windows session-ending notification (SessionEndingEventArgs from
    ''' Microsoft.Win32) and makes the same CloseActivities call as the exit button, without asking.
    ''' </summary>
    Private Sub CaptureSessionEnding(ByVal sender As Object, ByVal e As SessionEndingEventArgs)
        CloseActivities(True)
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' A manual exit needs confirmation, and only Yes leads to CloseActivities.
        If BoxMsgBox.Message("Chiudere l'applicazione ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
            CloseActivities(True)
        End If
    End Sub

#End Region

#Region "Connessioni_al_ticket-o'"

#Region "Gestione_Segnalazioni_Orologio_Messaggi&errori"

    ''' <summary>
    ''' Blinks the bottom message by switching its text colour between the label's background, which
    ''' hides it, and yellow, which shows it.
    ''' </summary>
    Private Sub TimerMessages_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerMessages.Tick
        ' Once more than 10 whole seconds have passed since dStartMessageTime, blinking stops with
        ' the text left yellow and visible.
        If DateDiff(DateInterval.Second, dStartMessageTime, Now) > 10 Then
            Me.TimerMessages.Stop()
            Me.lblBottomMessage.ForeColor = Color.Yellow
        Else
            If Me.lblBottomMessage.ForeColor <> Me.lblBottomMessage.BackColor Then
                Me.lblBottomMessage.ForeColor = Me.lblBottomMessage.BackColor
            Else
                Me.lblBottomMessage.ForeColor = Color.Yellow
            End If
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Each tick refreshes the display message through ImpostaMessaggioDisplayDELAY(False), but
    ''' only while the current document has no rows and a fiscal printer reports ErrorNumber 0. Any
    ''' other state stops the timer, and it stays stopped until something starts it again.
    ''' </summary>
    Private Sub TimerDisplayDELAY_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerDisplayDELAY.Tick
        Dim lDisplayOK As Boolean
        lDisplayOK = True
        ' A missing document counts the same as one with no rows.
        If Not Me.Documento Is Nothing Then
            If Me.Documento.Righe.Count <> 0 Then
                lDisplayOK = False
            End If
        End If
        If lDisplayOK Then
            If lPrinterFiscale Then
                If Not Me.Printer Is Nothing Then
                    If Me.Printer.ErrorNumber = 0 Then
                        ImpostaMessaggioDisplayDELAY(False)
                        lDisplayOK = True
                    Else
                        lDisplayOK = False
                    End If
                Else
                    lDisplayOK = False
                End If
            Else
                lDisplayOK = False
            End If
        End If
        If Not lDisplayOK Then
            Me.TimerDisplayDELAY.Stop()
        End If
    End Sub

    ''' <summary>
    ''' Card type selection opens only when card types are loaded and the list has at least one
    ''' entry. Otherwise the click does nothing.
    ''' </summary>
    Private Sub btnCards_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCards.Click
        If Not oTipiCards Is Nothing Then
            If Not oTipiCards.TipiCard Is Nothing Then
                If oTipiCards.TipiCard.Count > 0 Then
                    SelezionaTipoCard()
                End If
            End If
        End If
    End Sub

#End Region

#Region "Funzioni_Speciali"

    Private Sub btnFunzioni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFunzioni.Click
        ' Opens the special functions menu with True and an empty string.
        OpenMenuFunzioni(True, "")
    End Sub


#End Region


End Class
End Namespace
