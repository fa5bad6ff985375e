' Watches the database for pending fiscal end-of-day requests for this till and, when one appears,
' drives the fiscal printer through the daily closure and records the outcome. When the form is
' shown, it opens an Oracle connection and creates the CHIUSURE_FISCALI_GIORNATA table if it is
' absent. It then logs the till in and starts a worker thread that polls every five seconds for a
' row with STATO = 0. When such a row is found, the thread raises a private event whose handler
' marshals EseguiTaskChiusura onto the UI thread, which picks the printer, checks for sessions,
' runs the closure and writes STATO 1, 2 or 3. Status text goes through a locked queue to the
' label and, after the login attempt and once a pending day is known, into the MESSAGE column of
' that day's row.
Imports Priradex.Data
Imports Priradex.Data.oracle
Imports ClassiInterfaccia
Imports Printers
Imports Printers.mdlPrintDef

Imports System.Threading


''' <summary>
''' Holds the connection, till identity, printer driver and polling flags, which both the UI thread
''' and the polling thread read and write; only the message queue is guarded by SyncLock.
''' </summary>
Public Class frmChiusuraAutomatica


    ''' <summary>
    ''' Single connection shared by every query on both threads; it is opened in InitConnection and
    ''' closed by CaptureShutDown or EndApplicationChiusura.
    ''' </summary>
    Private oConnection As IConnection = Nothing
    ''' <summary>
    ''' Untyped queue of status strings: AddMessage enqueues from either thread and ShowMessages
    ''' dequeues on the UI thread.
    ''' </summary>
    Private oMessages As New Queue()

    ''' <summary>
    ''' Created in Task only when the connection opens; if it stays Nothing, each polling cycle
    ''' throws on its first use and the catch there reports the error.
    ''' </summary>
    Private oClientPC As ClientPC

    ''' <summary>
    ''' Driver chosen by InitStampanteStandard for the current closure; it is reset to Nothing at
    ''' the start of each call.
    ''' </summary>
    Private Printer As IPrinterFiscale = Nothing

    ''' <summary>
    ''' Turns on database echoing of status messages; Task sets it after the login call, whatever
    ''' Login returns, and only an exception leaves it False.
    ''' </summary>
    Private lUpdateMessageTableChiusure As Boolean = False
    ''' <summary>
    ''' Day id of the pending closure row, or 0 when none was found in the latest poll; written by
    ''' the polling thread and read by EseguiTaskChiusura and ShowMessages.
    ''' </summary>
    Private nIdGiorno As Long = 0
    ''' <summary>
    ''' True while a closure is running, so the polling loop does not start another; set before the
    ''' event is raised and cleared at the end of EseguiTaskChiusura.
    ''' </summary>
    Private lExecuting As Boolean = False
    ''' <summary>
    ''' Set when the final STATO update fails; it ends the polling loop, which then closes the
    ''' connection and the form.
    ''' </summary>
    Private lExitFromApplication As Boolean = False


    ''' <summary>
    ''' Only wires handlers and places the window; all database and printer work starts from the
    ''' Shown handler.
    ''' </summary>
    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

        AddHandler Me.Shown, AddressOf CaptureShown


        ' Closes the connection when the application shuts down, whichever way the form was
        ' closed.
        AddHandler My.Application.Shutdown, AddressOf CaptureShutDown
        ' The event is raised on the polling thread; its handler moves the closure work onto the
        ' UI thread.
        AddHandler EventCaptureEseguiChiusura, AddressOf CaptureEseguiChiusura


        ' Image 0 is the waiting icon; elsewhere 1 marks an open operator session, 2 a closure in
        ' progress and 3 the cinema closed.
        PictureBox1.Image = ImageList1.Images(0)

        ' Puts the form at the top right of the primary working area, 10 pixels from both edges;
        ' for example, a 1920-pixel-wide area and a 300-pixel form give X = 1920 - 300 - 10 =
        ' 1610.
        Dim oScreenSize As Size = Screen.PrimaryScreen.WorkingArea.Size
        Me.Location = New Point(oScreenSize.Width - Me.Width - 10, 10)

    End Sub

    ''' <summary>
    ''' Logs the shutdown first, so while the flags allow it the message is also written to the
    ''' closure row, and then releases the connection; errors are swallowed so shutdown is never
    ''' interrupted.
    ''' </summary>
    Private Sub CaptureShutDown()
        Try

            AddMessage("Chiusura applicazione.")
            If Not oConnection Is Nothing Then
                If oConnection.State = ConnectionState.Open Then
                    oConnection.Close()
                End If
                oConnection.Dispose()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs on the polling thread after its loop ends: it releases the connection and then asks the
    ''' UI thread to close the form.
    ''' </summary>
    Private Sub EndApplicationChiusura()
        Try

            If Not oConnection Is Nothing Then
                If oConnection.State = ConnectionState.Open Then
                    oConnection.Close()
                End If
                oConnection.Dispose()
            End If
        Catch ex As Exception

        End Try

        CloseForm()

    End Sub


    ''' <summary>
    ''' Task runs here on the UI thread, so connecting and logging in block the window until they
    ''' finish; any exception is swallowed.
    ''' </summary>
    Private Sub CaptureShown(ByVal sender As Object, ByVal e As System.EventArgs)
        Try

            Task()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Callable from either thread; after enqueuing, ShowMessages is called at once, so a caller on
    ''' the polling thread waits until the UI thread has shown the text.
    ''' </summary>
    Private Sub AddMessage(ByVal cMessage As String)
        Try


            ' Both threads enqueue, so the non-thread-safe Queue is locked on every access.
            SyncLock oMessages
                oMessages.Enqueue(cMessage)
            End SyncLock

            ShowMessages()


        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Drains every queued message onto the label and, when enabled, into the closure row, so the
    ''' last message dequeued is the one left visible.
    ''' </summary>
    Private Sub ShowMessages()

        ' From a worker thread the method re-enters itself through Invoke, which runs it
        ' synchronously on the UI thread and blocks the caller until the queue is drained.
        If Me.InvokeRequired Then
            Dim MyDelegate As New MethodInvoker(AddressOf ShowMessages)
            Me.Invoke(MyDelegate)
            Exit Sub
        End If

        ' Count is read outside the lock, so each pass re-checks it and then dequeues under the
        ' lock.
        While oMessages.Count > 0
            SyncLock oMessages
                Dim cMessage As String = CType(oMessages.Dequeue(), String)
                lblMessage.Text = cMessage

                ' Repaints the label immediately, so each step stays visible even while the UI
                ' thread is busy inside EseguiTaskChiusura.
                My.Application.DoEvents()

                ' Messages reach the database only after the login attempt and when a pending day
                ' is known; for example, ClientID 7 and day 20 put the text into row (7, 20) and
                ' refresh DATA_AGG.
                If lUpdateMessageTableChiusure AndAlso nIdGiorno > 0 Then

                    Try

                        Dim cSql As String
                        Dim oParameters As clsParameters

                        cSql = "update CHIUSURE_FISCALI_GIORNATA set " & _
                                " MESSAGE = :pMESSAGE, " & _
                                " DATA_AGG = SYSDATE " & _
                               " where " & _
                                " IDPOSTAZIONE = :pIDPOSTAZIONE " & _
                                " and  IDGIORNO = :pIDGIORNO"

                        oParameters = New clsParameters
                        oParameters.Add(":pMESSAGE", cMessage)
                        oParameters.Add(":pIDPOSTAZIONE", oClientPC.ClientID)
                        oParameters.Add(":pIDGIORNO", nIdGiorno)

                        oConnection.ExecuteNonQuery(cSql, oParameters, False)
                        ' The commit is sent separately, so each message is persisted as soon as
                        ' it is written.
                        oConnection.ExecuteNonQuery("commit", False)
                    Catch ex As Exception

                    End Try

                End If
            End SyncLock

        End While

    End Sub

    ''' <summary>
    ''' Returns True only when the connection is open and the table check, or its creation, raised
    ''' no exception.
    ''' </summary>
    Private Function InitConnection() As Boolean
        Dim lValidate As Boolean = False
        Dim cErrorMessage As String

        AddMessage("Inizializzazione Connessione...")

        oConnection = New CConnectionOracle
        ' Connection settings are fixed in code, so nothing read from configuration can point this
        ' program at another database.
        oConnection.ConnectionString = "user=evolution;password=<password>;data source=evolution;"

        Try
            AddMessage("Apertura connessione...")
            oConnection.Open()

            lValidate = (oConnection.State = ConnectionState.Open)

            cErrorMessage = ""


            If lValidate Then
                ' The SQL text is kept in cErrorMessage; user_tables lists only tables of the
                ' connected schema, so EOF means the table must be created.
                cErrorMessage = "select table_name from user_tables where table_name = 'CHIUSURE_FISCALI_GIORNATA'"
                Dim oRs As IRecordSet = oConnection.ExecuteQuery(cErrorMessage)
                If oRs.EOF Then

                    ' The composite key allows one row per till per day; STATO defaults to 0, the
                    ' pending value that the polling loop looks for, and this form later sets it
                    ' to 1, 2 or 3.
                    cErrorMessage = "create table CHIUSURE_FISCALI_GIORNATA " & _
                                    "(IDPOSTAZIONE NUMBER NOT NULL, " & _
                                    "IDGIORNO NUMBER NOT NULL, " & _
                                    "DATA_INS DATE DEFAULT SYSDATE NOT NULL, " & _
                                    "DATA_AGG DATE DEFAULT SYSDATE NOT NULL, " & _
                                    "STATO NUMBER DEFAULT 0 NOT NULL, " & _
                                    "MESSAGE VARCHAR2(500), " & _
                                    "PRIMARY KEY (IDGIORNO, IDPOSTAZIONE))"

                    oConnection.ExecuteNonQuery(cErrorMessage, False)
                End If
                oRs.Close()
            End If



        Catch ex As Exception
            ' Any failure, including one in CREATE TABLE, makes the function report that the
            ' connection failed.
            lValidate = False

        End Try

        If lValidate Then
            AddMessage("Connessione avvenuta.")
        Else
            AddMessage("ERRORE durante la Connessione.")
        End If

        Return lValidate

    End Function


    ''' <summary>
    ''' Connects, logs the till in, then starts the polling thread; the thread is started even when
    ''' the connection failed.
    ''' </summary>
    Private Sub Task()

        Dim cErrorMessage As String


        If InitConnection() Then

            AddMessage("Autenticazione Cassa...")

            Try
                oClientPC = New ClientPC(oConnection, 0)

                If oClientPC.Login Then
                    AddMessage("Cassa autenticata.")
                Else
                    AddMessage("Cassa non abilitata.")
                End If

                ' Reached after Login whether it returned True or False, so status messages start
                ' going to the table either way.
                lUpdateMessageTableChiusure = True

            Catch ex As Exception
                AddMessage("ERRORE durante l'Autenticazione della Cassa.")
            End Try


        End If


        cErrorMessage = ""
        If Not My.Application.CommandLineArgs Is Nothing Then
            For Each item As String In My.Application.CommandLineArgs
                cErrorMessage = cErrorMessage & " " & item
            Next
            cErrorMessage = cErrorMessage.Trim
        End If


        AddMessage("In attesa...")

        ' A new Thread is a foreground thread by default, so the process stays alive until the
        ' polling loop returns.
        Dim oThreadAttesaChiusura As New Thread(AddressOf AttendiChiusuraCinema)
        oThreadAttesaChiusura.Start()

    End Sub

    ''' <summary>
    ''' Private event used only to hand the start of a closure from the polling thread to
    ''' CaptureEseguiChiusura.
    ''' </summary>
    Private Event EventCaptureEseguiChiusura()

    ''' <summary>
    ''' RaiseEvent runs this on the polling thread, and Invoke blocks that thread until
    ''' EseguiTaskChiusura has finished on the UI thread.
    ''' </summary>
    Private Sub CaptureEseguiChiusura()

        Dim MyDelegate As New MethodInvoker(AddressOf EseguiTaskChiusura)
        Me.Invoke(MyDelegate)

    End Sub
    ''' <summary>
    ''' Polling loop on the worker thread: every five seconds it refreshes the status display and
    ''' looks for a pending closure row.
    ''' </summary>
    Private Sub AttendiChiusuraCinema()

        Dim cSql As String = ""
        Dim oRs As IRecordSet
        Dim lContinua As Boolean = True

        AddMessage("In attesa...")

        Try

            ' Both flags are reset before the loop, so an exit request only counts once polling
            ' has started.
            lExecuting = False
            lExitFromApplication = False

            While lContinua AndAlso Not lExitFromApplication


                ' While a closure runs the query is skipped, but the loop still sleeps and
                ' re-checks the exit flag.
                If Not lExecuting Then
                    Try
                    ' Cleared each cycle so a day from an earlier poll is never reused when no
                    ' pending row exists now.
                    nIdGiorno = 0
                    ' Refreshes the status text and icon from the session state; this does not
                    ' affect which day is picked.
                    AssignMessageToClient()


                    Dim oParameters As New clsParameters


                    ' With "DISABILITATO" passed as the second argument, jolly mode applies only
                    ' when the property reads "ABILITATO". In that mode, pending rows of every
                    ' till whose CASSA_JOLLY property is ABILITATO are considered, not only this
                    ' till's.
                    If oClientPC.GetProprieta("CASSA_MANAGER_JOLLY", "DISABILITATO") = "ABILITATO" Then
                        cSql = "select IDGIORNO " & _
                                 "from CHIUSURE_FISCALI_GIORNATA " & _
                                "where " & _
                                    "IDPOSTAZIONE in (select IDPOSTAZIONE from POSTAZIONI_PROPRIETA where PROPRIETA = 'CASSA_JOLLY' and VALORE = 'ABILITATO')" & _
                                    " and STATO = 0"

                    Else


                        cSql = "select IDGIORNO " & _
                                "from CHIUSURE_FISCALI_GIORNATA " & _
                               "where " & _
                                   "IDPOSTAZIONE = :pIDPOSTAZIONE" & _
                                   " and STATO = 0"
                        oParameters.Add(":pIDPOSTAZIONE", oClientPC.ClientID)
                    End If

                    ' Only the first row returned is used, and with no ORDER BY the database
                    ' decides which of several pending days comes first.
                    oRs = oConnection.ExecuteQuery(cSql, oParameters)
                    If Not oRs.EOF Then
                        If Not oRs.Fields("idgiorno").IsNull Then
                            nIdGiorno = oRs.Fields("idgiorno").Value
                        End If
                    End If
                    oRs.Close()


                    ' lExecuting is set before raising, so the flag is already True while the UI
                    ' thread runs the closure.
                    If nIdGiorno > 0 Then
                        lExecuting = True
                        RaiseEvent EventCaptureEseguiChiusura()
                    End If
                    Catch ex As Exception
                        AddMessage("Errore durante l'attesa della chiusura cinema.")
                    End Try
                End If


                My.Application.DoEvents()

                ' Five-second interval between polls, which also applies after a closure has
                ' finished.
                Thread.Sleep(5000)

            End While

            ' Reached only after lExitFromApplication was set by a failed STATO update in
            ' EseguiTaskChiusura.
            EndApplicationChiusura()


        Catch ex As Exception
            AddMessage("Errore durante l'attesa della chiusura cinema.")
        End Try

    End Sub


    ''' <summary>
    ''' Marshals Close onto the UI thread, because the polling thread calls it through
    ''' EndApplicationChiusura.
    ''' </summary>
    Private Sub CloseForm()

        If Me.InvokeRequired Then
            Dim MyDelegate As New MethodInvoker(AddressOf CloseForm)
            Me.Invoke(MyDelegate)
            Exit Sub
        End If

        Me.Close()

    End Sub


    ''' <summary>
    ''' Chooses the status message and icon: an open operator session comes first, then whether the
    ''' cinema is still operating. Database errors are swallowed and leave the display unchanged.
    ''' </summary>
    Private Sub AssignMessageToClient()

        Dim cSql As String = ""
        Dim oRs As IRecordSet
        Dim lSessioneTrovata As Boolean = False

        Try

            cSql = "select * from CINEMA.MM_SESSIONI " & _
                    " where " & _
                       " TYPE = :pTYPE_SESSIONE " & _
                       " and  IDCASSA = :pIDCASSA" & _
                       " and  STATO < 60 " 'minore di chiuso

            Dim oParametri As New clsParameters
            ' IDCASSA and TYPE are chosen together: ClientIdCinema 12 gives IDCASSA 12 and TYPE
            ' "B", while ClientIdCinema 0 gives the till's ClientID and TYPE "C".
            oParametri.Add(":pIDCASSA", IIf(oClientPC.ClientIdCinema > 0, oClientPC.ClientIdCinema, oClientPC.ClientID))
            oParametri.Add(":pTYPE_SESSIONE", IIf(oClientPC.ClientIdCinema > 0, "B", "C"))

            oRs = oConnection.ExecuteQuery(cSql, oParametri)
            lSessioneTrovata = Not oRs.EOF
            oRs.Close()

            ' An operator session is still open, so an icon different from the waiting one is
            ' shown.
            If lSessioneTrovata Then
                AddMessage("Trovata sessione Operatore. Avviare EvBox.")
                PictureBox1.Image = ImageList1.Images(1)
            End If

            oRs.Close()

            ' With no open session, an operating record with STATO = 1 means the cinema is still
            ' open, and none means it is closed.
            If Not lSessioneTrovata Then
                ' verifichiamo che sia ancora aperto il cinema
                cSql = "select * from CINEMA.MM_OPERATIVITA_ESERCIZIO WHERE STATO = 1"
                oRs = oConnection.ExecuteQuery(cSql)
                lSessioneTrovata = Not oRs.EOF
                oRs.Close()
                If lSessioneTrovata Then
                    AddMessage("In attesa di una sessione operatore o della chiusura del cinema...")
                    PictureBox1.Image = ImageList1.Images(0)
                Else
                    AddMessage("Cinema Chiuso.")
                    PictureBox1.Image = ImageList1.Images(3)
                End If

            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Runs on the UI thread for the day in nIdGiorno. It finds the printer for document type 10,
    ''' checks that the day had sessions, runs the closure and writes the outcome: STATO 1 when no
    ''' closure is needed, 2 on success and 3 when the printer fails.
    ''' </summary>
    Private Sub EseguiTaskChiusura()

        Dim lValidate As Boolean = True
        Dim cErrorMessage As String = ""
        Dim oRs As IRecordSet = Nothing

        Dim lInizializzati As Boolean
        Dim lPortaAperta As Boolean

        Try

            ' Image 2 marks a closure in progress for the whole run.
            PictureBox1.Image = ImageList1.Images(2)

            AddMessage("Verifica chiusura fiscale...")


            Dim oParameters As clsParameters
            Dim nIdPrint As Long = 0


            AddMessage("Ricerca stampante associata alla cassa...")

            ' In jolly mode, MAX picks a single printer id among all jolly tills; the aggregate
            ' always returns one row, which is NULL when no till has a printer, so the IsNull
            ' check leaves nIdPrint at 0.
            If oClientPC.GetProprieta("CASSA_MANAGER_JOLLY", "DISABILITATO") = "ABILITATO" Then

                AddMessage("Ricerca stampante associata alla cassa jolly...")

                cErrorMessage = "select MAX(nvl(IDPRINT, 0)) as IDPRINT " & _
                                "from POSTAZIONI_TIPDOC_STAMPANTI " & _
                                "where " & _
                                       "IDPOSTAZIONE in (select IDPOSTAZIONE from POSTAZIONI_PROPRIETA where PROPRIETA = 'CASSA_JOLLY' and VALORE = 'ABILITATO')" & _
                                       " and IDTIP_DOC = 10"

                oRs = oConnection.ExecuteQuery(cErrorMessage)
                If Not oRs.EOF Then
                    If Not oRs.Fields("idprint").IsNull Then
                        nIdPrint = oRs.Fields("idprint").Value
                    End If
                End If
                oRs.Close()

            Else

                ' Without jolly mode, only this till's type-10 printer is read, and only the first
                ' row is used.
                cErrorMessage = "select nvl(IDPRINT, 0) as IDPRINT " & _
                                "from POSTAZIONI_TIPDOC_STAMPANTI " & _
                                "where " & _
                                        "IDPOSTAZIONE = :pIDPOSTAZIONE" & _
                                        " and IDTIP_DOC = 10"

                oParameters = New clsParameters
                oParameters.Add(":pIDPOSTAZIONE", oClientPC.ClientID)

                oRs = oConnection.ExecuteQuery(cErrorMessage, oParameters)
                If Not oRs.EOF Then
                    If Not oRs.Fields("idprint").IsNull Then
                        nIdPrint = oRs.Fields("idprint").Value
                    End If
                End If
                oRs.Close()

            End If


            ' nIdPrint of 0 means no printer, which goes to the branch that records STATO 1.
            If nIdPrint > 0 Then

                Dim oParametri As New clsParameters

                cErrorMessage = "select * from CINEMA.V_MM_SESSIONI " & _
                                " where " & _
                                   " TYPE = :pTYPE_SESSIONE " & _
                                   " and  IDGIORNO = :pIDGIORNO " & _
                                   " and  IDCASSA = :pIDCASSA"

                If oClientPC.GetProprieta("CASSA_MANAGER_JOLLY", "DISABILITATO") = "ABILITATO" Then


                    ' In jolly mode the session check covers every jolly till through the
                    ' subquery, so no :pIDCASSA parameter is added; TYPE is still chosen from
                    ' ClientIdCinema.
                    cErrorMessage = "select * from CINEMA.V_MM_SESSIONI " & _
                                    " where " & _
                                       " TYPE = :pTYPE_SESSIONE " & _
                                       " and  IDGIORNO = :pIDGIORNO " & _
                                       " and  IDCASSA in (select IDPOSTAZIONE from POSTAZIONI_PROPRIETA where PROPRIETA = 'CASSA_JOLLY' and VALORE = 'ABILITATO')"

                Else

                    oParametri.Add(":pIDCASSA", IIf(oClientPC.ClientIdCinema > 0, oClientPC.ClientIdCinema, oClientPC.ClientID))

                End If

                oParametri.Add(":pIDGIORNO", nIdGiorno)
                oParametri.Add(":pTYPE_SESSIONE", IIf(oClientPC.ClientIdCinema > 0, "B", "C"))

                oRs = oConnection.ExecuteQuery(cErrorMessage, oParametri)
                ' The closure runs only if at least one session exists for this till, or the jolly
                ' tills, on that day.
                lValidate = Not oRs.EOF
                oRs.Close()

                If lValidate Then

                    AddMessage("Inizializzazione parametri stampante...")

                    ' Printer configuration (type, model, parameters) is loaded from its id.
                    Dim oStampanteFiscale As New clsPrinter(nIdPrint, oConnection)

                    ' Fills the Printer field; False means the model or type is not one this form
                    ' can drive.
                    lInizializzati = InitStampanteStandard(oStampanteFiscale)

                    If lInizializzati Then

                        Try

                            AddMessage("Apertura comunicazione con la stampante...")

                            lInizializzati = Printer.Open()
                            ' Remembers that the port was opened, so it is closed below even if
                            ' the status check or the closure fails.
                            lPortaAperta = lInizializzati

                        Catch ex As Exception
                            lInizializzati = False
                        End Try

                        If lInizializzati Then
                            AddMessage("Stabilita comunicazione con la stampante.")
                        Else
                            AddMessage("ERRORE: di comunicazione con la stampante.")
                        End If

                    Else
                        AddMessage("ERRORE: di inizializzazione dei parametri della stampante.")
                    End If

                    '
                    ' eseguiamo chiusura 
                    '
                    If lInizializzati Then

                        Try

                            AddMessage("Apertura comunicazione con la stampante...")

                            ' A failed status check skips the closure, and the row is then marked
                            ' STATO 3.
                            lInizializzati = Printer.CheckStatus(True)

                        Catch ex As Exception
                            lInizializzati = False
                        End Try

                        If lInizializzati Then
                            AddMessage("Stampante OK.")
                        Else
                            AddMessage("ERRORE di comunicazione con la stampante.")
                        End If

                    End If

                    If lInizializzati Then
                        Try

                            AddMessage("Chiusura fiscale in corso...")

                            ' Any exception from the closure counts as a failure, so the outcome
                            ' is always either STATO 2 or STATO 3.
                            lInizializzati = Printer.ChiusuraGiornata("")

                        Catch ex As Exception
                            lInizializzati = False
                        End Try

                        If lInizializzati Then
                            AddMessage("Chiusura fiscale terminata.")
                        Else
                            AddMessage("Errore restituito dalla stampante." & vbCrLf & "Verificare l'avvenuta chiusura.")
                        End If

                        ' Success marks the day done with STATO 2, so the polling query no longer
                        ' returns it.
                        If lInizializzati Then

                            ' Espleto chiusura
                            Dim oParametriUpdate As New clsParameters
                            If oClientPC.GetProprieta("CASSA_MANAGER_JOLLY", "DISABILITATO") = "ABILITATO" Then
                                cErrorMessage = "update CHIUSURE_FISCALI_GIORNATA " & _
                                                "set STATO = 2 " & _
                                                "where " & _
                                                    "IDPOSTAZIONE in (select IDPOSTAZIONE from POSTAZIONI_PROPRIETA where PROPRIETA = 'CASSA_JOLLY' and VALORE = 'ABILITATO')" & _
                                                    " and IDGIORNO = :pIDGIORNO"
                            Else
                                cErrorMessage = "update CHIUSURE_FISCALI_GIORNATA " & _
                                               "set STATO = 2 " & _
                                               "where " & _
                                                   "IDPOSTAZIONE = :pIDPOSTAZIONE" & _
                                                   " and IDGIORNO = :pIDGIORNO"
                                oParametriUpdate.Add(":pIDPOSTAZIONE", oClientPC.ClientID)
                            End If

                            oParametriUpdate.Add(":pIDGIORNO", nIdGiorno)
                            Try
                                oConnection.ExecuteNonQuery(cErrorMessage, oParametriUpdate, False)
                                oConnection.ExecuteNonQuery("commit", False)
                            Catch ex As Exception
                                AddMessage("Errore durante l'aggiornamento della chiusura." & vbCrLf & "Riavviare la postazione.")
                                ' If the update failed, the row may still read STATO 0, and
                                ' further polling would pick the same day and close it again, so
                                ' the program is made to exit.
                                lExitFromApplication = True
                            End Try

                        Else

                            ' A printer failure records STATO 3, which also removes the row from
                            ' the pending query, so the closure is not retried automatically.
                            Dim oParametriUpdate As New clsParameters
                            If oClientPC.GetProprieta("CASSA_MANAGER_JOLLY", "DISABILITATO") = "ABILITATO" Then
                                cErrorMessage = "update CHIUSURE_FISCALI_GIORNATA " & _
                                                "set STATO = 3 " & _
                                                "where " & _
                                                   "IDPOSTAZIONE in (select IDPOSTAZIONE from POSTAZIONI_PROPRIETA where PROPRIETA = 'CASSA_JOLLY' and VALORE = 'ABILITATO')" & _
                                                   " and IDGIORNO = :pIDGIORNO"
                            Else

                                cErrorMessage = "update CHIUSURE_FISCALI_GIORNATA " & _
                                               "set STATO = 3 " & _
                                               "where " & _
                                                   "IDPOSTAZIONE = :pIDPOSTAZIONE" & _
                                                   " and IDGIORNO = :pIDGIORNO"
                                oParametriUpdate.Add(":pIDPOSTAZIONE", oClientPC.ClientID)
                            End If

                            oParametriUpdate.Add(":pIDGIORNO", nIdGiorno)
                            Try
                                oConnection.ExecuteNonQuery(cErrorMessage, oParametriUpdate, False)
                                oConnection.ExecuteNonQuery("commit", False)
                            Catch ex As Exception
                                AddMessage("Errore restituito dalla stampante." & vbCrLf & _
                                           "Verificare l'avvenuta chiusura." & vbCrLf & _
                                           "Riavviare la postazione.")
                                lExitFromApplication = True
                            End Try

                        End If

                    End If

                    ' Closes the port only when Open succeeded and a driver exists.
                    If lPortaAperta AndAlso Not Printer Is Nothing Then
                        Printer.CloseComPort()
                    End If

                Else
                    ' A day without sessions needs no fiscal closure, so it is recorded as STATO
                    ' 1.
                    AddMessage("Nessuna sessione per la cassa." & vbCrLf & "Chiusura fiscale NON necessaria.")

                    Dim oParametriUpdate As New clsParameters
                    ' In jolly mode this update covers every jolly till, otherwise only this till.
                    If oClientPC.GetProprieta("CASSA_MANAGER_JOLLY", "DISABILITATO") = "ABILITATO" Then
                        cErrorMessage = "update CHIUSURE_FISCALI_GIORNATA " & _
                                        "set STATO = 1 " & _
                                        "where " & _
                                            "IDPOSTAZIONE in (select IDPOSTAZIONE from POSTAZIONI_PROPRIETA where PROPRIETA = 'CASSA_JOLLY' and VALORE = 'ABILITATO')" & _
                                            " and IDGIORNO = :pIDGIORNO"
                    Else
                    cErrorMessage = "update CHIUSURE_FISCALI_GIORNATA " & _
                                       "set STATO = 1 " & _
                                       "where " & _
                                           "IDPOSTAZIONE = :pIDPOSTAZIONE" & _
                                           " and IDGIORNO = :pIDGIORNO"


                    oParametriUpdate.Add(":pIDPOSTAZIONE", oClientPC.ClientID)
                    End If
                    oParametriUpdate.Add(":pIDGIORNO", nIdGiorno)
                    Try
                        oConnection.ExecuteNonQuery(cErrorMessage, oParametriUpdate, False)
                        oConnection.ExecuteNonQuery("commit", False)
                    Catch ex As Exception
                        AddMessage("Nessuna sessione per la cassa. Chiusura fiscale NON necessaria." & vbCrLf & _
                                   "Errore durante l'aggiornamento della chiusura." & vbCrLf & _
                                   "Riavviare la postazione.")
                        lExitFromApplication = True
                    End Try

                End If


            Else
                ' STATO 1 is written both when no printer exists and when there were no sessions;
                ' only the MESSAGE text tells the two cases apart.
                Dim oParametriUpdate As New clsParameters
                AddMessage("Nessuna stampante associata alla cassa.")

                If oClientPC.GetProprieta("CASSA_MANAGER_JOLLY", "DISABILITATO") = "ABILITATO" Then

                    cErrorMessage = "update CHIUSURE_FISCALI_GIORNATA " & _
                                    "set STATO = 1 " & _
                                    "where " & _
                                        "IDPOSTAZIONE in (select IDPOSTAZIONE from POSTAZIONI_PROPRIETA where PROPRIETA = 'CASSA_JOLLY' and VALORE = 'ABILITATO')" & _
                                        " and IDGIORNO = :pIDGIORNO"

                Else

                    cErrorMessage = "update CHIUSURE_FISCALI_GIORNATA " & _
                                    "set STATO = 1 " & _
                                    "where " & _
                                        "IDPOSTAZIONE = :pIDPOSTAZIONE" & _
                                        " and IDGIORNO = :pIDGIORNO"

                    oParametriUpdate.Add(":pIDPOSTAZIONE", oClientPC.ClientID)
                End If

                oParametriUpdate.Add(":pIDGIORNO", nIdGiorno)

                Try
                    oConnection.ExecuteNonQuery(cErrorMessage, oParametriUpdate, False)
                    oConnection.ExecuteNonQuery("commit", False)
                Catch ex As Exception
                    AddMessage("Nessuna stampante associata alla cassa." & vbCrLf & _
                               "Errore durante l'aggiornamento della chiusura." & vbCrLf & _
                               "Riavviare la postazione.")
                    lExitFromApplication = True
                End Try
            End If
        Catch ex As Exception

        End Try


        ' Reached after any outcome, because the outer Catch swallows everything. If an exception
        ' left the row at STATO 0, the next poll picks the same day again after five seconds.
        lExecuting = False

    End Sub

    ''' <summary>
    ''' Creates the driver that matches the printer model and applies serial settings parsed from
    ''' Parametri. It returns True only when a driver was created, so any type other than Almenu or
    ''' Fiscale, or a model missing from the first Case list, yields False.
    ''' </summary>
    Private Function InitStampanteStandard(ByVal oStandardPrinter As clsPrinter) As Boolean

        Dim cValues As String = oStandardPrinter.Parametri

        ' Cleared so a driver from an earlier closure is never reused.
        Printer = Nothing
        If oStandardPrinter.Tipo = TipoStampante.Almenu OrElse oStandardPrinter.Tipo = TipoStampante.Fiscale Then

            Select Case oStandardPrinter.Modello
                Case "CUSTOM KUBE F", "CUSTOM KUBE F WIN7GREATER", "CUSTOM KUBE F ROMANIA", "EPSON T90 F", "EPSON T90 F V.1", "EPSON FP TCP"

                    ' Defaults are 9600 baud, no parity, 8 data bits and 1 stop bit; they are used
                    ' when keys are missing.
                    Dim nBaudRate As Integer = 9600
                    Dim eParity As IO.Ports.Parity = IO.Ports.Parity.None
                    Dim nDataBit As Integer = 8
                    Dim eStopBit As System.IO.Ports.StopBits = IO.Ports.StopBits.One

                    ' Parametri is a list of KEY=VALUE pairs separated by ';'. For example,
                    ' "COM=COM3;BAUDRATE=19200;PARITY=Even" gives port 3, 19200 baud and even
                    ' parity. A single pair needs no ';'; a string with no '=' is not parsed
                    ' and the defaults above apply.
                    If cValues.Contains("=") Then

                        Dim cValori() As String = cValues.Split(";")

                        Dim cParametro As String = ""
                        Dim cValore As String = ""
                        Dim cCoppia As String = ""

                        ' scorro la coppia chiave valore
                        For Each cCoppia In cValori

                            If cCoppia.Contains("=") Then
                                ' Only the first two parts are used, so "A=B=C" gives value "B",
                                ' and "COM=" gives an empty value.
                                Dim cSplit() As String = cCoppia.Split("=")
                                cParametro = cSplit(0)
                                cValore = cSplit(1)

                                ' Keys must match exactly, including case; unknown keys are
                                ' ignored.
                                Select Case cParametro
                                    Case "COM"
                                        ' The driver is created when COM is read. Settings parsed
                                        ' before COM only update the locals, which are copied to a
                                        ' driver only in the fallback below, when no COM key
                                        ' created one.
                                        If oStandardPrinter.Modello = "CUSTOM KUBE F" Then

                                            Printer = New clsCustomKubeFiscale(oConnection, oStandardPrinter.IdPrint)
                                            AddMessage("Modello stampante Custom...")

                                        ElseIf oStandardPrinter.Modello = "CUSTOM KUBE F WIN7GREATER" Then

                                            Printer = New clsCustomKubeFWin7greater(oConnection, oStandardPrinter.IdPrint)
                                            AddMessage("Modello stampante Custom...")

                                        ElseIf oStandardPrinter.Modello = "CUSTOM KUBE F ROMANIA" Then

                                            Printer = New clsCustomKubeF_Romania(oConnection, oStandardPrinter.IdPrint)
                                            AddMessage("Modello stampante Custom...")

                                        ElseIf oStandardPrinter.Modello = "EPSON T90 F" Then

                                            Printer = New clsEpsonTM90F(oConnection, oStandardPrinter.IdPrint)
                                            AddMessage("Modello stampante Epson...")

                                        ElseIf oStandardPrinter.Modello = "EPSON T90 F V.1" Then

                                            Printer = New clsEpsonTM90Fv1(oConnection, oStandardPrinter.IdPrint)
                                            AddMessage("Modello stampante Epson V.1...")

                                        ElseIf oStandardPrinter.Modello = "EPSON FP TCP" Then

                                            Printer = New clsEpsonTCP(oConnection, oStandardPrinter.IdPrint)
                                            AddMessage("Modello stampante Epson Fiscale Rete...")

                                        End If

                                        ' If the model matched no branch, parsing stops and the
                                        ' fallback below tries the model name again.
                                        If Printer Is Nothing Then Exit For

                                        ' "COM3", "com3" and "3" all give port 3; any value that
                                        ' is not numeric after removing "COM" gives port 1.
                                        If IsNumeric(cValore.ToUpper.Replace("COM", "")) Then
                                            Printer.ComPort = CInt(cValore.ToUpper.Replace("COM", ""))
                                        Else
                                            Printer.ComPort = 1
                                        End If

                                    Case "BAUDRATE"
                                        ' A BAUDRATE value that is not numeric makes CInt throw,
                                        ' and the exception leaves this function.
                                        nBaudRate = CInt(cValore)
                                        If Not Printer Is Nothing Then Printer.BaudRate = nBaudRate

                                    Case "PARITY"
                                        ' Accepts either the enum name or its digit: "Even" and
                                        ' "2" both give even parity, and anything else gives none.
                                        Select Case cValore
                                            Case "None", "0"
                                                eParity = IO.Ports.Parity.None
                                            Case "Odd", "1"
                                                eParity = IO.Ports.Parity.Odd
                                            Case "Even", "2"
                                                eParity = IO.Ports.Parity.Even
                                            Case "Mark", "3"
                                                eParity = IO.Ports.Parity.Mark
                                            Case "Space", "4"
                                                eParity = IO.Ports.Parity.Space
                                            Case Else
                                                eParity = IO.Ports.Parity.None
                                        End Select
                                        If Not Printer Is Nothing Then Printer.Parity = eParity
                                    Case "DATABITS"
                                        ' A DATABITS value that is not numeric falls back to 8.
                                        If IsNumeric(cValore) Then
                                            nDataBit = CInt(cValore)
                                        Else
                                            nDataBit = 8
                                        End If
                                        If Not Printer Is Nothing Then Printer.DataBits = nDataBit
                                    Case "STOPBITS"
                                        ' Accepts the name or the digit 0 to 3, and any other
                                        ' value gives one stop bit.
                                        Select Case cValore
                                            Case "None", "0"
                                                eStopBit = IO.Ports.StopBits.None
                                            Case "One", "1"
                                                eStopBit = IO.Ports.StopBits.One
                                            Case "Two", "2"
                                                eStopBit = IO.Ports.StopBits.Two
                                            Case "OnePointFive", "3"
                                                eStopBit = IO.Ports.StopBits.OnePointFive
                                            Case Else
                                                eStopBit = IO.Ports.StopBits.One
                                        End Select
                                        If Not Printer Is Nothing Then Printer.StopBit = eStopBit
                                End Select

                            End If

                        Next
                    End If

                    ' No COM key created a driver, so it is created from the model name alone and
                    ' the parsed or default settings are applied to it.
                    If Printer Is Nothing Then

                        If oStandardPrinter.Modello = "CUSTOM KUBE F" Then

                            Printer = New clsCustomKubeFiscale(oConnection, oStandardPrinter.IdPrint)

                        ElseIf oStandardPrinter.Modello = "CUSTOM KUBE F WIN7GREATER" Then

                            Printer = New clsCustomKubeFWin7greater(oConnection, oStandardPrinter.IdPrint)


                        ElseIf oStandardPrinter.Modello = "CUSTOM KUBE F ROMANIA" Then

                            Printer = New clsCustomKubeF_Romania(oConnection, oStandardPrinter.IdPrint)


                        ElseIf oStandardPrinter.Modello = "EPSON T90 F" Then

                            Printer = New clsEpsonTM90F(oConnection, oStandardPrinter.IdPrint)

                        ElseIf oStandardPrinter.Modello = "EPSON T90 F V.1" Then

                            Printer = New clsEpsonTM90Fv1(oConnection, oStandardPrinter.IdPrint)

                        ElseIf oStandardPrinter.Modello = "NCR" Then

                            Printer = New clsNcrPrinter(oConnection, oStandardPrinter.IdPrint)

                        ElseIf oStandardPrinter.Modello = "DEMO FISCALE" Then

                            Printer = New clsPrinterFiscaleVideo(oConnection, oStandardPrinter.IdPrint)

                        ElseIf oStandardPrinter.Modello = "EPSON FP TCP" Then

                            Printer = New clsEpsonTCP(oConnection, oStandardPrinter.IdPrint)

                        ElseIf oStandardPrinter.Modello = "DUMMY FISACLE" Then

                            Printer = New clsDummyPrinterFiscale(oConnection, oStandardPrinter.IdPrint)

                        End If

                        ' These may be the defaults or values parsed from Parametri that had no
                        ' driver to go to.
                        Printer.BaudRate = nBaudRate
                        Printer.Parity = eParity
                        Printer.DataBits = nDataBit
                        Printer.StopBit = eStopBit


                    End If

            End Select


        End If

        ' True exactly when some driver was assigned above.
        Return (Not Printer Is Nothing)

    End Function

    ''' <summary>
    ''' Refreshes the clock in the title as HH.MM.SS, so 9:05:07 is shown as "09.05.07".
    ''' </summary>
    Private Sub TimerTime_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerTime.Tick
        Dim dNow As DateTime = DateTime.Now

        lblTitle.Text = "Chiusura fiscale automatica " & dNow.Hour.ToString("00") & "." & dNow.Minute.ToString("00") & "." & dNow.Second.ToString("00")

    End Sub


    End Class
