' Starts the warehouse application and runs it until the menu closes. It either reuses a
' caller-supplied connection or builds a new one from a data source chosen in a dialog, and only
' the new connection goes through the update check. It then sets the message culture, checks the
' database tables, validates through clsActK.Check and logs in with ClientPC. The menu form opens
' only if every step succeeds. The lOk flag carries the result of each step, so later steps are
' skipped once one fails.
Imports System.Data.OleDb
Imports Priradex.Data


Module MdlMainMagazzino
    Public oConnection As IConnection
    Sub MainMagazzino(ByVal oStartAppForm As frmStartApplication, Optional ByVal Connection As IConnection = Nothing)
        Dim lOk As Boolean = True
        Dim lang As String = ClassiInterfaccia.clsCulturMessages.CulturName
        Dim oClientPC As ClassiInterfaccia.ClientPC

        ' A case-insensitive "LANG=" prefix overrides the culture default, and the value keeps its
        ' case. For example, "lang=it-IT" gives "it-IT". If several arguments match, the last one
        ' wins.
        If My.Application.CommandLineArgs IsNot Nothing AndAlso My.Application.CommandLineArgs.Count > 0 Then
            For Each NomeArg As String In My.Application.CommandLineArgs
                If NomeArg.ToUpper.StartsWith("LANG=") Then lang = NomeArg.Substring(5)
            Next
        End If

        oStartAppForm.Message = "Connessione..."
        ' A supplied connection is reused: if it is already open it counts as success, otherwise
        ' any exception from Open is turned into lOk = False instead of being raised.
        If Not Connection Is Nothing Then
            oConnection = Connection
            If oConnection.State = ConnectionState.Open Then
                lOk = True
            Else
                Try
                    lOk = oConnection.Open()
                Catch ex As Exception
                    lOk = False
                End Try
            End If
        Else
            ' With no supplied connection, a new one is built, and the data source name returned
            ' by the dialog goes into the connection string.
            oConnection = New Priradex.Data.oracle.CConnectionOracle()
            Dim lResDial As System.Windows.Forms.DialogResult = Windows.Forms.DialogResult.Abort
            Dim ODBCSource As String = ClassiArticolo.frmConnect.OpenConnectionForm(False, lResDial)
            ' An empty data source from the dialog falls back to a fixed data source name.
            If ODBCSource <> "" Then
                oConnection.ConnectionString = "user=evolution;password=YOUR_PASSWORD;data source=" & ODBCSource & ";"
            Else
                oConnection.ConnectionString = "user=evolution;password=YOUR_PASSWORD;data source=evolution;"
            End If

            ' Any dialog result other than OK cancels startup, even when a data source string was
            ' returned.
            If lResDial <> Windows.Forms.DialogResult.OK Then
                lOk = False
            End If
            If lOk Then lOk = oConnection.Open()
            If lOk Then
                Dim oPUpdate As New CyreRix.clsUpdatePackeg(oConnection)

                Dim oResCheck As CyreRix.clsResultCheckUpdate = oPUpdate.CheckUpdates()
                ' Abort means the update failed, so the process ends. OK together with a process
                ' to run also ends this process.
                If oResCheck.Result = DialogResult.Abort Then
                    ClassiInterfaccia.BoxMsgBox.Message("Aggiornamento terminato con errori, impossibile procedere.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                    End
                ElseIf oResCheck.Result = DialogResult.OK Then
                    If Not oResCheck.ProcessToRun Is Nothing Then
                        End
                    End If
                End If
            End If
        End If

        If lOk = True Then
            ' The connection culture is fixed before SetCulturCode and
            ' Evolution_CheckDatabaseTables run. It is set again below even when lOk is False.
            Priradex.Data.oracle.CConnectionOracle.CultureCode = "en-US"
            ClassiInterfaccia.clsCulturMessages.SetCulturCode(lang, oConnection)
            ClassiArticolo.mdlBaseClasses.Evolution_CheckDatabaseTables(oConnection)
        End If

        Priradex.Data.oracle.CConnectionOracle.CultureCode = "en-US"
        Dim oRs As New OleDbDataAdapter
        Dim DataStringa As String
        ' A failed check shows the description from GetDescr, closes the connection while ignoring
        ' close errors, and ends the process.
        If lOk Then
            lOk = ClassiArticolo.ClassiArticoli.clsActK.Check(oConnection)
            If lOk = False Then
                ClassiInterfaccia.BoxMsgBox.Message(ClassiArticolo.ClassiArticoli.clsActK.GetDescr(), MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                Try
                    If Not oConnection Is Nothing Then
                        oConnection.Close()
                    End If
                Catch ex As Exception

                End Try
                End
            End If
        End If

        ' These steps also run when lOk is False: the splash form hides and ClientPC is still
        ' built, but Login and the menu are skipped.
        oStartAppForm.Hide()

        oClientPC = New ClassiInterfaccia.ClientPC(oConnection)
        If lOk Then lOk = oClientPC.Login()
        If lOk = True Then
            ClassiArticolo.ClassiArticoli.clsLoadArticoloListinoArchive.LoadArticoloListinoArchive = True
            Dim oFrmMenu As Object = New frmMenuMagazzino(oConnection, oClientPC)
            oFrmMenu.Showdialog()
        End If

        ' The splash form's flag decides whether closing the menu also terminates the whole
        ' process.
        If oStartAppForm.EndExecutionOnExitMain Then
            oStartAppForm.Close()
            End
        End If

    End Sub
End Module
