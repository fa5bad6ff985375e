' Startup routine for the article-management program: it picks a display culture, opens an Oracle
' connection to a data source chosen in a connection form, and then runs a fixed chain of checks
' before opening the main article form. Each step is guarded by the connected flag, and the update
' and activation checks can end the process outright. Culture is set with the connection only
' after the database tables have been checked.
Imports ClassiArticolo
Imports ClassiArticolo.ClassiArticoli
Imports ClassiArticolo.ClassiArticoli.FunzioniArticoli
Imports ClassiInterfaccia
Imports CyreRix

Module mdlGestArticoli

    Public MainConnection As Priradex.Data.IConnection


    Public Sub Main()
        Dim connected As Boolean = False
        ' Starts from the current culture name; a LANG= argument, matched case-insensitively,
        ' overrides it, and the last one wins, so "lang=en-US" yields "en-US".
        Dim culuture As String = clsCulturMessages.CulturName
        If Not My.Application.CommandLineArgs Is Nothing AndAlso My.Application.CommandLineArgs.Count > 0 Then
            For Each arg As String In My.Application.CommandLineArgs
                If arg.ToUpper.StartsWith("LANG=") Then
                    culuture = arg.Substring("LANG=".Length)
                End If
            Next
        End If

        MainConnection = New Priradex.Data.oracle.CConnectionOracle
        Dim res As System.Windows.Forms.DialogResult = System.Windows.Forms.DialogResult.Abort
        ' The form returns the data source name and sets res by reference; any result other than
        ' OK skips every step and goes straight to End.
        Dim DB As String = frmConnect.OpenConnectionForm(False, res)
        If res = Windows.Forms.DialogResult.OK Then
            ' An empty name falls back to "evolution", and the image-cache prefix always matches
            ' the data source actually used.
            If DB <> "" Then
                MainConnection.ConnectionString = "user=evolution;password=DB_PASSWORD_PLACEHOLDER;data source=" & DB & ";"
                clsCacheImageFileSettings.Prefix = DB
            Else
                MainConnection.ConnectionString = "user=evolution;password=DB_PASSWORD_PLACEHOLDER;data source=evolution;"
                clsCacheImageFileSettings.Prefix = "evolution"
            End If
            Try

                ' If Open returns False, no message is shown; only an exception reports failure,
                ' with the culture set without a connection.
                If MainConnection.Open() Then connected = True
            Catch ex As Exception
                connected = False
                clsCulturMessages.SetCulturCode(culuture, Nothing)
                BoxMsgBox.Message("Impossinbile stabilire la connessione.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
            End Try
            If connected Then
                Dim result As clsResultCheckUpdate = New clsUpdatePackeg(MainConnection, , ).CheckUpdates
                ' Abort ends the program with a warning, and OK with a process to run ends it
                ' silently; any other result lets startup continue.
                If result.Result = Windows.Forms.DialogResult.Abort Then
                    BoxMsgBox.Message("Aggiornamento terminato con errori, impossibile procedere.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                    End
                ElseIf result.Result = Windows.Forms.DialogResult.OK AndAlso Not result.ProcessToRun Is Nothing Then
                    End
                End If
            End If
            If connected Then
                Evolution_CheckDatabaseTables(MainConnection)
                clsCulturMessages.SetCulturCode(culuture, MainConnection)
            End If
            If connected Then
                ' A failed activation check shows its description, closes the connection while
                ' ignoring close errors, and ends.
                connected = clsActK.Check(MainConnection)
                If connected = False Then
                    BoxMsgBox.Message(clsActK.GetDescr, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                    Try
                        If Not MainConnection Is Nothing Then MainConnection.Close()
                    Catch ex As Exception

                    End Try
                    End
                End If
            End If
            If connected Then
                ' The DLL check runs only when the assembly name starts with MELNOTIA, in any
                ' case.
                If My.Application.Info.AssemblyName.ToUpper.Trim.StartsWith("MELNOTIA") Then
                    clsFunzioniArticoliCollector.CheckDll(MainConnection)
                End If
            End If
            If connected Then
                Try
                    ' Any exception here is swallowed, so startup continues.
                    Dim tipo As New clsTipoDocumento(2, MainConnection)
                Catch ex As Exception

                End Try
                clsLoadArticoloListinoArchive.LoadArticoloListinoArchive = True
                clsEditingArticolo.EditingArticolo = True
                clsArticolo.CheckClearCacheImages(MainConnection)
                ' ShowDialog blocks until the main form closes, after which the editing flag is
                ' cleared and the process ends.
                Dim frmMain As New frmMainArticoli(MainConnection)
                frmMain.ShowDialog()
                clsEditingArticolo.EditingArticolo = False
            End If
        End If
        End
    End Sub

End Module
