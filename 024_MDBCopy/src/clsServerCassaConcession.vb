' Describes one server that hosts tills and builds its list of tills from the
' configura_sistema.ini file in the server's message folder. Setting PathSendMessages normalizes
' that folder and derives the ini path. LoadCasse then checks that the file can be reached,
' pinging the host first for UNC paths, and parses the [ARCHIVI] and [CASSA n] sections into
' clsCassaConcession objects. Only tills whose server, name, COM port and both message paths are
' all non-blank end up in Casse, keyed by their Id as text.
Imports System.Net.NetworkInformation

Public Class clsServerCassaConcession

    Private cNome As String
    Private cDatabase As String = ""
    Private cPathSendMessages As String = ""
    Private oCasse As New Collection
    Private nIdServer As Long = 0

    ''' <summary>
    ''' Derived in PathSendMessages; while it is blank, LoadCasse reads nothing and leaves Casse
    ''' empty.
    ''' </summary>
    Private cFileConfiguraSistema As String = ""

    Public Sub New()
        oCasse.Clear()
    End Sub

    Public Sub New(Nome As String, Database As String, PathSendMessages As String)
        oCasse.Clear()
        Me.Nome = Nome
        Me.Database = Database
        Me.PathSendMessages = PathSendMessages
    End Sub

    Public Property Nome As String
        Get
            Return cNome
        End Get
        Set(Value As String)
            cNome = Value
        End Set
    End Property

    Public Property Database As String
        Get
            Return cDatabase
        End Get
        Set(Value As String)
            cDatabase = Value
        End Set
    End Property

    Public Property PathSendMessages As String
        Get
            Return cPathSendMessages
        End Get
        Set(Value As String)
            ' Example: " \\srv\msg " is trimmed to \\srv\msg, gets a trailing backslash, and the
            ' ini path becomes \\srv\msg\configura_sistema.ini.
            cPathSendMessages = Value.Trim
            If cPathSendMessages.EndsWith("\") = False Then
                cPathSendMessages &= "\"
            End If
            cFileConfiguraSistema = cPathSendMessages & "configura_sistema.ini"
        End Set
    End Property

    ''' <summary>
    ''' Setting this replaces the collection object; LoadCasse clears and refills whichever
    ''' collection is held at that moment.
    ''' </summary>
    Public Property Casse As Collection
        Get
            Return oCasse
        End Get
        Set(Value As Collection)
            oCasse = Value
        End Set
    End Property

    ''' <summary>
    ''' ID Server nella tabella sync_servers - Macchine fideliry in concession
    ''' </summary>
    Public Property IdServer As Long
        Get
            Return nIdServer
        End Get
        Set(value As Long)
            nIdServer = value
        End Set
    End Property

    ''' <summary>
    ''' Returns whether the file exists. PingError is set when the host does not answer, or, for a
    ''' path with a folder part, when that folder is missing. TimeOut is in seconds and is turned
    ''' into milliseconds for the ping.
    ''' </summary>
    Private Function CheckFileConcessionNetworkExist(cFileEsito As String, ByRef PingError As Boolean, TimeOut As Integer) As Boolean
        Dim bRis As Boolean = False
        PingError = False
        Try

            Dim cServer As String = ""
            ' Only UNC paths yield a host name; a local path skips the ping and is checked
            ' directly. Example: \\srv\share\f.ini gives srv.
            If cFileEsito.StartsWith("\\") Then
                If cFileEsito.Substring(2).Contains("\") Then
                    cServer = cFileEsito.Substring(2, cFileEsito.Substring(2).IndexOf("\"))
                Else
                    ' With no further backslash, the whole path is taken and the Replace below
                    ' strips its leading pair.
                    cServer = cFileEsito
                End If
                cServer = cServer.Replace("\\", "")
            End If
            'Per controllare l'esistenza del server uso il ping
            If cServer.Trim <> "" Then
                Dim PingServer As New Ping
                Dim nPing As PingReply
                nPing = PingServer.Send(cServer, TimeOut * 1000)
                If nPing.Status = IPStatus.Success Then
                    If cFileEsito.Substring(2).Contains("\") Then
                        ' The folder up to the last backslash is checked before the file, so an
                        ' unreachable share is reported through PingError rather than as a plain
                        ' missing file.
                        bRis = IO.Directory.Exists(cFileEsito.Substring(0, cFileEsito.LastIndexOf("\")))
                        If bRis Then
                            bRis = IO.File.Exists(cFileEsito)
                        Else
                            PingError = True
                        End If
                    Else
                        bRis = IO.File.Exists(cFileEsito)
                    End If
                Else
                    bRis = False
                    PingError = True
                End If
            Else
                bRis = IO.File.Exists(cFileEsito)
            End If
        Catch ex As Exception
            ' Any exception, including one from Ping.Send for an unresolvable host, gives False
            ' without setting PingError.
            bRis = False
        End Try
        Return bRis
    End Function

    Public Sub LoadCasse()
        Dim cLine As String = ""
        Dim lArchiviRead As Boolean = False
        Dim lCasseRead As Boolean = False
        Dim nIdCassa As Long = 0
        Dim cToCheck As String = ""
        Dim oCassa As clsCassaConcession
        Dim oListCasse As New Collection
        Dim cPathInvio As String = ""
        Dim cPathLog As String = ""
        ' Casse is cleared first, so a missing or unreachable file leaves it empty.
        Casse.Clear()
        If cFileConfiguraSistema.Trim <> "" Then
            Dim bError As Boolean = False
            ' Waits up to three seconds for the ping before giving up on the file.
            If CheckFileConcessionNetworkExist(cFileConfiguraSistema, bError, 3) Then
                For Each cLine In IO.File.ReadAllLines(cFileConfiguraSistema)
                    ' Section headers switch the parser between archive-level settings and
                    ' per-till settings; [ARCHIVI] must stand alone on its line but may use any
                    ' letter case.
                    If cLine.ToUpper = "[ARCHIVI]" Then
                        lArchiviRead = True
                        lCasseRead = False
                        nIdCassa = 0
                    ElseIf cLine.ToUpper.StartsWith("[CASSA ") Then
                        ' Example: [CASSA 12] gives 12. A non-numeric id leaves the previous
                        ' section state in force, so the lines that follow still go to the earlier
                        ' till.
                        cToCheck = cLine.Trim.Replace("[CASSA ", "").Replace("]", "")
                        If IsNumeric(cToCheck) Then
                            nIdCassa = CLng(cToCheck)
                            oCassa = New clsCassaConcession(nIdCassa)
                            oCassa.PathScambioMessaggi = ""
                            oCassa.PathRicezioneMessaggi = ""
                            ' A repeated header for the same id keeps the first object, and keys
                            ' in the later section still update it because nIdCassa points to it.
                            If oListCasse.Contains(nIdCassa.ToString) = False Then
                                oListCasse.Add(oCassa, nIdCassa.ToString)
                            End If
                            lCasseRead = True
                            lArchiviRead = False
                        End If
                    ElseIf lArchiviRead = True Then
                        ' PATH_LOG and PATH_TAS are kept aside; they reach a till only through a
                        ' PATH_INVIO line in its section that is read after them.
                        If cLine.Trim.Trim.StartsWith("PATH_LOG") Then
                            cPathLog = cLine.Trim.Replace("PATH_LOG=", "")
                        ElseIf cLine.Trim.Trim.StartsWith("PATH_TAS") Then
                            cPathInvio = cLine.Trim.Replace("PATH_TAS=", "")
                        End If
                    ElseIf lCasseRead = True Then
                        If cLine.Trim.ToUpper.StartsWith("SERVER=") Then
                            If oListCasse.Contains(nIdCassa.ToString) Then
                                oCassa = oListCasse(nIdCassa.ToString)
                                cToCheck = cLine.Trim.Replace("SERVER=", "")
                                oCassa.Server = cToCheck
                            End If
                        ElseIf cLine.Trim.ToUpper.StartsWith("COMM=") Then
                            If oListCasse.Contains(nIdCassa.ToString) Then
                                oCassa = oListCasse(nIdCassa.ToString)
                                cToCheck = cLine.Trim.Replace("COMM=", "")
                                oCassa.Comm = cToCheck
                            End If
                        ElseIf cLine.Trim.ToUpper.StartsWith("NOME=") Then
                            If oListCasse.Contains(nIdCassa.ToString) Then
                                oCassa = oListCasse(nIdCassa.ToString)
                                cToCheck = cLine.Trim.Replace("NOME=", "")
                                oCassa.Nome = cToCheck
                            End If
                        ElseIf cLine.Trim.ToUpper.StartsWith("OPERATORE_LOGGATO=") Then
                            If oListCasse.Contains(nIdCassa.ToString) Then
                                oCassa = oListCasse(nIdCassa.ToString)
                                cToCheck = cLine.Trim.Replace("OPERATORE_LOGGATO=", "")
                                ' A non-numeric operator value means no operator, which also makes
                                ' the date and time lines below do nothing.
                                If IsNumeric(cToCheck) Then
                                    oCassa.OperatoreLoggato = CLng(cToCheck)
                                Else
                                    oCassa.OperatoreLoggato = 0
                                End If
                            End If
                        ElseIf cLine.Trim.ToUpper.StartsWith("OPERATO_LOGGATO_DATA=") Then
                            If oListCasse.Contains(nIdCassa.ToString) Then
                                oCassa = oListCasse(nIdCassa.ToString)
                                cToCheck = cLine.Trim.Replace("OPERATO_LOGGATO_DATA=", "")
                                If oCassa.OperatoreLoggato > 0 Then
                                    ' Slashes are turned into dashes before CDate parses the value
                                    ' with the current culture.
                                    oCassa.OperatoreLoggatoDataOra = CDate(cToCheck.Replace("/", "-"))
                                End If
                            End If
                        ElseIf cLine.Trim.ToUpper.StartsWith("OPERATO_LOGGATO_ORA=") Then
                            If oListCasse.Contains(nIdCassa.ToString) Then
                                oCassa = oListCasse(nIdCassa.ToString)
                                cToCheck = cLine.Trim.Replace("OPERATO_LOGGATO_ORA=", "")
                                If oCassa.OperatoreLoggato > 0 Then
                                    ' Rebuilds the stored date as dd-MM-yyyy and appends the time,
                                    ' so it relies on the date line coming first; otherwise the
                                    ' day, month and year of the Date default are used.
                                    oCassa.OperatoreLoggatoDataOra = CDate(Format(oCassa.OperatoreLoggatoDataOra.Day, "00") & "-" & Format(oCassa.OperatoreLoggatoDataOra.Month, "00") & "-" & Format(oCassa.OperatoreLoggatoDataOra.Year, "0000") & " " & cToCheck)
                                End If
                            End If
                        ElseIf cLine.Trim.Trim.StartsWith("PATH_INVIO") Then
                            If oListCasse.Contains(nIdCassa.ToString) Then
                                oCassa = oListCasse(nIdCassa.ToString)
                                ' The PATH_INVIO value on the line itself is ignored; the till
                                ' receives the archive-level PATH_TAS and PATH_LOG values instead.
                                oCassa.PathScambioMessaggi = cPathInvio
                                oCassa.PathRicezioneMessaggi = cPathLog
                            End If
                        End If
                    End If
                Next
                For Each oCassa In oListCasse
                    ' Tills failing any of these checks are dropped, and those kept are added in
                    ' the order their ids first appeared.
                    If oCassa.Server.Trim <> "" AndAlso oCassa.Nome.Trim <> "" AndAlso oCassa.Comm.Trim <> "" AndAlso oCassa.PathRicezioneMessaggi.Trim <> "" AndAlso oCassa.PathScambioMessaggi.Trim <> "" Then
                        If Casse.Contains(oCassa.Id.ToString) = False Then
                            Casse.Add(oCassa, oCassa.Id.ToString)
                        End If
                    End If
                Next
            End If
        End If
    End Sub

End Class
