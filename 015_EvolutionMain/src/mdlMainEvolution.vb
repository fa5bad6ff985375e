' Drives application startup. It reads an optional LANG= argument, asks for a TNS name and opens
' the Oracle connection. It then runs checks in a fixed order: regional settings, update check,
' culture and language-learning flags, database tables, activation, workstation login, extension
' libraries and optional operator login, before showing the main form modally. The Boolean
' bOpenedDB carries success through these stages; each stage runs only while it is True and may
' set it False, so later stages are skipped. The splash form receives progress text and marquee
' updates, and several failures end the process at once with End.
Imports Priradex.Data
Imports Priradex.Data.oracle

Imports System.Windows
Imports System.Windows.Forms

Imports ClassiInterfaccia
Imports ClassiArticolo

Imports ClassiArticolo.ClassiArticoli
Imports ClassiArticolo.ClassiArticoli.FunzioniArticoli
Imports ClassiAnagrafica

Imports ClasseOperatore
Imports MelnoTia
Imports EvRegia
Imports ClassiInterfaccia.ClientPC

Imports EvRegia.RegiaEvBoxCassaCinema.EvolutionRegia

Public Module mdlMainEvolution

    Public Sub StartEvolutiuon(ByVal oFrmStart As frmStartEvolution)
        ' Starts from the culture currently held by clsCulturMessages; a command-line argument or
        ' the database may replace it below.
        Dim sCulturCode As String = clsCulturMessages.CulturName
        Dim bCulturCodeNew As Boolean = False

        If Not My.Application.CommandLineArgs Is Nothing AndAlso My.Application.CommandLineArgs.Count > 0 Then

            For Each sArgomento As String In My.Application.CommandLineArgs
                ' The prefix is matched case-insensitively, but the text after the five characters
                ' of LANG= is kept as typed, so lang=en-GB gives en-GB. With several LANG=
                ' arguments the last one wins, and bCulturCodeNew makes the database CODICE_LINGUA
                ' lookup be skipped.
                If sArgomento.ToUpper.StartsWith("LANG=") Then
                    sCulturCode = sArgomento.Substring(5)
                    bCulturCodeNew = True
                End If
            Next

        End If

        oFrmStart.SetMessage("Connessione...")

        Dim oConnectionOracle As New Priradex.Data.oracle.CConnectionOracle
        Try
            Dim sTnsName As String
            Dim oRes As DialogResult = DialogResult.Abort

            Dim bOpenedDB As Boolean = False
            Dim bUpdateEnabled As Boolean

            ' Returns the chosen TNS name and reports through oRes how the dialog was closed; an
            ' empty name leads to the default data source evolution below.
            sTnsName = frmConnect.OpenConnectionForm(False, oRes)

            ' Updates are allowed for the default data source, or when the chosen name equals the
            ' name flagged for updates: choosing TEST while TnsNameAggiornamento is PROD disables
            ' them, choosing PROD enables them. This is decided before an empty name is replaced
            ' with evolution.
            bUpdateEnabled = (sTnsName = "") OrElse (frmConnect.TnsNameAggiornamento <> "" AndAlso frmConnect.TnsNameAggiornamento = sTnsName)

            If sTnsName <> "" Then
                oConnectionOracle.ConnectionString = "user=evolution;password=YOUR_DB_PASSWORD;data source=" & sTnsName & ";"
            Else
                oConnectionOracle.ConnectionString = "user=evolution;password=YOUR_DB_PASSWORD;data source=evolution;"
                sTnsName = "evolution"
            End If

            ' Receives the TNS name, not the full connection string; an empty choice has already
            ' become evolution here.
            ClassiArticoli.clsListinoArticolo.ConnectionString = sTnsName

            'Patch for error cache file do you confuse with other prefix
            ClassiArticoli.clsCacheImageFileSettings.Prefix = sTnsName

            oFrmStart.UpdateMarque()

            ' The price list and cache prefix are set before this check, but any dialog result
            ' other than OK ends the process before the connection is opened.
            If oRes <> DialogResult.OK Then
                End
            End If


            Try
                ' A failed open leaves bOpenedDB False. Only the 32/64-bit client mismatch gets
                ' its own message; other exceptions are swallowed, so the generic connection
                ' message further down is what the user sees.
                bOpenedDB = oConnectionOracle.Open
            Catch ex As Exception
                If EvBox.clsIsOS64bit.ISErrorIConnection3264bit(ex) Then
                    BoxMsgBox.Message("Versione client oracle a 64bit.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                End If
            End Try

            oFrmStart.UpdateMarque()
            oFrmStart.SetMessage("Regional Settings...")

            If bOpenedDB Then
                'Da eseguire prima della verifica della connessione e prima degli aggiornamenti
                'Carica le impostazioni regionali per settaggi come la virgola al posto del punto decimale.
                Dim oClsRegionalSettings As New clsRegionalSettings(oConnectionOracle)
            End If

            If bOpenedDB Then

                oFrmStart.SetMessage("Verifica Aggiornamenti...")
                If bUpdateEnabled Then

                    Try
                        ' When running under an attached debugger, the update check is turned off.
                        If Debugger.IsAttached Then
                            bUpdateEnabled = False 'Sviluppo non-aggiorno
                        End If
                    Catch ex As Exception

                    End Try

                    If bUpdateEnabled Then


                        Dim oClsUpdatePackeg As Object = New CyreRix.clsUpdatePackeg(oConnectionOracle, "", "")
                        Dim oResultUpdate As CyreRix.clsResultCheckUpdate

                        ' Abort ends the program after a message; OK with a process to run also
                        ' ends it, leaving that process to continue; any other result lets startup
                        ' go on.
                        oResultUpdate = oClsUpdatePackeg.CheckUpdates()

                        If oResultUpdate.Result = DialogResult.Abort Then
                            BoxMsgBox.Message("Aggiornamento terminato con errori, impossibile procedere.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                            End
                        ElseIf oResultUpdate.Result = DialogResult.OK AndAlso Not oResultUpdate.ProcessToRun Is Nothing Then
                            End
                        End If

                    End If

                End If

            End If


            oFrmStart.UpdateMarque()
            If bOpenedDB Then

                oFrmStart.SetMessage("Proprietà Generali...")
                clsArticolo.CheckClearCacheImages(oConnectionOracle)

                ' The stored language is read only when no LANG= argument was given, so the
                ' command line takes precedence. If no row matches, the culture from
                ' clsCulturMessages is kept.
                If Not bCulturCodeNew Then
                    Try
                        Dim SQL As Object
                        Dim RSProprieta As IRecordSet

                        SQL = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'CODICE_LINGUA' AND VALORE IS NOT NULL"
                        RSProprieta = oConnectionOracle.ExecuteQuery(SQL)

                        If Not RSProprieta.EOF Then
                            sCulturCode = RSProprieta.Fields("VALORE").Value.ToString
                        End If

                        RSProprieta.Close()

                        clsCulturMessages.SetCulturCode(sCulturCode, oConnectionOracle)

                    Catch ex As Exception
                        ' If the "it-IT" fallback also throws, the outer handler catches it,
                        ' shows the error and startup ends.
                        sCulturCode = "it-IT"
                        clsCulturMessages.SetCulturCode(sCulturCode, oConnectionOracle)
                    End Try
                Else

                    ' A command-line culture that cannot be applied falls back to it-IT, the same
                    ' as the branch above.
                    Try
                        clsCulturMessages.SetCulturCode(sCulturCode, oConnectionOracle)
                    Catch ex As Exception
                        sCulturCode = "it-IT"
                        clsCulturMessages.SetCulturCode(sCulturCode, oConnectionOracle)

                    End Try

                End If

                ' Both flags are cleared first and set only when the matching property row holds
                ' ABILITATO. A query error is ignored and leaves whatever was set before the
                ' failure.
                Try
                    clsCulturMessages.Learning = False
                    clsCulturMessages.ShowLearningDebugger = False
                    Dim SQL As Object
                    Dim RSProprieta As IRecordSet

                    SQL = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'APPRENDIMENTO_LINGUA' AND VALORE = 'ABILITATO'"
                    RSProprieta = oConnectionOracle.ExecuteQuery(SQL)

                    If Not RSProprieta.EOF Then
                        clsCulturMessages.Learning = True
                    End If

                    RSProprieta.Close()

                    SQL = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'DEBUGGER_LINGUA' AND VALORE = 'ABILITATO'"
                    RSProprieta = oConnectionOracle.ExecuteQuery(SQL)

                    If Not RSProprieta.EOF Then
                        clsCulturMessages.ShowLearningDebugger = True
                    End If

                    RSProprieta.Close()

                Catch ex As Exception

                End Try

            End If


            ' Every earlier database step was guarded by bOpenedDB, so a failed connection reaches
            ' here with no other work done and ends the program.
            If Not bOpenedDB Then
                BoxMsgBox.Message("Impossibile stabilire la connessione al database.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                End
            Else
                oFrmStart.SetMessage("Verifica database...")

                ' Both branches initialise operator multi-language data; the operator schema check
                ' runs only when the table check returns True. The culture is applied again
                ' afterwards with the value settled above.
                If Evolution_CheckDatabaseTables(oConnectionOracle) Then
                    oFrmStart.SetMessage("Impostazioni della lingua...")
                    clsMultiLanguageOperatori.InitMultilanguage(oConnectionOracle)
                    clsOperatore.CheckDatabase(oConnectionOracle, True)
                Else
                    oFrmStart.SetMessage("Impostazioni della lingua...")
                    clsMultiLanguageOperatori.InitMultilanguage(oConnectionOracle)
                End If

                clsCulturMessages.SetCulturCode(sCulturCode, oConnectionOracle)
            End If

            oFrmStart.UpdateMarque()

            If bOpenedDB Then
                ' From here bOpenedDB means startup may continue rather than connection open. A
                ' failed activation check shows its description, closes the connection, disposes
                ' the splash form and ends the process.
                bOpenedDB = clsActK.Check(oConnectionOracle)
                If Not bOpenedDB Then
                    BoxMsgBox.Message(CStr(clsActK.GetDescr), MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)

                    Try
                        If Not oConnectionOracle Is Nothing Then
                            oConnectionOracle.Close()
                        End If
                    Catch ex As Exception

                    End Try

                    oFrmStart.Close()
                    oFrmStart.Dispose()
                    End
                End If
            End If

            Dim lIdOperatoreLogged As Long = 0
            Dim oClientPC As ClientPC = Nothing

            If bOpenedDB Then
                oFrmStart.SetMessage("Autenticazione Postazione...")

                ' The workstation is identified by reference name only, without encryption. If
                ' login fails, the user may register it in frmPostazioni, and login is retried
                ' once with the same settings; declining or failing again stops startup.
                oClientPC = New ClientPC(oConnectionOracle)
                oClientPC.ClientCrypted = False
                oClientPC.TypeClientRefMode = ClientPC.ClientReferenceMode.OnlyReferenceName
                bOpenedDB = oClientPC.Login()

                If Not bOpenedDB Then
                    If BoxMsgBox.Message("Postazione non abilitata. Codificarla in Regia Postazioni ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                        Dim oFrmPostazione As New DralaVex.frmPostazioni(oConnectionOracle)
                        oFrmPostazione.ShowDialog()

                        oClientPC.ClientCrypted = False
                        oClientPC.TypeClientRefMode = ClientPC.ClientReferenceMode.OnlyReferenceName
                        bOpenedDB = oClientPC.Login()
                    End If
                End If

            End If

            If bOpenedDB Then
                oFrmStart.SetMessage("Librerie...")

                clsFunzioniArticoliCollector.CheckDll(oConnectionOracle)
                clsFunzioneTastieraExternalAssembly.CheckDll(oConnectionOracle)
                clsInfoScontoMODELLO.CheckViewInfoSconti(oConnectionOracle)
                clsWebUpdateDllProvider.CheckDll(oConnectionOracle)

                ' These checks need the workstation ID or its TAXFREE property, which defaults to
                ' NESSUNO when absent.
                If Not oClientPC Is Nothing Then
                    clsModPagProviderAssembly.CheckDll(oConnectionOracle, oClientPC.ClientID)
                    clsTaxFreeProviderAssembly.CheckDll(oConnectionOracle, oClientPC.ProprietaGenerali.GetProprieta("TAXFREE", "NESSUNO"))
                    clsFunzioniCheckAnagraficaCollector.CheckDll(oConnectionOracle)
                End If

                clsFunzioniGenericheCollector.CheckDll(oConnectionOracle)

            End If

            If bOpenedDB Then

                ' With LOGIN_EVMAIN set to ABILITATO an operator must log in and the work session
                ' is opened for that operator; cancelling or getting no operator stops startup.
                ' Otherwise a session is opened with operator 0, its result is not checked, and
                ' lIdOperatoreLogged stays 0.
                If oClientPC.ProprietaGenerali.GetProprieta("LOGIN_EVMAIN", "DISABILITATO") = "ABILITATO" Then
                    Dim frmLuo As New MelnoTia.frmLoginUserMelnoTia(oConnectionOracle, "EVMAIN")
                    If frmLuo.ShowDialog() = DialogResult.OK AndAlso Not frmLuo.Operatore Is Nothing Then
                        bOpenedDB = ClassiArticoli.clsEvWorking.OpenWork(oConnectionOracle, oClientPC.ClientID, frmLuo.Operatore.IdOperatore)
                        lIdOperatoreLogged = ClassiArticoli.clsEvWorking.IdOperatore
                    Else
                        bOpenedDB = False
                    End If

                    frmLuo.Close()
                    frmLuo.Dispose()
                Else
                    ClassiArticoli.clsEvWorking.OpenWork(oConnectionOracle, oClientPC.ClientID, 0)
                End If
            End If


            Dim oClsLocSearchBackground As clsLocalitaSearchBackground = Nothing


            If bOpenedDB Then
                ' ShowDialog blocks until the user closes the main form, which receives the splash
                ' form, connection, operator id and TNS name.
                Dim frm As New frmEvolutionMain(oFrmStart, oConnectionOracle, lIdOperatoreLogged, sTnsName)
                frm.ClientPC = oClientPC
                frm.ShowDialog()
                frm.Close()
                frm.Dispose()
            End If

            ' A work session opened above, with a logged operator or with 0, is closed before the
            ' shared work state is reset.
            If clsEvWorking.IdWork > 0 Then
                bOpenedDB = CBool(clsEvWorking.CloseWork(oConnectionOracle))
            End If

            clsEvWorking.ResetWork()

            If Not oClsLocSearchBackground Is Nothing Then
                If Not oClsLocSearchBackground.Done Then
                    oClsLocSearchBackground.AskToStop()
                End If

                Do Until oClsLocSearchBackground.Done
                    System.Threading.Thread.Sleep(500)
                Loop

                oClsLocSearchBackground.FinalizeSearch()

            End If

            ' The splash form is hidden by making it transparent instead of closing it.
            oFrmStart.Opacity = 0


            ' Errors from closing are ignored so a normal run does not end with an error message.
            Try
                If Not oConnectionOracle Is Nothing Then
                    oConnectionOracle.Close()
                End If
            Catch ex As Exception

            End Try

        Catch ex As Exception
            ' Exceptions not handled by inner blocks land here, including a failed it-IT fallback,
            ' and the message shows the exception text.
            BoxMsgBox.Message("Errore durante l'avvio:" & vbCrLf & ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
            ' A work session opened before the failure is closed, as the normal end does.
            If clsEvWorking.IdWork > 0 Then clsEvWorking.CloseWork(oConnectionOracle)
        End Try

    End Sub

End Module
