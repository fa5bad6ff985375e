' Starts the keyboard application: it reads an optional LANG= argument, resets shared keyboard
' flags, asks for a data source and opens an Oracle connection. It then runs the update check,
' table check, culture setup, image-cache check and the clsActK check, in that order, before
' showing the main menu modally. A failed connection shows a message instead. An aborted update or
' a failed clsActK check ends the process.
Imports ClassiArticolo.ClassiArticoli.clsArticolo
Imports ClassiArticolo.ClassiArticoli.clsActK
Imports ClassiArticolo.mdlBaseClasses
Imports ClassiInterfaccia
Imports Priradex.Data
Imports ClassiArticolo
Imports ClassiArticolo.ClassiArticoli
Imports CyreRix

Module MdlMainTastiere

    Public oConnection As IConnection
    Public Sub MainTastiere(ByVal oFrmStartApplication As frmStartApplication)
        Dim CULT As String = clsCulturMessages.CulturName


        ' ''''''''''''''''''''''''''''
        ' Gestione dei Parametri
        ' ''''''''''''''''''''''''''''''
        If Not My.Application.CommandLineArgs Is Nothing AndAlso My.Application.CommandLineArgs.Count > 0 Then
            ' Each argument is tested without regard to case, so "lang=" also matches, and if
            ' several are given the last one wins; for example LANG=en-US yields en-US once the
            ' five prefix characters are dropped.
            For Each cArgument As String In My.Application.CommandLineArgs
                If cArgument.ToUpper.StartsWith("LANG=") Then
                    CULT = cArgument.Substring(5)
                End If
            Next
        End If

        ' These shared flags are reset so keyboard threads may run, images are loaded, and the
        ' full tree is loaded rather than only the root.
        clsStopThreadTastiera.StopThreads = False
        clsFlagLoadImageTastiera.LoadImageTastiera = True
        clsFlagLoadOnlyRootTastiera.LoadOnlyRootTastiera = False

        oConnection = New Priradex.Data.oracle.CConnectionOracle
        Dim DialogResult As DialogResult = DialogResult.Abort
        ' DialogResult is passed in so the form can report how it closed; the connection string is
        ' set even on cancel, but the process ends just after unless the result is OK.
        Dim cConnection As String = frmConnect.OpenConnectionForm(False, DialogResult)
        ' An empty data source falls back to the fixed name evolution, and the image-cache prefix
        ' always matches the data source name used.
        If cConnection <> "" Then
            oConnection.ConnectionString = "user=evolution;password=<password>;data source=" & cConnection & ";"
            clsCacheImageFileSettings.Prefix = cConnection
        Else
            oConnection.ConnectionString = "user=evolution;password=<password>;data source=evolution;"
            clsCacheImageFileSettings.Prefix = "evolution"
        End If
        If DialogResult <> DialogResult.OK Then End

        If oConnection.Open() Then
            Dim oClsUpdatePackeg As Object = New clsUpdatePackeg(oConnection, "", "")
            Dim ResulCheckUpdate As clsResultCheckUpdate = oClsUpdatePackeg.CheckUpdates()
            ' Abort means the update failed; OK with a process to run ends this one and leaves
            ' that process to carry on; any other result continues startup.
            If ResulCheckUpdate.Result = DialogResult.Abort Then
                MessageBox.Show("Aggiornamento terminato con errori, impossibile procedere.")
                End
            ElseIf ResulCheckUpdate.Result = DialogResult.OK Then
                If Not ResulCheckUpdate.ProcessToRun Is Nothing Then
                    End
                End If
            End If

            ' The table check runs before the culture is set from the database, and both run only
            ' on an open connection.
            Evolution_CheckDatabaseTables(oConnection)
            clsCulturMessages.SetCulturCode(CULT, oConnection)

            clsArticolo.CheckClearCacheImages(oConnection)

            ' When the check fails, its description is shown, the connection is closed with any
            ' close error ignored, and the process ends before the menu appears.
            If Not clsActK.Check(oConnection) Then
                Dim ErrorObj As Object = clsActK.GetDescr
                BoxMsgBox.Message(CStr(ErrorObj), MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                Try
                    If Not oConnection Is Nothing Then oConnection.Close()
                Catch ex As Exception
                End Try
                End
            End If
            Dim oFrm As New frmMenuRegia(oConnection)
            oFrm.ShowDialog()
        Else
            ' Without a connection the culture is still set, with Nothing passed in place of the
            ' connection.
            clsCulturMessages.SetCulturCode(CULT, Nothing)
            MsgBox("Impossibile stabilire la connessione al database")
        End If
        ' The start form decides whether returning from the menu also ends the whole process.
        If oFrmStartApplication.EndExecutionOnExitMain = True Then
            End
        End If
    End Sub



End Module
