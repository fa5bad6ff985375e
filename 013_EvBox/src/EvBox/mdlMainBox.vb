' Runs the application's start-to-exit sequence. Main opens the database connection, falling back
' to an offline store, then runs update, schema and license checks, sets the message culture, and
' logs in the station and the operator. It then shows the sales, invoicing or till forms for the
' station's start mode, and at the end resets shared caches and closes the connection. The
' module-level oConnection is the shared state: Main assigns it and may replace it several times,
' and the private helpers that read the station's keyboard and root location use it, so they only
' work once Main has set it. Separately, DebugTimesReset, DebugTimesAppend and DebugTimesDesc keep
' an ordered list of timestamps and report the gap between consecutive marks.
Imports Priradex.Data
Imports ClassiArticolo
Imports ClassiInterfaccia
Imports ModuleSystem


Namespace EvBox
Public Module MdlMainBox

    ''' <summary>
    ''' Connection shared by the whole module. Main may replace it with the offline connection, the
    ''' local XML connection or the connection returned by the operator login form, so code reading
    ''' it later gets whichever one was current.
    ''' </summary>
    Public oConnection As IConnection

    ''' <summary>
    ''' Starts a new timing run by putting a base entry with an empty Ref under key 0.
    ''' DebugTimesAppend measures everything from that entry. With OnlyFirst set, an existing
    ''' non-empty list is left alone, so repeated calls keep the first baseline.
    ''' </summary>
    Public Sub DebugTimesReset(Optional ByVal OnlyFirst As Boolean = False)

        If OnlyFirst Then
            If oDebugTimes Is Nothing OrElse oDebugTimes.Count = 0 Then
                oDebugTimes = New System.Collections.SortedList
                oDebugTimes.Add(0, New clsDebugTimeItem(""))
            End If
        Else
            oDebugTimes = New System.Collections.SortedList
            oDebugTimes.Add(0, New clsDebugTimeItem(""))
        End If

    End Sub

    ''' <summary>
    ''' Timing entries keyed by Integer; the SortedList keeps them in key order, which is the order
    ''' DebugTimesDesc prints them.
    ''' </summary>
    Private oDebugTimes As New System.Collections.SortedList

    ''' <summary>
    ''' One timing mark: its label, when it was taken, and its distance from the base entry and from
    ''' the previous mark.
    ''' </summary>
    Private Class clsDebugTimeItem

        Public Ref As String = ""
        ''' <summary>
        ''' The field initializer runs when the object is constructed, so each item records the
        ''' moment it was created.
        ''' </summary>
        Public Time As Date = Now
        Public TimeSpanTotal As TimeSpan
        Public TimeSpan As TimeSpan

        Public Sub New(ByVal cRef As String)
            Ref = cRef
        End Sub
        Public ReadOnly Property Milliseconds As Double
            Get
                Return TimeSpan.TotalMilliseconds
            End Get
        End Property
        Public ReadOnly Property MillisecondsTotal As Double
            Get
                Return TimeSpanTotal.TotalMilliseconds
            End Get
        End Property
    End Class
    ''' <summary>
    ''' Adds a mark for cRef. It expects DebugTimesReset to have stored the base entry under key 0,
    ''' because Item(0) is read without a check.
    ''' </summary>
    Public Sub DebugTimesAppend(ByVal cRef As String)


        Dim oDT1 As New clsDebugTimeItem(cRef)
        ' The total is always measured from the base entry under key 0.
        oDT1.TimeSpanTotal = oDT1.Time - CType(oDebugTimes.Item(0), clsDebugTimeItem).Time
        ' With only the base entry present, the time since the previous mark equals the total.
        If oDebugTimes.Count = 1 Then
            oDT1.TimeSpan = oDT1.TimeSpanTotal
        Else
            ' The new key is Count+1, so after a reset the keys run 0, 2, 3, 4 and so on. When the
            ' list holds two or more entries, the newest one sits under key Count. For example,
            ' with keys {0, 2} Count is 2, Item(2) is the previous mark, and the new mark goes
            ' under key 3.
            oDT1.TimeSpan = oDT1.Time - CType(oDebugTimes.Item(oDebugTimes.Count), clsDebugTimeItem).Time
        End If

        oDebugTimes.Add(oDebugTimes.Count + 1, oDT1)

    End Sub

    ''' <summary>
    ''' Builds a text report with one line per entry: its label and the milliseconds since the
    ''' previous mark. A final TOT line gives the total of the newest entry. An empty or missing
    ''' list yields an empty string.
    ''' </summary>
    Public Function DebugTimesDesc() As String

        Dim cReturn As String = ""
        If oDebugTimes IsNot Nothing Then

            ' DictionaryEntry iteration follows the sorted keys, so lines appear in the order the
            ' marks were added. The base entry prints with an empty label and a zero span.
            For Each oItem As DictionaryEntry In oDebugTimes
                Dim oDT1 As clsDebugTimeItem = CType(oItem.Value, clsDebugTimeItem)
                cReturn &= vbCrLf & oDT1.Ref & " " & oDT1.Milliseconds.ToString
            Next
            ' GetByIndex(Count - 1) takes the entry with the highest key, which is the newest
            ' mark, and its total is the whole run's length.
            If oDebugTimes.Count > 0 Then
                cReturn &= vbCrLf & " TOT=" & CType(oDebugTimes.GetByIndex(oDebugTimes.Count - 1), clsDebugTimeItem).MillisecondsTotal.ToString
            End If

        End If

        Return cReturn

    End Function

    ''' <summary>
    ''' Drives the whole session on the start form's thread. Each stage only runs while bRetCheck is
    ''' still True. Fatal setup failures end the process with End, while later failures show a
    ''' message and fall through to the shared cleanup at the bottom.
    ''' </summary>
    Public Sub Main(ByVal oStartAppForm As frmStartApplication, Optional ByVal cDataSourceParameter As String = "")

        Dim bRetCheck As Boolean = True


        'IMPLEMENTAZIONE DELLE AREE DI ALIMENTAZIONE DEL MESSAGGISTA
        Dim cLang As String = ClassiInterfaccia.clsCulturMessages.CulturName
        Dim cLangConnection As String = ""
        Dim bLangParameter As Boolean = False

        ' Any LANG= argument, matched without regard to case, overrides the default culture; if
        ' several are given the last one wins. bLangParameter then makes the later setup skip
        ' reading the language from the database.
        If My.Application.CommandLineArgs IsNot Nothing AndAlso My.Application.CommandLineArgs.Count > 0 Then
            For Each cArg As String In My.Application.CommandLineArgs
                If cArg.ToUpper.StartsWith("LANG=") Then
                    cLang = cArg.Substring("LANG=".Length)
                    bLangParameter = True
                End If
            Next
        End If


        ClassiArticolo.clsStopThreadTastiera.StopThreads = False


        Dim cDataSource As String = ""


        oConnection = New Priradex.Data.oracle.CConnectionOracle
        oStartAppForm.Message = "Connessione..."
        Dim RetOkCancel As DialogResult = DialogResult.Abort
        ' A data source passed by the caller skips the connection form entirely. In that case the
        ' image-cache prefix is not set here.
        If cDataSourceParameter.Trim <> "" Then
            RetOkCancel = DialogResult.OK
            cDataSource = cDataSourceParameter
            oConnection.ConnectionString = "user=evolution;password=YOUR_DB_PASSWORD;data source=" & cDataSource & ";"
        Else
            ' RetOkCancel is passed into the connection form; unless it holds OK afterwards, the
            ' check below ends the process.
            cDataSource = frmConnect.OpenConnectionForm(False, RetOkCancel)
            If cDataSource <> "" Then
                oConnection.ConnectionString = "user=evolution;password=YOUR_DB_PASSWORD;data source=" & cDataSource & ";"
                ClassiArticoli.clsCacheImageFileSettings.Prefix = cDataSource
            Else
                ' When the form returns an empty data source, the fixed data source name
                ' "evolution" is used and the image cache gets the same prefix.
                oConnection.ConnectionString = "user=evolution;password=YOUR_DB_PASSWORD;data source=evolution;"
                ClassiArticoli.clsCacheImageFileSettings.Prefix = "evolution"
            End If
        End If

        ' The connection string is saved before any login so it can later be handed to the
        ' operator login form.
        cLangConnection = oConnection.ConnectionString


        ' End stops the process at once, so cancelling the connection choice skips every later
        ' stage and the cleanup block.
        If RetOkCancel <> DialogResult.OK Then
            End
        End If

        ' If the open throws, the code tries an offline database. When one exists, offline mode is
        ' switched on and its connection replaces oConnection, so the later online-only checks are
        ' skipped.
        Try
            bRetCheck = oConnection.Open
        Catch ex As Exception
            bRetCheck = False

            ' A connection error that matches the 32/64-bit client mismatch pattern gets an
            ' explanatory message before the offline attempt.
            If clsIsOS64bit.ISErrorIConnection3264bit(ex) = True Then
                BoxMsgBox.Message("Versione client oracle a 64bit.", MsgBoxStyle.Information)
            End If

            ' Errors while probing for the offline database are swallowed, which leaves bRetCheck
            ' False and leads to the local XML fallback further down.
            Try
                If ClassiArticoli.clsOffLine.CheckExistOfflineDatabase = True Then
                    ClassiArticoli.clsOffLine.OfflineMode = True
                    oConnection = ClassiArticoli.clsOffLine.GetConnection
                    bRetCheck = True
                End If
            Catch ex1 As Exception

            End Try

        End Try


        If bRetCheck Then
            ' Assemblies whose name starts with EVBOX, compared in upper case after trimming,
            ' build regional settings from the connection that just opened; the same name test
            ' gates several EVBOX-only steps below.
            If My.Application.Info.AssemblyName.ToUpper.Trim.StartsWith("EVBOX") Then
                Dim oRegSet As New ClassiArticoli.clsRegionalSettings(oConnection)
            End If
        End If


        Dim bExitUpdatePackeg As Boolean = False

        ' The update check runs only online, only for EVBOX assemblies, and never while a debugger
        ' is attached.
        If bRetCheck AndAlso Not ClassiArticoli.clsOffLine.OfflineMode AndAlso My.Application.Info.AssemblyName.ToUpper.Trim.StartsWith("EVBOX") Then
            'CHECK SED DESSER FATTO (UPDATE PACKEG)

            If Not Debugger.IsAttached Then

                Dim oResult As CyreRix.clsResultCheckUpdate = CObj(New CyreRix.clsUpdatePackeg(oConnection, "", "")).CheckUpdates()
                ' An aborted update shows a message and then aborts the current thread.
                If oResult.Result = DialogResult.Abort Then
                    BoxMsgBox.Message("Aggiornamento terminato con errori, impossibile procedere.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                    System.Threading.Thread.CurrentThread.Abort()
                    bRetCheck = False
                ElseIf oResult.Result = DialogResult.OK AndAlso oResult.ProcessToRun IsNot Nothing Then
                    bExitUpdatePackeg = True
                    bRetCheck = False
                    End
                End If

            End If

        End If

        ' Schema checks need a live online connection, so offline mode skips them.
        If bRetCheck AndAlso Not bExitUpdatePackeg AndAlso Not ClassiArticoli.clsOffLine.OfflineMode Then
            mdlBaseClasses.Evolution_CheckDatabaseTables(oConnection)
        End If

        ' A failed license check is fatal: its description is shown, the connection is closed with
        ' any error ignored, and End stops the process.
        If bRetCheck AndAlso Not bExitUpdatePackeg Then

            'controllo licenza
            bRetCheck = ClassiArticoli.clsActK.Check(oConnection)

            If Not bRetCheck Then
                BoxMsgBox.Message(CStr(ClassiArticoli.clsActK.GetDescr()), MsgBoxStyle.Critical)
                Try
                    If oConnection IsNot Nothing Then
                        oConnection.Close()
                    End If
                Catch ex As Exception
                    'ERRORE IGNORATO
                End Try
                End
            End If
        End If

        If bRetCheck AndAlso Not bExitUpdatePackeg Then


            ' Without a LANG argument only EVBOX assemblies set the culture; other assemblies keep
            ' the default culture name without calling SetCulturCode here.
            If Not bLangParameter Then

                If My.Application.Info.AssemblyName.ToUpper.Trim.StartsWith("EVBOX") Then

                    ' Learning and its debugger are switched on while SetCulturCode runs. The next
                    ' block turns them off again and re-enables each one only if its
                    ' PROPRIETA_GENERALI row holds ABILITATO.
                    ClassiInterfaccia.clsCulturMessages.Learning = True
                    ClassiInterfaccia.clsCulturMessages.ShowLearningDebugger = True

                    Try
                        Dim cSQL As Object = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'CODICE_LINGUA' AND VALORE IS NOT NULL"
                        Dim oRs As IRecordSet = oConnection.ExecuteQuery(cSQL)
                        If Not oRs.EOF Then
                            cLang = oRs.Fields("VALORE").Value.ToString
                        End If
                        oRs.Close()
                        ' The CODICE_LINGUA value from the database, when present, overrides the
                        ' default culture name. Any query or culture failure falls back to it-IT.
                        ClassiInterfaccia.clsCulturMessages.SetCulturCode(cLang, oConnection)
                    Catch ex As Exception
                        cLang = "it-IT"
                        ClassiInterfaccia.clsCulturMessages.SetCulturCode(cLang, oConnection)
                    End Try
                    Try

                        ' Errors while reading the two flags are swallowed, so a failure here
                        ' leaves learning off unless the matching row was already read.
                        ClassiInterfaccia.clsCulturMessages.Learning = False
                        ClassiInterfaccia.clsCulturMessages.ShowLearningDebugger = False


                        Dim cSQL As Object = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'APPRENDIMENTO_LINGUA' AND VALORE = 'ABILITATO'"
                        Dim oRs As IRecordSet = oConnection.ExecuteQuery(cSQL)
                        If Not oRs.EOF Then
                            ClassiInterfaccia.clsCulturMessages.Learning = True
                        End If
                        oRs.Close()

                        cSQL = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'DEBUGGER_LINGUA' AND VALORE = 'ABILITATO'"
                        Dim oRs2 As IRecordSet = oConnection.ExecuteQuery(cSQL)
                        If Not oRs2.EOF Then
                            ClassiInterfaccia.clsCulturMessages.ShowLearningDebugger = True
                        End If
                        oRs2.Close()

                    Catch ex As Exception

                    End Try
                End If

            Else

                ' A culture given on the command line is applied directly, with the same it-IT
                ' fallback if it fails.
                Try
                    ClassiInterfaccia.clsCulturMessages.SetCulturCode(cLang, oConnection)
                Catch ex As Exception
                    cLang = "it-IT"
                    ClassiInterfaccia.clsCulturMessages.SetCulturCode(cLang, oConnection)
                End Try

            End If

        End If

        ' Reached when no connection is usable, for example when the open failed and no offline
        ' database took over. The local folder becomes the connection if it opens; otherwise
        ' oConnection is Nothing and bRetCheck stays False.
        If Not bRetCheck AndAlso Not bExitUpdatePackeg Then

            'CASO EVBOX OFFLINE SI CONTROLLA SE ESISTE DATABASE LOCALE
            ' The local copy is the folder "evolution" in the program's folder, read through 031's XMLConnection.
            Dim oXmlConnection As New Priradex.Data.XML.XMLConnection
            ' IIf evaluates both branches, but only the Open call has a side effect; its Boolean
            ' result picks the XML connection or Nothing.
            oConnection = IIf(oXmlConnection.Open(IO.Path.Combine(My.Application.Info.DirectoryPath, "evolution")), oXmlConnection, Nothing)
            bRetCheck = (oConnection IsNot Nothing)

        End If

        ' These provider and view checks run only online and only for EVBOX assemblies.
        If bRetCheck AndAlso Not bExitUpdatePackeg AndAlso Not ClassiArticoli.clsOffLine.OfflineMode Then

            If My.Application.Info.AssemblyName.ToUpper.Trim.StartsWith("EVBOX") Then

                ClassiArticoli.FunzioniArticoli.clsFunzioniArticoliCollector.CheckDll(oConnection)

                ClassiArticoli.clsFunzioneTastieraExternalAssembly.CheckDll(oConnection)

                ClassiArticoli.clsInfoScontoMODELLO.CheckViewInfoSconti(oConnection)

                ClassiArticoli.clsFunzioniGenericheCollector.CheckDll(oConnection)

            End If

        End If

        ' Shared article, image and location caches are reset before the session. The same
        ' sequence repeats after the session, so both the start and the end leave these flags in
        ' the same state.
        If bRetCheck AndAlso Not bExitUpdatePackeg Then

            ClassiArticoli.clsSingletonCollection.Reset()
            ClassiArticoli.clsLoadArticoloImage.LoadArticoloImage = False
            ClassiArticoli.clsLoadCategoriaArticoloImage.LoadCategoriaArticoloImage = False

            ClassiArticoli.clsEditingArticolo.EditingArticolo = False
            ClassiGestionePosti.clsBufferingTipoUbicazione.BufferingTipoUbicazione = False
            ' BufferingTipoUbicazione is set False and then True, here and in the closing reset;
            ' the pair is kept together in both places.
            ClassiGestionePosti.clsBufferingTipoUbicazione.BufferingTipoUbicazione = True
            ClassiArticoli.clsLoadArticoloListinoArchive.LoadArticoloListinoArchive = False
            ClassiArticoli.clsOptimizeArticoli.Reset()
            ClassiArticoli.clsOptimizeArticoli.OptimizeArticoli = True

            oStartAppForm.Message = "Autenticazione..."
            ' The station is identified from the connection with encryption off and no client
            ' reference mode before Login is called.
            Dim oClientPc As New ClassiInterfaccia.ClientPC(oConnection)
            oClientPc.ClientCrypted = False
            oClientPc.TypeClientRefMode = ClassiInterfaccia.ClientPC.ClientReferenceMode.NoReference

            'Questo codice è necessario in tutte le applicazioni.

            If bRetCheck Then : ClassiArticoli.clsArticolo.CheckClearCacheImages(oConnection) : End If


            ' -- Login del terminale
            If bRetCheck Then
                ' Login decides whether this station may sell. A False result leads to the
                ' "Postazione non abilitata alla vendita" message below.
                bRetCheck = oClientPc.Login() 'CHECK PASSWORD
                If bRetCheck Then
                    'ripeti la sezione
                    If My.Application.Info.AssemblyName.ToUpper.Trim.StartsWith("EVBOX") Then
                        ClassiArticoli.clsModPagProviderAssembly.CheckDll(oConnection, oClientPc.ClientID)
                        ClassiArticoli.clsTaxFreeProviderAssembly.CheckDll(oConnection, oClientPc.ProprietaGenerali.GetProprieta("TAXFREE", "NESSUNO"))
                        ClassiAnagrafica.clsFunzioniCheckAnagraficaCollector.CheckDll(oConnection)
                    End If

                    ' With the jolly manager enabled, the user may switch to another station
                    ' flagged CASSA_JOLLY. Any error in this block is swallowed, and the original
                    ' station login stays in effect.
                    If oClientPc.GetProprieta("CASSA_MANAGER_JOLLY", "DISABILITATO") = "ABILITATO" Then
                        'SELEZIONO CASSA JOLLY

                        'ESEGUO LA QUERY
                        Try
                            Dim cSel As String = ""
                            cSel = "select "
                            cSel &= " POSTAZIONI.IDPOSTAZIONE, POSTAZIONI.DESCR"
                            cSel &= " from POSTAZIONI, POSTAZIONI_PROPRIETA"
                            cSel &= " where"
                            cSel &= " POSTAZIONI_PROPRIETA.PROPRIETA = 'CASSA_JOLLY'"
                            cSel &= " and"
                            cSel &= " POSTAZIONI_PROPRIETA.VALORE = 'ABILITATO'"
                            cSel &= " and"
                            cSel &= " POSTAZIONI_PROPRIETA.IDPOSTAZIONE = POSTAZIONI.IDPOSTAZIONE"
                            cSel &= " order by POSTAZIONI.DESCR"

                            ' The stations are listed ordered by description. Each menu entry
                            ' shows the description and returns the station id.
                            Dim oRs As IRecordSet = oConnection.ExecuteQuery(cSel)
                            Dim colCasse As New Collection
                            Do While Not oRs.EOF
                                colCasse.Add(New frmBoxMenu.BoxMsgBoxOptionMenu(oRs.Fields("descr").Value.ToString, oRs.Fields("idpostazione").Value.ToString))
                                oRs.MoveNext()
                            Loop
                            oRs.Close()

                            If colCasse.Count > 0 Then
                                oStartAppForm.HideForm()
                                ' The extra "Abbandona" entry returns "0". That value, or an empty
                                ' result, keeps the current station.
                                colCasse.Add(New frmBoxMenu.BoxMsgBoxOptionMenu("Abbandona", "0"))
                                Dim cRet As String = BoxMsgBox.MessageMenuFreeResult("Cassa manager Jolly", "Selezionare la cassa Jolly", colCasse)
                                ' A chosen id replaces oClientPc with a new ClientPC for that
                                ' station, and Login runs again. Its result becomes bRetCheck, so
                                ' a failed jolly login stops the session.
                                If cRet.Trim <> "" AndAlso cRet <> "0" Then
                                    oClientPc = New ClassiInterfaccia.ClientPC(oConnection, Long.Parse(cRet))
                                    bRetCheck = oClientPc.Login()
                                End If
                                oStartAppForm.ShowForm()
                            End If

                        Catch ex As Exception

                        End Try


                    End If

                End If

                If bRetCheck Then
                    oStartAppForm.Message = "Impostazioni..."

                    'find location on all databases
                    Dim colLoc As ClassiAnagrafica.clsLocalitaSearchBackground = Nothing
                    ' In ORDINI mode EVBOX assemblies start a background search of localities.
                    ' Startup then waits for it to finish, updating the start form's marquee every
                    ' 8 ms.
                    If My.Application.Info.AssemblyName.ToUpper.StartsWith("EVBOX") AndAlso oClientPc.GetProprieta("MODALITA_AVVIO", "") = "ORDINI" Then
                        colLoc = New ClassiAnagrafica.clsLocalitaSearchBackground(oConnection)
                    End If

                    Dim IdTastiera As Long = 0

                    If colLoc IsNot Nothing Then
                        If Not colLoc.Done Then
                            oStartAppForm.Message = "Anagrafiche..."
                            While Not colLoc.Done
                                oStartAppForm.UpdateMarque()
                                System.Threading.Thread.Sleep(8)
                            End While
                        End If
                        oStartAppForm.Message = "Impostazioni..."
                    End If

                    ' Both CASSA and ORDINI modes need a keyboard assigned to the station.
                    ' GetIdTastieraPostazione returns 0 when none is found, which blocks the
                    ' session.
                    If oClientPc.GetProprieta("MODALITA_AVVIO", "") = "CASSA" Then

                        IdTastiera = GetIdTastieraPostazione(oClientPc)
                        If IdTastiera = 0 Then
                            oStartAppForm.HideForm()
                            bRetCheck = False
                            BoxMsgBox.Message("Nessuna tastiera associata a questa postazione.", MsgBoxStyle.Exclamation)
                        End If
                    ElseIf oClientPc.GetProprieta("MODALITA_AVVIO", "") = "ORDINI" Then


                        IdTastiera = GetIdTastieraPostazione(oClientPc)
                        If IdTastiera = 0 Then
                            oStartAppForm.HideForm()
                            bRetCheck = False
                            BoxMsgBox.Message("Nessuna tastiera associata a questa postazione.", MsgBoxStyle.Exclamation)
                        ElseIf IsNumeric(oClientPc.GetProprieta("UBICAZIONE_AVVIO", "")) Then
                            Dim nUbicazioneAvvio As Long = CLng(oClientPc.GetProprieta("UBICAZIONE_AVVIO", ""))
                        End If

                    ElseIf oClientPc.GetProprieta("SESSIONE_OPERATORE", "") = "FATTURAZIONE" Then

                    End If


                    Dim oOperatore As clsOperatoreBox = Nothing

                    Dim nIdOperatore As Long = 0

                    ' When operator sessions are enabled, the station must have an open session,
                    ' and its operator id is passed on to the login form. Otherwise this stage
                    ' always passes.
                    If bRetCheck Then
                        'begin sessione_operatore

                        If oClientPc.GetProprieta("SESSIONE_OPERATORE", "") = "ABILITATO" Then

                            bRetCheck = oClientPc.InitSessione

                            If bRetCheck Then
                                nIdOperatore = oClientPc.Sessione.IdOperatore
                            Else
                                'errore nessuna sessione 
                                oStartAppForm.HideForm()
                                BoxMsgBox.Message("Nessuna sessione per questa postazione.", MsgBoxStyle.Information)
                            End If
                        Else
                            bRetCheck = True
                        End If

                    End If

                    Dim oBoxBar As frmBoxBar
                    Dim oVendita As frmVendita
                    Dim oFatturazione As frmFatturazione

                    If bRetCheck Then
                        'begin login operatore

                        If oClientPc.GetProprieta("LOGIN_OPERATORE", "") = "ABILITATO" Then

                            ' The login form may return a different connection. On OK that
                            ' connection replaces oConnection and is also given to the ClientPC,
                            ' so later queries use the operator's connection.
                            oStartAppForm.HideForm()
                            Dim frm As New frmLoginUser(oConnection, oClientPc, nIdOperatore, "SALE_CONCESSION")
                            frm.ConnectionString = cLangConnection
                            bRetCheck = (frm.ShowDialog() = DialogResult.OK)

                            oStartAppForm.ShowForm()
                            If bRetCheck Then
                                oConnection = frm.Connection
                                oClientPc.Connection = oConnection
                            End If

                            If bRetCheck Then

                                oOperatore = frm.Operatore


                                ' The session state is moved to Login. From CashDrawer it goes
                                ' through Linking first, Linking and Linked go straight to Login,
                                ' and Login is accepted as is. Logout refuses to continue, and any
                                ' other state leaves bRetCheck True.
                                If oClientPc.Sessione IsNot Nothing Then
                                    If oClientPc.Sessione.Stato = ClasseOperatore.clsOperatore.TypeStatoOperatore.CashDrawer Then
                                        'METTE CHIUSURA CASSA
                                        bRetCheck = oClientPc.Sessione.UpdateStato(ClasseOperatore.clsOperatore.TypeStatoOperatore.Linking)
                                        If bRetCheck Then
                                            bRetCheck = oClientPc.Sessione.UpdateStato(ClasseOperatore.clsOperatore.TypeStatoOperatore.Login)
                                        End If
                                    ElseIf oClientPc.Sessione.Stato = ClasseOperatore.clsOperatore.TypeStatoOperatore.Linking Then
                                        bRetCheck = oClientPc.Sessione.UpdateStato(ClasseOperatore.clsOperatore.TypeStatoOperatore.Login)
                                    ElseIf oClientPc.Sessione.Stato = ClasseOperatore.clsOperatore.TypeStatoOperatore.Login Then
                                        bRetCheck = True
                                    ElseIf oClientPc.Sessione.Stato = ClasseOperatore.clsOperatore.TypeStatoOperatore.Linked Then
                                        bRetCheck = oClientPc.Sessione.UpdateStato(ClasseOperatore.clsOperatore.TypeStatoOperatore.Login)
                                    ElseIf oClientPc.Sessione.Stato = ClasseOperatore.clsOperatore.TypeStatoOperatore.Logout Then
                                        bRetCheck = False
                                        oStartAppForm.HideForm()
                                        BoxMsgBox.Message("Sessione operatore chiusa. Impossibile procedere.", MsgBoxStyle.Information)
                                    End If

                                End If

                            End If

                            ' The login form is closed and disposed whether or not login
                            ' succeeded. Its Connection and Operatore were already copied out.
                            frm.Close()
                            frm.Dispose()
                        Else
                            bRetCheck = True
                        End If

                    End If

                    ' A work record is opened only for EVBOX assemblies with a logged-in operator
                    ' whose id is positive. At shutdown it is closed only if clsEvWorking.IdWork
                    ' is above zero.
                    If bRetCheck AndAlso My.Application.Info.AssemblyName.ToUpper.StartsWith("EVBOX") AndAlso Not oOperatore Is Nothing AndAlso oOperatore.IdOperatore > 0 Then
                        bRetCheck = ClassiArticoli.clsEvWorking.OpenWork(oConnection, oClientPc.ClientID, oOperatore.IdOperatore)
                    End If


                    oBoxBar = Nothing
                    oVendita = Nothing
                    oFatturazione = Nothing

                    If bRetCheck Then

                        oStartAppForm.Message = "Verifica iniziale..."

                        ' A non-empty ESEGUI_AVVIO_EVBOX property is run through
                        ' CheckExecApplication before the sales forms open. ESEGUI_USCITA_EVBOX is
                        ' run the same way after they close.
                        If oClientPc.GetProprieta("ESEGUI_AVVIO_EVBOX", "").Trim <> "" Then
                            CheckExecApplication(oClientPc.GetProprieta("ESEGUI_AVVIO_EVBOX", ""))
                        End If

                        If oClientPc.GetProprieta("MODALITA_AVVIO", "") = "CASSA" Then

                            'begin cassa

                            Dim bHideTaskBar As Boolean = False
                            ' The taskbar is hidden only when the property asks for it.
                            ' bHideTaskBar makes sure the Finally block restores it only in that
                            ' case.
                            If oClientPc.GetProprieta("HIDE_WINDOWS_BAR", "") = "ABILITATO" Then
                                Win32Bridge.HideTaskBar()
                                bHideTaskBar = True
                            End If
                            ' If a fiscal-memory read is in progress, its form runs modally first
                            ' and closes itself when done.
                            If clsMemoriaFiscale.Executing Then

                                oStartAppForm.HideForm()

                                Dim oFrmRead As New frmReadMemoriaFiscale
                                oFrmRead.AutoExitOnEnd = True
                                oFrmRead.ShowDialog()
                                oFrmRead.Close()
                                oFrmRead.Dispose()
                                oStartAppForm.ShowForm()

                            End If
                            ' Till mode opens a single frmBoxBar session bracketed by
                            ' OpenOperation and CloseOperation. Any exception is swallowed, and
                            ' the taskbar is restored in Finally.
                            Try

                                ClassiArticoli.clsEvWorking.OpenOperation(oConnection, "EVBOX")

                                oStartAppForm.ShowForm()
                                oStartAppForm.Message = "Avvio cassa..."
                                System.Windows.Forms.Application.DoEvents()

                                'CARICA ARTICOLI LISTINO TEMP
                                clsBufferedVariantiArticoliInVendita.ResetBuffers()

                                oBoxBar = New frmBoxBar(oConnection, cDataSource, oClientPc, IdTastiera, oOperatore)
                                oStartAppForm.HideForm()
                                oBoxBar.ShowDialog()
                                oBoxBar.Close()
                                oBoxBar.Dispose()
                                oBoxBar = Nothing
                                oStartAppForm.Message = "Chiusura..."
                                oStartAppForm.ShowForm()
                                ' A full collection after the till form closes releases the form's
                                ' resources before CloseOperation runs.
                                System.GC.Collect()
                                System.GC.WaitForFullGCComplete()

                                ClassiArticoli.clsEvWorking.CloseOperation(oConnection)

                            Catch ex As Exception

                            Finally
                                If bHideTaskBar Then
                                    Win32Bridge.ShowTaskBar()
                                End If
                            End Try

                        ElseIf oClientPc.GetProprieta("MODALITA_AVVIO", "") = "ORDINI" Or oClientPc.GetProprieta("MODALITA_AVVIO", "") = "FATTURAZIONE" Then

                            ' The ORDINI and FATTURAZIONE modes loop between three modal forms.
                            ' bVendita picks sales, NewDocument picks the till, and bEnter keeps
                            ' the loop going. Each form is created once and reused on later
                            ' visits, and every visit is bracketed by OpenOperation and
                            ' CloseOperation under its own name.
                            Dim bEnter As Boolean = True
                            Dim bVendita As Boolean = (oClientPc.GetProprieta("MODALITA_AVVIO", "") = "ORDINI")
                            Dim NewDocument As Boolean = False
                            Dim nIdOrdineFatturazione As Long = 0
                            While bEnter
                                ' The three blocks are tested one after another in the same pass,
                                ' so a flag change made by one block can run the next block at
                                ' once.
                                If (bEnter And bVendita And Not NewDocument) Then
                                    ClassiArticoli.clsEvWorking.OpenOperation(oConnection, "EVBOX_VENDITE")



                                    If oVendita Is Nothing Then
                                        oStartAppForm.ShowForm()
                                        oStartAppForm.Message = "Avvio vendita..."
                                        oVendita = New frmVendita(oConnection, oClientPc, oOperatore)
                                        oVendita.VenditaUbicazioni.UbicazioneRoot = CType(GetUbicazioneInVenditaRoot(oClientPc), ClassiGestionePosti.clsUbicazioneInVendita)
                                        oVendita.IdTastiera = IdTastiera
                                    End If
                                    nIdOrdineFatturazione = 0
                                    oStartAppForm.HideForm()
                                    oVendita.ShowDialog()
                                    ' CassaClicked sets NewDocument, so the till block below runs
                                    ' in this same pass. Closing the sales form any other way ends
                                    ' the loop.
                                    If oVendita.CassaClicked Then
                                        bVendita = False
                                        NewDocument = True
                                        bEnter = True
                                    Else
                                        bEnter = False
                                    End If

                                    ClassiArticoli.clsEvWorking.CloseOperation(oConnection)

                                End If
                                ' Invoicing runs when the mode started as FATTURAZIONE, or after
                                ' leaving the till with OrdiniClicked.
                                If bEnter And Not bVendita And Not NewDocument Then

                                    ClassiArticoli.clsEvWorking.OpenOperation(oConnection, "EVBOX_FATTURAZIONE")

                                    If oFatturazione Is Nothing Then
                                        oStartAppForm.ShowForm()
                                        oStartAppForm.Message = "Avvio fatturazione..."
                                        oFatturazione = New frmFatturazione(oConnection, oClientPc, CType(GetUbicazioneInVenditaRoot(oClientPc), ClassiGestionePosti.clsUbicazioneInVendita), oOperatore)
                                    End If
                                    oFatturazione.IdOrdineDaFatturare = nIdOrdineFatturazione
                                    nIdOrdineFatturazione = 0
                                    oStartAppForm.HideForm()
                                    oFatturazione.ShowDialog()
                                    If oFatturazione.OrdiniClicked Then
                                        bEnter = True
                                        bVendita = True
                                        NewDocument = False
                                    Else
                                        bEnter = False
                                    End If

                                    ClassiArticoli.clsEvWorking.CloseOperation(oConnection)

                                End If
                                ' Till inside the loop. The first visit builds frmBoxBar and lets
                                ' it open the orders form, which gives OrdiniClicked its meaning.
                                ' Later visits reactivate the same form and start a new document
                                ' with id 0.
                                If bEnter And Not bVendita And NewDocument Then

                                    ClassiArticoli.clsEvWorking.OpenOperation(oConnection, "EVBOX")

                                    If oBoxBar Is Nothing Then
                                        oStartAppForm.ShowForm()
                                        oStartAppForm.Message = "Avvio cassa..."
                                        'CARICA ARTICOLI LISTINO TEMP
                                        clsBufferedVariantiArticoliInVendita.ResetBuffers()
                                        oBoxBar = New frmBoxBar(oConnection, cDataSource, oClientPc, IdTastiera, oOperatore)
                                        oBoxBar.CanOpenFormOrdini = True
                                    Else
                                        oBoxBar.SetFirstActivationTRUE()
                                        oBoxBar.CreaDocumento(0)
                                    End If

                                    oStartAppForm.HideForm()

                                    oBoxBar.ShowDialog()

                                    If oBoxBar.OrdiniClicked Then
                                        bEnter = True
                                        bVendita = True
                                        NewDocument = False
                                    Else
                                        bEnter = False
                                    End If

                                    ClassiArticoli.clsEvWorking.CloseOperation(oConnection)

                                End If

                            End While
                            ' After the loop, each form that was created is closed and disposed
                            ' here, since the loop only hides them.
                            oStartAppForm.ShowForm()
                            oStartAppForm.Message = "Chiusura..."
                            If oVendita IsNot Nothing Then
                                oVendita.Close()
                                oVendita.Dispose()
                            End If
                            If oFatturazione IsNot Nothing Then
                                oFatturazione.Close()
                                oFatturazione.Dispose()
                            End If
                            If oBoxBar IsNot Nothing Then
                                oBoxBar.Close()
                                oBoxBar.Dispose()
                            End If

                        End If

                    End If

                    If oClientPc.GetProprieta("ESEGUI_USCITA_EVBOX", "").Trim <> "" Then
                        CheckExecApplication(oClientPc.GetProprieta("ESEGUI_USCITA_EVBOX", ""))
                    End If

                    ' A locality search still running is asked to stop. It is then polled every
                    ' 500 ms until Done before FinalizeSearch runs.
                    If colLoc IsNot Nothing Then
                        If Not colLoc.Done Then
                            colLoc.AskToStop()
                        End If
                        While Not colLoc.Done
                            System.Threading.Thread.Sleep(500)
                        End While

                        colLoc.FinalizeSearch()
                    End If

                    System.GC.Collect()

                    If My.Application.Info.AssemblyName.ToUpper.StartsWith("EVBOX") AndAlso ClassiArticoli.clsEvWorking.IdWork > 0 Then
                        bRetCheck = CBool(ClassiArticoli.clsEvWorking.CloseWork(oConnection))
                    End If

                Else

                    oStartAppForm.HideForm()
                    BoxMsgBox.Message("Postazione non abilitata alla vendita.", MsgBoxStyle.Critical)

                End If

            Else

                oStartAppForm.Hide()
                BoxMsgBox.Message("Impossibile identificare la postazione.", MsgBoxStyle.Critical)

            End If

        ElseIf Not bExitUpdatePackeg Then
            oStartAppForm.Hide()
            BoxMsgBox.Message("Impossibile stabilire la connessione al database.", MsgBoxStyle.Critical)

        End If


        ' The cache reset is repeated on exit; any error it raises is swallowed.
        If Not bExitUpdatePackeg Then

            Try

                ClassiArticoli.clsSingletonCollection.Reset()
                ClassiArticoli.clsLoadArticoloImage.LoadArticoloImage = False
                ClassiArticoli.clsLoadCategoriaArticoloImage.LoadCategoriaArticoloImage = False

                ClassiArticoli.clsEditingArticolo.EditingArticolo = False
                ClassiGestionePosti.clsBufferingTipoUbicazione.BufferingTipoUbicazione = False
                ClassiGestionePosti.clsBufferingTipoUbicazione.BufferingTipoUbicazione = True
                ClassiArticoli.clsLoadArticoloListinoArchive.LoadArticoloListinoArchive = False
                ClassiArticoli.clsOptimizeArticoli.Reset()
                ClassiArticoli.clsOptimizeArticoli.OptimizeArticoli = True

            Catch ex As Exception

            End Try

        End If


        Try
            ' The connection is closed only if it exists and is open, and close errors are
            ' ignored. Finally then either ends the process or just closes the start form, as
            ' EndExecutionOnExitMain says.
            If oConnection IsNot Nothing AndAlso oConnection.State = ConnectionState.Open Then
                oConnection.Close()
            End If
        Catch ex As Exception

        Finally

            If oStartAppForm.EndExecutionOnExitMain Then

                End

            Else

                oStartAppForm.Close()

            End If

        End Try

    End Sub

    ''' <summary>
    ''' Runs one command from a station property. A command starting with %KILL_APPLICATION%= only
    ''' kills a running process with that name. Otherwise %APP_DIR% is replaced by the folder of the
    ''' running assembly, any running process with the same name is killed, and the file is started
    ''' again if it exists.
    ''' </summary>
    Private Sub CheckExecApplication(ByVal cCommand As String)
        ' Both prefixes are matched in upper case, so their spelling in the property need not
        ' match in case.
        Dim bKillExecute As Boolean = cCommand.ToUpper.StartsWith("%KILL_APPLICATION%=")
        Dim bAppDirExecute As Boolean = cCommand.ToUpper.StartsWith("%APP_DIR%")

        Dim cProcessName2Kill As String = cCommand
        Dim oFIProcessName As System.IO.FileInfo = Nothing
        Dim cArgs As String = ""
        Dim cAppDir As String = ""

        Dim oProcess2Kill As Process = Nothing
        Dim oProcesses As Process() = System.Diagnostics.Process.GetProcesses
        If bKillExecute Then
            cProcessName2Kill = cProcessName2Kill.Replace("%KILL_APPLICATION%=", "")
        ElseIf bAppDirExecute Then
            ' The folder comes from the executing assembly's location. Example:
            ' "%APP_DIR%\tool.exe -a b" with folder "C:\Program Files\X" becomes "C:\Program
            ' Files\X\tool.exe -a b".
            cAppDir = New System.IO.FileInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).DirectoryName
            cProcessName2Kill = cProcessName2Kill.Replace("%APP_DIR%", cAppDir)
        End If

        ' Splitting is on the first space after the application directory, so the rest of the
        ' executable path must not contain spaces. Everything after it is passed as arguments.
        If cProcessName2Kill.Contains(" ") Then
            ' The search for a space starts after the folder only when the command begins with it;
            ' for other commands cAppDir is empty and the search starts at 0. In the example, the
            ' space before -a splits the command into file "C:\Program Files\X\tool.exe" and
            ' arguments "-a b".
            Dim nSpace As Integer = cProcessName2Kill.IndexOf(" "c, If(cProcessName2Kill.StartsWith(cAppDir), cAppDir.Length, 0))
            If nSpace >= 0 Then
                cArgs = cProcessName2Kill.Substring(nSpace + 1).Trim
                cProcessName2Kill = cProcessName2Kill.Substring(0, nSpace)
            End If
        End If

        oFIProcessName = New System.IO.FileInfo(cProcessName2Kill)

        If oProcesses.Length > 0 Then
            For Each oProcess As Process In oProcesses
                Dim cProcNameRunning As String = oProcess.ProcessName
                ' Running processes are compared by name without the .exe or .EXE extension, first
                ' exactly and then in upper case after trimming. Only the first match is kept.
                If cProcNameRunning = oFIProcessName.Name.Replace(".exe", "").Replace(".EXE", "") Or cProcNameRunning.ToUpper.Trim = oFIProcessName.Name.Replace(".exe", "").Replace(".EXE", "").ToUpper.Trim Then
                    oProcess2Kill = oProcess : Exit For
                End If
            Next
        End If

        ' In kill mode only that first matching process is stopped; nothing is started.
        If bKillExecute Then
            If Not oProcess2Kill Is Nothing Then
                oProcess2Kill.Kill()
            End If
        Else
            ' A copy that is already running is killed before the new start, so at most the first
            ' match is replaced. A file that does not exist is not started, and no error is
            ' reported.
            If Not oProcess2Kill Is Nothing Then
                oProcess2Kill.Kill()
            End If
            If System.IO.File.Exists(cProcessName2Kill) Then
                Dim oProc As New Process()
                oProc.EnableRaisingEvents = True
                oProc.StartInfo.FileName = cProcessName2Kill
                If cArgs.Trim <> "" Then
                    oProc.StartInfo.Arguments = cArgs
                End If
                oProc.StartInfo.WindowStyle = ProcessWindowStyle.Normal
                oProc.Start()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the keyboard assigned to the station in tastiere_postazioni. No row, a null value or
    ''' any error all give 0, which Main treats as no keyboard.
    ''' </summary>
    Private Function GetIdTastieraPostazione(ByVal oClientPc As ClassiInterfaccia.ClientPC) As Long
        Dim oReturn As Long = 0
        Try

            Dim cSQL As String

            ' The station id is concatenated into the SQL as a number. Only the first row returned
            ' is read.
            cSQL = "select idtastiera from tastiere_postazioni where idpostazione = " & oClientPc.ClientID.ToString
            Dim rs As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(cSQL)


            If Not rs.EOF Then
                If Not rs.Fields("idtastiera").IsNull Then

                    oReturn = CLng(rs.Fields("idtastiera").Value)

                End If
            End If

            rs.Close()

        Catch ex As Exception

            oReturn = 0

        End Try
        Return oReturn
    End Function
    ''' <summary>
    ''' Finds the location tree root used by the sales and invoicing forms. A numeric
    ''' UBICAZIONE_AVVIO above zero, for example "12", is used directly. Anything else, such as
    ''' "abc" or "0", falls back to the first location with type 0 and parent 0. The method returns
    ''' Nothing when no such row exists; query errors are not caught here.
    ''' </summary>
    Private Function GetUbicazioneInVenditaRoot(ByVal oClientPc As ClassiInterfaccia.ClientPC) As Object
        Dim oReturn As ClassiGestionePosti.clsUbicazioneInVendita = Nothing
        Dim cSQL As String = ""
        Dim rs1 As Priradex.Data.IRecordSet = Nothing
        Dim cUbicazioneAvvio As String = oClientPc.GetProprieta("UBICAZIONE_AVVIO", "")
        Dim nIdUbicazioneAvvio As Long = 0
        ' IsNumeric guards the conversion, so a non-numeric property leaves the id at 0 and
        ' triggers the root lookup.
        If IsNumeric(cUbicazioneAvvio) Then
            nIdUbicazioneAvvio = CType(cUbicazioneAvvio, Long)
        End If
        If nIdUbicazioneAvvio > 0 Then
            oReturn = New ClassiGestionePosti.clsUbicazioneInVendita(nIdUbicazioneAvvio, 0, 0, oConnection)
        Else
            cSQL = "select * from ubicazione where "
            cSQL &= " idtipo_ubicazione = 0"
            cSQL &= " and "
            cSQL &= " idparent = 0"
            rs1 = oConnection.ExecuteQuery(cSQL)

            If Not rs1.EOF Then
                If Not rs1.Fields("idubicazione").IsNull Then
                    nIdUbicazioneAvvio = CType(rs1.Fields("idubicazione").Value, Long)
                    oReturn = New ClassiGestionePosti.clsUbicazioneInVendita(nIdUbicazioneAvvio, 0, 0, oConnection)
                End If
            End If
        End If

        Return oReturn
    End Function


    ''' <summary>
    ''' Returns True unless something inside the Try raises, in which case it returns False.
    ''' </summary>
    Public Function LoggerEvBox(ByVal Text As String) As Boolean


        Try


            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

End Module
End Namespace
