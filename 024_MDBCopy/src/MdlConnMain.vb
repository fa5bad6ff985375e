' Keeps one shared Oracle connection, built lazily from LOCAL_ORACLE_CONNECTION_STRING and
' reopened on demand by GetLocalConnectionORACLE, and maps each DefSyncEnumSettings member to a
' fixed setting key string. Both the Connection field and the string are module-wide, so every
' caller sees the same values.
Imports Priradex.Data

Public Module MdlConnMain
    'Stringa di connessione al database di gestione del database embedded
    Public Connection As IConnection
    Public LOCAL_ORACLE_CONNECTION_STRING As String = "user=concession;password=YOUR_PASSWORD;data source=CONCESSION;"

    'Oggetti per il controllo della sincronizzazione della creazione della connessione
    Private oSyncLockObject As New Object

    ''' <summary>
    ''' Restituisce un connection locale appena creato
    ''' </summary>
    ''' <returns>Connessione al database interno</returns>
    ''' <remarks>Impostato lock sula creazione della singola connessione al database</remarks>
    Public Function GetLocalConnectionORACLE() As IConnection
        'Sincronizzazione per motivi di concorrenza sulla connessione
        SyncLock oSyncLockObject
            ' Built only while the field is Nothing, so the connection string is applied once;
            ' later edits to LOCAL_ORACLE_CONNECTION_STRING do not reach an existing connection.
            If Connection Is Nothing Then
                Connection = New Priradex.Data.oracle.CConnectionOracle
                Connection.ConnectionString = LOCAL_ORACLE_CONNECTION_STRING
            End If


            ' Any state but Open, such as Closed or Broken, triggers Open inside the lock; if Open
            ' throws, the field keeps the unopened object for the next call.
            If Connection.State <> ConnectionState.Open Then
                Connection.Open()
            End If
        End SyncLock

        ' Every caller gets this same instance, not a newly created connection.
        Return Connection

    End Function

    Public Enum DefSyncEnumSettings
        HeadOfficePathMDBServer = 1
        HeadOfficeCinemaList = 2
        HeadOfficeBackupMDBpath = 3
        HeadOfficeBackupMDBtime = 4

        CinemaFrequenzaMovimenti = 102
        CinemaAliasHeadOffice = 103
        CinemaPathMdbServerConcession = 104
        CinemaPathHOBackup = 105
        CinemaTimeHOBackup = 106

    End Enum

    Public Function SyncEnumSettings(ByVal nType As DefSyncEnumSettings) As String
        Dim sRet As String = ""
        Select Case nType
            Case DefSyncEnumSettings.HeadOfficePathMDBServer
                sRet = "HEADOFFICE_PATH_MDB_SERVER"
            Case DefSyncEnumSettings.HeadOfficeCinemaList
                sRet = "HEADOFFICE_CINEMA_LIST"
            Case DefSyncEnumSettings.HeadOfficeBackupMDBpath
                sRet = "HEADOFFICE_BACKUPMDB_PATH"
            Case DefSyncEnumSettings.HeadOfficeBackupMDBtime
                sRet = "HEADOFFICE_BACKUPMDB_TIME"

            Case DefSyncEnumSettings.CinemaFrequenzaMovimenti
                sRet = "CINEMA_FREQUENZA_MOVIMENTI"
            Case DefSyncEnumSettings.CinemaAliasHeadOffice
                sRet = "CINEMA_ALIAS_HEADOFFICE"
            Case DefSyncEnumSettings.CinemaPathMdbServerConcession
                sRet = "CINEMA_PATH_MDB_SERVER_CONCESSION"
            Case DefSyncEnumSettings.CinemaPathHOBackup
                sRet = "CINEMA_PATH_BACKUP_HEADOFFICE"
            Case DefSyncEnumSettings.CinemaTimeHOBackup
                sRet = "CINEMA_TIME_BACKUP_HEADOFFICE"
        End Select
        ' A value with no Case, such as 5 cast to the enum, falls through and returns the initial
        ' empty string.
        Return sRet
    End Function
End Module 'MdlConnMain
