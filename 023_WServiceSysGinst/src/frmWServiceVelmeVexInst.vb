' Runs one installer action chosen by the first command-line argument and then closes. -I and -U
' pass the service executable to InstallUtil to install or uninstall it, and -U also removes the
' console shortcuts. -S creates those shortcuts, checks and completes the cinema database setup,
' and then starts or resumes the Windows service. The form only shows progress: each step reports
' through DisplayMessage, which repaints the label and pauses. For -S, CheckImpostazioni does its
' reads and inserts inside one transaction and shows a summary dialog; only an OK result there
' lets ExecuteCommand go on to start the service.
Imports Priradex.Data.oracle
Imports Priradex.Data
Imports System.ServiceProcess
Public Class frmWServiceVelmeVexInst

    ''' <summary>
    ''' Work starts in Shown rather than Load so the form and its label are already on screen before
    ''' the first message. The whole command runs synchronously on the UI thread, and then the form
    ''' closes and releases itself.
    ''' </summary>
    Private Sub frmWServiceVelmeVexInst_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        'Esegue i parametri passati
        ExecuteCommand()
        Me.Close()
        Me.Dispose()
    End Sub


    ''' <summary>
    ''' Each call blocks the UI thread for one second. DoEvents lets the label repaint before the
    ''' pause, because no message loop runs while ExecuteCommand is executing. A -S run, with its
    ''' many messages, therefore takes many seconds.
    ''' </summary>
    Private Sub DisplayMessage(ByVal Text As String)
        'Presenta un messaggio a video
        Me.Label1.Text = Text
        My.Application.DoEvents()
        System.Threading.Thread.Sleep(1000)
    End Sub

    ''' <summary>
    ''' Only the argument at position 1 is acted on, because element 0 of GetCommandLineArgs is the
    ''' program's own path and anything after position 1 is ignored. Matching is exact and
    ''' case-sensitive, so "-s" or an unknown switch does nothing and the form just closes. Example:
    ''' "setup.exe -U extra" uninstalls and ignores "extra".
    ''' </summary>
    Private Sub ExecuteCommand()
        'Esegue i parametri passati come argomenti
        Dim aArgs As String() = System.Environment.GetCommandLineArgs
        If aArgs.Length > 0 Then
            Dim nArg As Integer = 0
            Dim B As Integer = 0
            Dim File As String = ""
            Dim Parametr As String = ""
            For Each ParamToExec As String In aArgs
                ' nArg is incremented for every element, including the skipped path at position 0,
                ' so it always holds the position of the current argument.
                If nArg <> 0 Then
                    Select Case nArg
                        Case 1
                            'Primo argomento è un comando da eseguire
                            Select Case ParamToExec
                                Case "-I"
                                    'Installazione WService
                                    DisplayMessage("Termine processo di installazione...")
                                    ' The InstallUtil path and the service folder both come from
                                    ' application settings, while the executable name is fixed and
                                    ' must match the file in that folder.
                                    File = My.Settings.InstallUtil
                                    Parametr = "/i " & My.Settings.CartellaServizio & "\WServiceVelmeVex.exe"
                                    Dim ProcessInfo As New System.Diagnostics.ProcessStartInfo(File, Parametr)
                                    ProcessInfo.WindowStyle = ProcessWindowStyle.Normal
                                    ProcessInfo.UseShellExecute = False
                                    ' Process.Start returns without waiting for InstallUtil, so
                                    ' the two-second sleep only delays the form's close. The
                                    ' installer keeps running in its own process and its outcome
                                    ' is not checked.
                                    System.Diagnostics.Process.Start(ProcessInfo)
                                    System.Threading.Thread.Sleep(2000)
                                Case "-S"
                                    'Start WService
                                    'Creazione collegamenti
                                    Try

                                        ' Shortcut errors are caught and ignored, so a failed
                                        ' shortcut never prevents the settings check and service
                                        ' start below.
                                        DisplayMessage("Creazione Collegamenti...")
                                        Dim desktopCreate As Boolean = CreaLink(Environment.GetFolderPath(Environment.SpecialFolder.Desktop))
                                        Dim AutostartCreate As Boolean = CreaLink(Environment.GetFolderPath(Environment.SpecialFolder.Startup))
                                    Catch ex As Exception
                                        'Non fa niente
                                    End Try
                                    Try
                                        ' The service is touched only when the check returns True,
                                        ' which means the user closed the summary with OK. Any
                                        ' other outcome skips the start without a further message.
                                        If CheckImpostazioni() Then
                                            'Le impostazioni sono corrette
                                            DisplayMessage("Avvio del servizio...")
                                            Dim srvProcessMonitor As ServiceController
                                            srvProcessMonitor = New ServiceController("WServiceVelmeVex")
                                            ' Only Paused and Stopped lead to an action (Continue
                                            ' and Start); pending and running states are left
                                            ' alone. Neither call waits for the service to reach
                                            ' its new state.
                                            Select Case srvProcessMonitor.Status
                                                Case ServiceProcess.ServiceControllerStatus.ContinuePending
                                                    'Continua
                                                Case ServiceProcess.ServiceControllerStatus.Paused
                                                    srvProcessMonitor.Continue()
                                                Case ServiceProcess.ServiceControllerStatus.PausePending
                                                    'Continua
                                                Case ServiceProcess.ServiceControllerStatus.Running
                                                    'Continua
                                                Case ServiceProcess.ServiceControllerStatus.StartPending
                                                    'Continua
                                                Case ServiceProcess.ServiceControllerStatus.Stopped
                                                    srvProcessMonitor.Start()
                                                Case ServiceProcess.ServiceControllerStatus.StopPending
                                                    'Continua
                                            End Select
                                            srvProcessMonitor.Dispose()
                                            ' A new controller is created because a
                                            ' ServiceController caches the status it first read. A
                                            ' fresh instance reports the state after the Start or
                                            ' Continue request, which right after Start may still
                                            ' be StartPending.
                                            srvProcessMonitor = New ServiceController("WServiceVelmeVex")
                                            Select Case srvProcessMonitor.Status
                                                Case ServiceProcess.ServiceControllerStatus.ContinuePending
                                                    DisplayMessage("Servizio in attesa di ripartire...")
                                                Case ServiceProcess.ServiceControllerStatus.Paused
                                                    DisplayMessage("Servizio in pausa...")
                                                Case ServiceProcess.ServiceControllerStatus.PausePending
                                                    DisplayMessage("Servizio in attesa entrare in pausa...")
                                                Case ServiceProcess.ServiceControllerStatus.Running
                                                    DisplayMessage("Servizio Avviato...")
                                                Case ServiceProcess.ServiceControllerStatus.StartPending
                                                    DisplayMessage("Servizio in attesa di avvio...")
                                                Case ServiceProcess.ServiceControllerStatus.Stopped
                                                    DisplayMessage("Servizio fermo...")
                                                Case ServiceProcess.ServiceControllerStatus.StopPending
                                                    DisplayMessage("Servizio in arresto...")
                                            End Select
                                            srvProcessMonitor.Dispose()
                                        End If
                                    Catch ex As Exception
                                        ' Catches errors from both the settings check and the
                                        ' service calls, such as no service installed under the
                                        ' name WServiceVelmeVex.
                                        MsgBox("Errore durante l'avvio del servizio." & vbNewLine & ex.ToString)
                                    End Try

                                Case "-U"
                                    'Disinstallazione WService
                                    DisplayMessage("Termine processo di disinstallazione...")
                                    File = My.Settings.InstallUtil
                                    ' Same InstallUtil call as for -I but with /u. Shortcut
                                    ' removal follows at once, without waiting for the
                                    ' uninstaller.
                                    Parametr = "/u " & My.Settings.CartellaServizio & "\WServiceVelmeVex.exe"
                                    Dim ProcessInfo As New System.Diagnostics.ProcessStartInfo(File, Parametr)
                                    ProcessInfo.WindowStyle = ProcessWindowStyle.Normal
                                    ProcessInfo.UseShellExecute = False
                                    System.Diagnostics.Process.Start(ProcessInfo)
                                    'Cancellazione collegamenti
                                    DisplayMessage("Eliminazione collegamenti...")
                                    ' Removes the console shortcut from the desktop and startup
                                    ' folders, the same two places that -S creates it.
                                    DeleteLink(Environment.GetFolderPath(Environment.SpecialFolder.Desktop))
                                    DeleteLink(Environment.GetFolderPath(Environment.SpecialFolder.Startup))
                                    ' The longer pause keeps the form open while the uninstaller
                                    ' runs in its own process; its result is not checked.
                                    System.Threading.Thread.Sleep(5000)
                                Case Else
                            End Select
                    End Select
                End If
                nArg += 1
            Next
        End If
    End Sub

    ''' <summary>
    ''' Builds a shortcut named WServiceVelmeVexConsole in cCreationPath. It points to the console
    ''' executable in the service folder, uses that folder as working directory, takes movie.ico at
    ''' index 0 as its icon and has no arguments. Returns False when creation fails.
    ''' </summary>
    Private Function CreaLink(ByVal cCreationPath As String) As Boolean
        Dim cDestPath As String = My.Settings.CartellaServizio
        Dim cFilePath As String = cDestPath & "\WServiceVelmeVexConsole.exe"
        Return CreateShortCut("WServiceVelmeVexConsole", cCreationPath, cFilePath, cDestPath, "", cDestPath & "\movie.ico", 0)
    End Function

    ''' <summary>
    ''' Deletes the .lnk that CreaLink writes, so this file name must stay equal to the shortcut
    ''' name passed in CreaLink. A missing file or a delete error is ignored, so the result is True
    ''' in every case.
    ''' </summary>
    Private Function DeleteLink(ByVal cCreationPath As String) As Boolean
        Try
            'Cancello l'iconcia se esiste
            If System.IO.File.Exists(cCreationPath & "\WServiceVelmeVexConsole.lnk") = True Then
                System.IO.File.Delete(cCreationPath & "\WServiceVelmeVexConsole.lnk")
            End If

        Catch ex As Exception

        End Try
        Return True
    End Function

    ''' <summary>
    ''' Writes a .lnk file through the Windows Script Host COM object. CreateShortcut only builds
    ''' the object for the given path, and nothing reaches the disk until Save. Any exception along
    ''' the way gives False.
    ''' </summary>
    Private Function CreateShortCut(ByVal shortcutName As String, ByVal creationDir As String, ByVal targetFullpath As String, ByVal workingDir As String, ByVal Arguments As String, ByVal iconFile As String, ByVal iconNumber As Integer) As Boolean

        'Crea Icona nella cartella indicata
        Try

            ' Creates the target folder when it is missing, so an absent startup folder does not
            ' make the shortcut fail.
            If Not System.IO.Directory.Exists(creationDir) Then
                System.IO.Directory.CreateDirectory(creationDir)
            End If
            Dim myShortcut As IWshRuntimeLibrary.IWshShortcut
            myShortcut = New IWshRuntimeLibrary.WshShellClass().CreateShortcut(creationDir & "\" & shortcutName & ".lnk")

            myShortcut.TargetPath = targetFullpath
            ' Window style 1 is the Windows Script Host value for a normal window.
            myShortcut.WindowStyle = 1
            myShortcut.Description = shortcutName
            myShortcut.WorkingDirectory = workingDir
            ' IconLocation takes "path, index"; for example, iconFile "X\movie.ico" with
            ' iconNumber 0 gives "X\movie.ico, 0".
            myShortcut.IconLocation = iconFile & ", " & iconNumber
            myShortcut.Arguments = Arguments
            myShortcut.Save()
            Return True
        Catch ex As Exception
            'Errore in creazione, va bene lo stesso
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns True only when the summary dialog is closed with OK; every error path and any other
    ''' dialog result leave it False. Along the way it links cassa 2 to the lowest client id and
    ''' creates an operator for this machine when those rows are missing.
    ''' </summary>
    Private Function CheckImpostazioni() As Boolean
        'Reimposta le variabili necessarie
        Dim Rit As Boolean = False
        DisplayMessage("Verifica impostazioni...")
        ' Errors from creating or opening the connection end in the outer catch: a message is
        ' shown and False is returned.
        Try
            'deve effettuare la connessione con il cinema
            DisplayMessage("Connessione cinema...")
            Dim oConnCine As New Priradex.Data.oracle.CConnectionOracle
            oConnCine.ConnectionString = "user=cinema;password=PASSWORD_PLACEHOLDER;data source=cinema;"
            oConnCine.Open()
            ' If Open returns without an exception but the state is not Open, the user gets a
            ' message and the method returns False without running any query.
            If oConnCine.State = ConnectionState.Open Then
                oConnCine.BeginTransaction()
                Try
                    Dim cSQL As String = ""
                    Dim oRS As IRecordSet = Nothing
                    Dim IdCassaTmp As Long = 0
                    Dim IdClientTmp As Long = 0
                    Dim IdBAGTmp As Long = 0
                    ' Upper-cased, trimmed machine name with single quotes doubled so it can sit
                    ' inside the SQL string literals below; for example, a name o'srv becomes
                    ' O''SRV.
                    Dim cNomeServer As String = System.Environment.MachineName.ToUpper.Trim.Replace("'", "''")

                    ' The summary form collects label and value rows as each check runs and is
                    ' shown only at the end.
                    Dim riepilogo As New frmRiepilogo
                    riepilogo.AddRigaRiepilogo("", "Avviare la console per monitorare il servizio dal collegamento in Esecuzione Automatica.")

                    riepilogo.AddRigaRiepilogo("Nome Server", cNomeServer)

                    'verifica impostazioni client
                    DisplayMessage("Verifica impostazioni " & cNomeServer & " ...")
                    'verifica presenza idclient 
                    cSQL = "select nvl(min(idclient),0) as idclient from smart_client"
                    ' nvl(min(...),0) makes the query return one row even on an empty table, with
                    ' 0 meaning no client. Only a positive value is kept, so IdClientTmp stays 0
                    ' when there are no clients.
                    oRS = oConnCine.ExecuteQuery(cSQL)
                    If Not oRS.EOF Then
                        If Not oRS.Fields("idclient").IsNull Then
                            If oRS.Fields("idclient").Value > 0 Then
                                IdClientTmp = oRS.Fields("idclient").Value
                            Else
                                'non esitono client non trovo la calssa
                            End If
                        End If
                    End If
                    oRS.Close()
                    riepilogo.AddRigaRiepilogo("IdClient", IdClientTmp.ToString)
                    DisplayMessage("IdClient: " & IdClientTmp.ToString)
                    'ricerca cassa1
                    cSQL = "select IDCASSA from CASSE where IDCASSA = 2"
                    ' IdCassaTmp becomes 2 only if a cassa with id 2 exists; otherwise it stays 0
                    ' and the association step is skipped.
                    oRS = oConnCine.ExecuteQuery(cSQL)
                    If Not oRS.EOF Then
                        If Not oRS.Fields("idcassa").IsNull Then
                            If oRS.Fields("idcassa").Value > 0 Then
                                IdCassaTmp = oRS.Fields("idcassa").Value
                            Else
                                'cassa 1 non trovata
                            End If
                        End If
                    End If
                    oRS.Close()
                    riepilogo.AddRigaRiepilogo("IdCassa", IdCassaTmp.ToString)
                    DisplayMessage("IdCassa: " & IdCassaTmp.ToString)
                    If IdClientTmp > 0 And IdCassaTmp > 0 Then
                        'verifica presenza associazione client->cassa1
                        DisplayMessage("Ricerca associazione casse e client...")
                        cSQL = "select"
                        cSQL &= " cs.idcassa,"
                        cSQL &= " sc.client_id as login,"
                        cSQL &= " sc.pwd as password"
                        cSQL &= " from"
                        cSQL &= " casse cs, smart_client_casse scc, smart_client sc"
                        cSQL &= " where"
                        cSQL &= " cs.idcassa = 2"
                        cSQL &= " and"
                        cSQL &= " cs.idcassa = scc.idcassa"
                        cSQL &= " and"
                        cSQL &= " scc.idclient = sc.idclient"
                        ' The join finds any client already linked to cassa 2. Only when none is
                        ' linked is a row added pairing cassa 2 with the lowest client id; for
                        ' example, clients 5 and 9 with no link give a new row (2, 5).
                        oRS = oConnCine.ExecuteQuery(cSQL)
                        If oRS.EOF Then
                            DisplayMessage("Inserimento associazione casse e client...")
                            cSQL = "insert into SMART_CLIENT_CASSE (IDCASSA, IDCLIENT) values (" & IdCassaTmp.ToString & "," & IdClientTmp.ToString & ")"
                            oConnCine.ExecuteNonQuery(cSQL, False)
                            riepilogo.AddRigaRiepilogo("Associazione Client/Casse", "INSERITO")
                        Else
                            riepilogo.AddRigaRiepilogo("Associazione Client/Casse", "PRESENTE")
                        End If
                        oRS.Close()
                    End If

                    'verifica e eventuale inserimento operatore specifico con login il nome del server dove gira il proxy
                    DisplayMessage("Ricerca operatore...")
                    ' The operator is identified by login equal to the machine name. The insert
                    ' uses that name as login, first and last name, with '.' for phone and email;
                    ' its password is random, as the service looks the operator up by login alone.
                    cSQL = "select idoperatore FROM OPERATORI where login = '" & cNomeServer & "'"
                    ' The match uses the upper-cased, trimmed name, so an existing operator is
                    ' found only if its login was stored in that same form.
                    oRS = oConnCine.ExecuteQuery(cSQL)
                    If oRS.EOF Then
                        DisplayMessage("Inserimento operatore...")
                        cSQL = "insert into OPERATORI"
                        cSQL &= " ("
                        cSQL &= " LOGIN,"
                        cSQL &= " PASSWORD,"
                        cSQL &= " INIZIO,"
                        cSQL &= " FINE,"
                        cSQL &= " NOME,"
                        cSQL &= " COGNOME,"
                        cSQL &= " TELEFONO,"
                        cSQL &= " EMAIL,"
                        cSQL &= " TOTORE"
                        cSQL &= " )"
                        cSQL &= " values "
                        cSQL &= " ("
                        cSQL &= " '" & cNomeServer & "',"
                        ' The "N" format gives 32 hex digits with no hyphens.
                        cSQL &= " '" & Guid.NewGuid.ToString("N") & "',"
                        cSQL &= " null,"
                        cSQL &= " null,"
                        cSQL &= " '" & cNomeServer & "',"
                        cSQL &= " '" & cNomeServer & "',"
                        cSQL &= " '.',"
                        cSQL &= " '.',"
                        cSQL &= " null"
                        cSQL &= " )"
                        oConnCine.ExecuteNonQuery(cSQL, False)
                        riepilogo.AddRigaRiepilogo("Operatore con nome macchina", "INSERITO")
                    Else
                        riepilogo.AddRigaRiepilogo("Operatore con nome macchina", "PRESENTE")
                        DisplayMessage("Operatore trovato.")
                    End If
                    oRS.Close()

                    'verifica e eventuale inserimento socket collegata al cinema
                    cSQL = "select * from smart_socket"
                    ' Only the first smart_socket row is reported. A null ip or port, or an empty
                    ' table, is shown as NON PRESENTE.
                    oRS = oConnCine.ExecuteQuery(cSQL)
                    If Not oRS.EOF Then
                        If Not oRS.Fields("ip").IsNull Then
                            riepilogo.AddRigaRiepilogo("Socket di connessione, IP", oRS.Fields("ip").Value.ToString)
                        Else
                            riepilogo.AddRigaRiepilogo("Socket di connessione, IP", "NON PRESENTE")
                        End If
                        If Not oRS.Fields("port").IsNull Then
                            riepilogo.AddRigaRiepilogo("Socket di connessione, Porta", oRS.Fields("port").Value.ToString)
                        Else
                            riepilogo.AddRigaRiepilogo("Socket di connessione, Porta", "NON PRESENTE")
                        End If
                    Else
                        riepilogo.AddRigaRiepilogo("Socket di connessione, IP", "NON PRESENTE")
                        riepilogo.AddRigaRiepilogo("Socket di connessione, Porta", "NON PRESENTE")
                    End If
                    oRS.Close()
                    ' Reading Status throws when no service with this name is installed. The
                    ' exception is swallowed, and the summary then has no service-state row.
                    Try
                        'Verifica se il servizio è attivo 
                        Dim srvProcessMonitor As ServiceController
                        srvProcessMonitor = New ServiceController("WServiceVelmeVex")
                        Select Case srvProcessMonitor.Status
                            Case ServiceProcess.ServiceControllerStatus.ContinuePending
                                riepilogo.AddRigaRiepilogo("Stato servizio", "RICHIESTA DI RIAVVIO IN CORSO...")
                            Case ServiceProcess.ServiceControllerStatus.Paused
                                riepilogo.AddRigaRiepilogo("Stato servizio", "IN PAUSA")
                            Case ServiceProcess.ServiceControllerStatus.PausePending
                                riepilogo.AddRigaRiepilogo("Stato servizio", "RICHIESTA DI PAUSA IN CORSO...")
                            Case ServiceProcess.ServiceControllerStatus.Running
                                riepilogo.AddRigaRiepilogo("Stato servizio", "AVVIATO")
                            Case ServiceProcess.ServiceControllerStatus.StartPending
                                riepilogo.AddRigaRiepilogo("Stato servizio", "RICHIESTA DI AVVIO IN CORSO...")
                            Case ServiceProcess.ServiceControllerStatus.Stopped
                                riepilogo.AddRigaRiepilogo("Stato servizio", "FERMO")
                            Case ServiceProcess.ServiceControllerStatus.StopPending
                                riepilogo.AddRigaRiepilogo("Stato servizio", "RICHIESTA DI STOP IN CORSO...")
                        End Select
                        srvProcessMonitor.Dispose()
                    Catch ex As Exception
                        'vuol dire che il servizio non è attivo
                    End Try
                    DisplayMessage("Termine Verifica impostazioni...")
                    ' The transaction is ended before the dialog opens, so the user's answer in
                    ' the summary only decides the return value.
                    oConnCine.EndTransaction()

                    'Mostro il riepilogo
                    riepilogo.TopMost = True
                    riepilogo.TopLevel = True
                    ' Rit is True only for DialogResult.OK. Closing the dialog any other way
                    ' returns False, and -S then leaves the service as it is.
                    Rit = riepilogo.ShowDialog = Windows.Forms.DialogResult.OK
                    riepilogo.Close()
                    riepilogo.Dispose()
                Catch ex As Exception
                    ' Any failing query or insert rolls back the transaction, shows the error and
                    ' leaves Rit False. The connection is still closed below, because this catch
                    ' does not rethrow.
                    oConnCine.RollBack()
                    MsgBox("Errore durante il controllo delle impostazioni:" & vbNewLine & ex.ToString)
                End Try
                DisplayMessage("Chiusura connessione Cinema...")
                oConnCine.Close()
            Else
                MsgBox("Errore durante la connessione al cinema. Terminare manualmente la configurazione.")
            End If
        Catch ex As Exception
            MsgBox("Errore durante la connessione al cinema:" & vbNewLine & ex.ToString)
        End Try
        Return Rit
    End Function

End Class
