' Runs the EVOLUTION schema update at program start and records which version the database has
' reached. Evolution_CheckDatabaseTables compares the stored version with the target and takes a
' row lock through LockDatabase. It then runs each update step on the caller's connection and
' stores the new version through SetDatabaseEvolutionVersion. The lock lives on a second
' connection whose open transaction is rolled back once the steps end. VERSIONE_DATABASE is
' created on demand with version 0, so a new schema always looks out of date.
Imports Priradex.Data
Imports Priradex.Windows
Imports Priradex.Data.oracle
Imports ClassiInterfaccia

Partial Public Module mdlBaseClasses

    ''' <summary>
    ''' Target schema version. A stored VERSIONE of 206 is below 207, so the steps run; at 207 or
    ''' above nothing runs.
    ''' </summary>
    Private Const VersioneDatabaseEvo As Integer = 207

    ''' <summary>
    ''' Brings the EVOLUTION schema up to VersioneDatabaseEvo at program start. Nothing is done when
    ''' VERSIONE_DATABASE already holds that version. Otherwise the update runs while this
    ''' workstation holds the LOCK_AGGIORNAMENTO_DB row (LockDatabase), and each step below creates
    ''' or completes the objects it checks, in this order: tables before the views, triggers and
    ''' functions that read them. A failing step does not stop the next ones; the version is stored
    ''' only when every step went through, so the next start tries again. Returns True when the
    ''' update ran on this start (the callers then check the objects that depend on it).
    ''' </summary>
    Public Function Evolution_CheckDatabaseTables(ByVal oConnection As IConnection) As Boolean
        ' This read returns 0 when the table is empty, VERSIONE is null or the query throws, so
        ' any of these cases makes the update run.
        If GetDatabaseEvolutionVersion(oConnection) >= VersioneDatabaseEvo Then Return False

        Dim oLock As IConnection = LockDatabase(oConnection)
        ' Nothing means the user declined to retry and the application has been asked to exit.
        If oLock Is Nothing Then Return False

        Dim bRan As Boolean = False
        Try
            ' Another workstation may have completed the update while this one waited for the lock.
            If GetDatabaseEvolutionVersion(oConnection) < VersioneDatabaseEvo Then
                ' Each step is a delegate so it runs in its own Try, and its method name can
                ' appear in the trace when it fails.
                Dim oSteps As New List(Of Action(Of IConnection)) From {
                    AddressOf CheckWebReports,
                    AddressOf CheckTablesEvoMenuBlink,
                    AddressOf CheckFornitoriAbituali,
                    AddressOf CreateTotaliGiornalieri,
                    AddressOf CreateTableINFO_SCONTI_DOC,
                    AddressOf CreateTableANNULLI_TECNICI,
                    AddressOf CreateViewV_TRANS_FISCALI,
                    AddressOf CreateViewV_RIGHE_DOCUMENTI,
                    AddressOf CheckCreateConsumiPeriodo,
                    AddressOf CreateTrgMovimenti,
                    AddressOf CreateTrgVendite,
                    AddressOf CheckCreateInventari,
                    AddressOf CheckCreateImmaginiVarianti,
                    AddressOf CheckCreateMemoriaFiscalePostazioni,
                    AddressOf CheckCreateCodArtContatori,
                    AddressOf CheckCreateCombinazioniVarianti,
                    AddressOf CheckTabelleImportExport,
                    AddressOf CheckAnagraficheBase,
                    AddressOf CheckUpdateTabellaNazioni,
                    AddressOf CheckTablesOffline,
                    AddressOf CheckTableLogFiscale,
                    AddressOf CheckTableWebIIS,
                    AddressOf CheckTablesOperatori,
                    AddressOf CheckTableLayoutTipoUbicazione,
                    AddressOf ImpostaStampantiPostazioni}
                Dim bOk As Boolean = True
                ' Set before the steps run, so the function returns True even when some steps
                ' fail.
                bRan = True
                For Each oStep As Action(Of IConnection) In oSteps
                    Try
                        oStep(oConnection)
                    Catch ex As Exception
                        bOk = False
                        Trace.WriteLine("Evolution_CheckDatabaseTables " & oStep.Method.Name & ": " & ex.Message)
                    End Try
                Next
                ' A failed version write is not reported here; the version simply stays low and
                ' every step runs again on the next start.
                If bOk Then SetDatabaseEvolutionVersion(oConnection, VersioneDatabaseEvo)
            End If
        Finally
            ' Ends the transaction that holds the lock row.
            oLock.RollBack()
            oLock.Close()
        End Try
        Return bRan
    End Function

    Public Function GetDatabaseEvolutionVersion(ByVal oConnection As IConnection) As Long
        ' Default result, returned when the version table cannot be found or created.
        GetDatabaseEvolutionVersion = 0
        Try
            ' Besides checking, this call creates the table with a version-0 row when it is
            ' absent.
            If CheckExistDatabaseEvolutionVersion(oConnection) Then
                Dim sSQL As String
                sSQL = "select VERSIONE from VERSIONE_DATABASE"
                Dim rsVersioneDB As IRecordSet = oConnection.ExecuteQuery(sSQL)
                If Not rsVersioneDB.EOF Then
                    ' Only the first row is read.
                    If Not rsVersioneDB.Fields("versione").IsNull Then GetDatabaseEvolutionVersion = rsVersioneDB.Fields("versione").Value
                End If
                rsVersioneDB.Close()
            End If
        Catch ex As Exception
            GetDatabaseEvolutionVersion = 0
        End Try
    End Function

    Private Function CheckExistDatabaseEvolutionVersion(ByVal oConnection As IConnection) As Boolean
        CheckExistDatabaseEvolutionVersion = False
        Try
            Dim sSQL As String
            ' USER_TABLES lists only tables owned by the connected user, and Oracle stores
            ' unquoted names in upper case, hence the upper-case literal.
            sSQL = "select TABLE_NAME from USER_TABLES where TABLE_NAME = 'VERSIONE_DATABASE'"
            Dim rsTabella As IRecordSet = oConnection.ExecuteQuery(sSQL)
            Dim bExist As Boolean = Not rsTabella.EOF
            rsTabella.Close()

            If Not bExist Then
                ' The new table starts with version 0. The commit makes it visible to other
                ' sessions before any step runs.
                sSQL = "create table VERSIONE_DATABASE (VERSIONE NUMBER, DATA_AGGIORNAMENTO DATE)"
                oConnection.ExecuteNonQuery(sSQL, False) ' versione zero
                sSQL = "insert into  VERSIONE_DATABASE (VERSIONE, DATA_AGGIORNAMENTO) values (0,sysdate)"
                oConnection.ExecuteNonQuery(sSQL, False)
                oConnection.ExecuteNonQuery("commit", False)
            End If

            ' Also True when the table was just created in this call.
            CheckExistDatabaseEvolutionVersion = True
        Catch ex As Exception
            CheckExistDatabaseEvolutionVersion = False
        End Try
    End Function

    ''' <summary>
    ''' Stores the version and the current date. It inserts a row when the table is empty; otherwise
    ''' the update has no WHERE clause and rewrites every row. Returns False when the table check
    ''' fails or a statement throws.
    ''' </summary>
    Private Function SetDatabaseEvolutionVersion(ByVal oConnection As IConnection, ByVal Version As Long) As Boolean
        SetDatabaseEvolutionVersion = False
        Try
            If CheckExistDatabaseEvolutionVersion(oConnection) Then
                Dim sSQL As String = "select * from VERSIONE_DATABASE"
                Dim rsVersioneDB As IRecordSet = oConnection.ExecuteQuery(sSQL)
                If rsVersioneDB.EOF Then
                    sSQL = "insert into  VERSIONE_DATABASE (VERSIONE, DATA_AGGIORNAMENTO) values (" & Version.ToString() & ",sysdate)"
                    oConnection.ExecuteNonQuery(sSQL, False)
                    oConnection.ExecuteNonQuery("commit", False)
                Else
                    sSQL = "update VERSIONE_DATABASE set VERSIONE = " & Version.ToString() & ", DATA_AGGIORNAMENTO = sysdate"
                    oConnection.ExecuteNonQuery(sSQL, False)
                    oConnection.ExecuteNonQuery("commit", False)
                End If
                rsVersioneDB.Close()
                SetDatabaseEvolutionVersion = True
            End If
        Catch ex As Exception
            SetDatabaseEvolutionVersion = False
        End Try
    End Function

    ''' <summary>
    ''' Opens a second connection with the same connection string, so the lock's transaction is kept
    ''' apart from the connection the steps use. On success the returned connection holds the
    ''' LOCK_AGGIORNAMENTO_DB row locked in an open transaction. Any failure closes it and asks the
    ''' user whether to retry.
    ''' </summary>
    Private Function LockDatabase(ByVal oConnection As IConnection) As IConnection
        Dim oReturn As CConnectionOracle = Nothing
        Dim bContinue As Boolean = True
        Dim sSQL As String

        While bContinue
            bContinue = False
            oReturn = New CConnectionOracle
            Try
                oReturn.ConnectionString = oConnection.ConnectionString
                If Not oReturn.ConnectionString.Trim.ToUpper.Contains("PASSWORD=") Then oReturn.ConnectionString += "password=PASSWORD_PLACEHOLDER;"
                oReturn.Open()
                If oReturn.State = ConnectionState.Open Then
                    Try
                        ' The MINUS inserts the lock row only when no row with PROPRIETA
                        ' LOCK_AGGIORNAMENTO_DB and VALORE X exists, so repeated starts add no
                        ' duplicates. Errors here are ignored, since the row may already be there.
                        sSQL = "insert into PROPRIETA_GENERALI"
                        sSQL += " select PROPRIETA, VALORE, sysdate as INSERTED, sysdate as UPDATED from"
                        sSQL += " ("
                        sSQL += " select"
                        sSQL += " 'LOCK_AGGIORNAMENTO_DB' as PROPRIETA,"
                        sSQL += " 'X' as VALORE"
                        sSQL += " from dual"
                        sSQL += " minus"
                        sSQL += " select"
                        sSQL += " PROPRIETA,"
                        sSQL += " VALORE"
                        sSQL += " from PROPRIETA_GENERALI"
                        sSQL += " where PROPRIETA = 'LOCK_AGGIORNAMENTO_DB'"
                        sSQL += " )"
                        oReturn.ExecuteNonQuery(sSQL, True)
                    Catch ex As Exception
                    End Try
                    ' The transaction keeps the row lock held until the caller's RollBack.
                    oReturn.BeginTransaction()
                    ' NOWAIT makes Oracle raise an error at once when another session holds the
                    ' row, instead of blocking. That error leads to the retry prompt.
                    sSQL = "select VALORE from PROPRIETA_GENERALI where PROPRIETA = 'LOCK_AGGIORNAMENTO_DB' FOR UPDATE NOWAIT"
                    Dim rs As IRecordSet = oReturn.ExecuteQuery(sSQL)
                End If

            Catch ex As Exception
                ' The half-opened connection is released before the next attempt, which builds a
                ' new one.
                bContinue = True
                oReturn.Close()
                oReturn.Dispose()
                oReturn = Nothing

            End Try

            If bContinue Then
                ' Yes loops again with a fresh connection. No requests application exit and leaves
                ' the loop with Nothing.
                bContinue = (BoxMsgBox.Message("Aggiornamento del database su un'altra postazione." & vbNewLine &
                                               "Riprovare ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, System.Drawing.ContentAlignment.MiddleCenter) = MsgBoxResult.Yes)
                If Not bContinue Then System.Windows.Forms.Application.Exit()
            End If
        End While

        Return oReturn
    End Function


End Module
