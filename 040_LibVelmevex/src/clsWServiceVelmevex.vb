' Runs one pass of a job that finds ticket sales whose presale code starts with TKJ inside a
' configurable time window, asks an external server through MdlWinsock for a seal for each one,
' and marks sealed sales TKX while recording a transaction row. LoadConfigFile reads the window
' and the frequency from an ini file beside the assembly; StartTask reloads it at every run and
' uses the same offsets to build its SQL. StartTask then walks a fixed chain of steps, each
' guarded by a shared success flag and by the stop flags, so the first failure skips everything
' after it except closing the connection. Between steps WaitPausa blocks on the pause, restore and
' stop requests set through the public properties. Progress and failures go out through three
' events, and ErrorCode and ErrorDesc keep the last error code and text.
Imports System.Threading
Imports System.ComponentModel
Imports System.IO

Public Class clsWServiceVelmevex
    'ELENCO VARIABLI ERRORI
    Private nError As Long = 0
    Private cError As String = ""
    ''' <summary>
    ''' Set to Now when StartTask starts and when it ends.
    ''' </summary>
    Private dStart As Date = Nothing
    Private dStop As Date = Nothing
    ''' <summary>
    ''' The three Requested flags are inputs that callers write through the properties. lRunning,
    ''' lPaused and lStopped are the state that WaitPausa and StartTask derive from those inputs.
    ''' </summary>
    Private lPauseRequested As Boolean = False
    Private lRestoreRequested As Boolean = False
    Private lStoprequested As Boolean = False
    Private lRunning As Boolean = False
    Private lPaused As Boolean = False
    Private lStopped As Boolean = False
    ''' <summary>
    ''' Holds the Params string last passed to StartTask, which is used as the data source of the
    ''' connection.
    ''' </summary>
    Private cParamas As String = ""
    Private cName As String = ""
    'CONFIGURABILI
    'Parametri per eseguire la query
    Public Frequenza As Decimal = 1 'Parametro espresso in minuti
    ''' <summary>
    ''' Lower bound of the ticket window, read as days, hours and minutes back from now. The flag
    ''' becomes True only when at least one part is greater than zero, so whenever it is set the SQL
    ''' term built from the parts is never empty.
    ''' </summary>
    Private lDataOraMIN As Boolean = False
    Private nGGIni As Decimal = 0
    Private nHHIni As Decimal = 0
    Private nMIIni As Decimal = 0
    ''' <summary>
    ''' Upper bound of the ticket window, read as days, hours and minutes forward from now. It
    ''' follows the same rule: the flag is True only if some part is above zero, and otherwise the
    ''' window has no upper limit.
    ''' </summary>
    Private lDataOraMAX As Boolean = False
    Private nGGFin As Decimal = 0
    Private nHHFin As Decimal = 0
    Private nMIFin As Decimal = 0
    ''' <summary>
    ''' Loads the configuration as soon as the object exists. Event handlers can only be attached
    ''' after New returns, so the InfoMessage events raised here are not received by anyone.
    ''' StartTask raises them again when it reloads the file.
    ''' </summary>
    Public Sub New()
        LoadConfigFile()
    End Sub
    Public ReadOnly Property ErrorCode() As Long
        Get
            Return nError
        End Get
    End Property
    Public ReadOnly Property ErrorDesc() As String
        Get
            Return cError
        End Get
    End Property
    ''' <summary>
    ''' Every log line and error goes through these three events. ErrorMessage carries the exception
    ''' only from StartTask's outer catch and from GetIdSessione; other failures pass Nothing.
    ''' </summary>
    Public Event InfoMessage(ByVal sender As clsWServiceVelmevex, ByVal Text As String)
    Public Event DebugMessage(ByVal sender As clsWServiceVelmevex, ByVal Text As String)
    Public Event ErrorMessage(ByVal sender As clsWServiceVelmevex, ByVal Text As String, ByVal ex As Exception)
    Public ReadOnly Property IsRunning() As Boolean
        Get
            Return lRunning
        End Get
    End Property
    ''' <summary>
    ''' StopRequested, PauseRequested and RestoreRequested are polled by WaitPausa and tested before
    ''' each step of StartTask. StartTask sets all three to False when it starts, so any request
    ''' made before the run begins is discarded.
    ''' </summary>
    Public Property StopRequested() As Boolean
        Get
            Return lStoprequested
        End Get
        Set(ByVal value As Boolean)
            lStoprequested = value
        End Set
    End Property
    Public Property PauseRequested() As Boolean
        Get
            Return lPauseRequested
        End Get
        Set(ByVal value As Boolean)
            lPauseRequested = value
        End Set
    End Property
    Public Property RestoreRequested() As Boolean
        Get
            Return lRestoreRequested
        End Get
        Set(ByVal value As Boolean)
            lRestoreRequested = value
        End Set
    End Property
    ''' <summary>
    ''' Does nothing unless a pause was requested. It then clears that request and blocks the
    ''' calling thread, checking once a second, until a restore or stop request arrives. The flags
    ''' must therefore be set from another thread while StartTask is waiting here.
    ''' </summary>
    Private Sub WaitPausa()
        If lPauseRequested Then
            lRunning = False
            lPaused = True
            lPauseRequested = False
            RaiseEvent InfoMessage(Me, "Paused")
            ' A restore flag that is still set from earlier makes this loop end at once, so such a
            ' pause finishes immediately.
            While Not (lRestoreRequested) AndAlso Not (lStoprequested)
                System.Threading.Thread.Sleep(1000)
            End While
            lPaused = False
            ' When stop and restore are both set, stop wins. The method sets lStopped, which makes
            ' every later guard in StartTask skip its step.
            If lStoprequested Then
                lRunning = False
                lStopped = True
                RaiseEvent InfoMessage(Me, "Stopped")
            Else
                lRunning = True
                lPaused = False
                If lRestoreRequested Then
                    RaiseEvent InfoMessage(Me, "Restarted")
                    lRestoreRequested = False
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns the folder of the executing assembly without a trailing separator. This is the same
    ''' folder where LoadConfigFile looks for the ini file.
    ''' </summary>
    Public Function GetPathFileConfigName() As String
        Dim fileInfo As System.IO.FileInfo = New System.IO.FileInfo(System.Reflection.Assembly.GetExecutingAssembly.Location)
        Return fileInfo.Directory.FullName
    End Function
    ''' <summary>
    ''' Builds the same ini path that LoadConfigFile reads. It returns an empty string if the
    ''' assembly location cannot be resolved.
    ''' </summary>
    Public Function GetFileConfigName() As String
        Try
            Dim fileInfo As System.IO.FileInfo = New System.IO.FileInfo(System.Reflection.Assembly.GetExecutingAssembly.Location)
            Dim FileDir As String = fileInfo.Directory.FullName & "\"
            Return FileDir & "LisVelmevex.ini"
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Defaults are restored first, so a missing file, a missing key or an unreadable file leaves a
    ''' frequency of 1 minute and no explicit window bounds. Each line has the form
    ''' &lt;KEY&gt;:value, unknown keys are ignored, and any exception while reading is swallowed so
    ''' the defaults stand.
    ''' </summary>
    Public Sub LoadConfigFile()
        Frequenza = 1
        lDataOraMIN = False
        lDataOraMAX = False
        nGGIni = 0
        nHHIni = 0
        nMIIni = 0
        nGGFin = 0
        nHHFin = 0
        nMIFin = 0
        Try
            Dim fileInfo As System.IO.FileInfo = New System.IO.FileInfo(System.Reflection.Assembly.GetExecutingAssembly.Location)
            Dim FileDir As String = fileInfo.Directory.FullName
            Dim FileName As String = FileDir & "\LisVelmevex.ini"
            If System.IO.File.Exists(FileName) Then
                Dim aLines() As String = System.IO.File.ReadAllLines(FileName)
                Dim line, Var, Val As String
                Dim vCalPassati(), vCalFuturi() As String
                For Each line In aLines
                    Var = ""
                    Val = ""
                    ' The key runs from the start of the line through ">:" and the value is the
                    ' rest. For example "<FREQUENZA>:5" gives Var "<FREQUENZA>:" and Val "5". Any
                    ' text before "<" becomes part of the key, so that line matches no Case.
                    If line.Contains("<") AndAlso line.Contains(">:") Then
                        Var = line.Substring(0, line.IndexOf(">:") + 2)
                        Val = line.Substring(Var.Length)
                    End If
                    Select Case Var
                        Case "<FREQUENZA>:"
                            ' Only values from 1 to 1440 minutes, which is one day, are accepted.
                            ' Anything else keeps the default of 1.
                            If IsNumeric(Val) Then
                                If Decimal.Parse(Val) >= 1 AndAlso Decimal.Parse(Val) <= 1440 Then
                                    Frequenza = Decimal.Parse(Val)
                                End If
                            End If
                        ' The value has the form days.hours.minutes and must split into exactly
                        ' three parts. For example "1.2.30" means 1 day, 2 hours and 30 minutes
                        ' back. A part that is not numeric stays 0. If the key is repeated, later
                        ' lines overwrite the parts they parse, and the flag stays True once it
                        ' has been set.
                        Case "<CALENDARI_PASSATI>:"
                            If Val.Contains(".") Then
                                vCalPassati = Val.Split("."c)
                                If vCalPassati.Length = 3 Then
                                    If IsNumeric(vCalPassati(0)) Then
                                        nGGIni = Decimal.Parse(vCalPassati(0))
                                    End If
                                    If IsNumeric(vCalPassati(1)) Then
                                        nHHIni = Decimal.Parse(vCalPassati(1))
                                    End If
                                    If IsNumeric(vCalPassati(2)) Then
                                        nMIIni = Decimal.Parse(vCalPassati(2))
                                    End If
                                    If nGGIni > 0 OrElse nHHIni > 0 OrElse nMIIni > 0 Then
                                        lDataOraMIN = True
                                    End If
                                End If
                            End If
                        ' Same days.hours.minutes format, but counted forward from now. "0.0.0" or
                        ' a value without a dot leaves the window open-ended.
                        Case "<CALENDARI_FUTURI>:"
                            If Val.Contains(".") Then
                                vCalFuturi = Val.Split("."c)
                                If vCalFuturi.Length = 3 Then
                                    If IsNumeric(vCalFuturi(0)) Then
                                        nGGFin = Decimal.Parse(vCalFuturi(0))
                                    End If
                                    If IsNumeric(vCalFuturi(1)) Then
                                        nHHFin = Decimal.Parse(vCalFuturi(1))
                                    End If
                                    If IsNumeric(vCalFuturi(2)) Then
                                        nMIFin = Decimal.Parse(vCalFuturi(2))
                                    End If
                                    If nGGFin > 0 OrElse nHHFin > 0 OrElse nMIFin > 0 Then
                                        lDataOraMAX = True
                                    End If
                                End If
                            End If
                        Case Else
                    End Select
                Next line
            End If
        Catch ex As Exception
        End Try
        'notify
        RaiseEvent InfoMessage(Me, "Frequenza di controllo ogni " & Frequenza.ToString & " minuti.")
        ' The lower bound is always logged, because GetDataOraMin falls back to one hour ago. The
        ' upper bound is logged only when it is configured.
        Dim dDataOra As DateTime = Me.GetDataOraMin
        RaiseEvent InfoMessage(Me, "Calendari: per gli eventi a partire da " & dDataOra.ToLongDateString & " " & dDataOra.ToLongTimeString)
        If lDataOraMAX Then
            dDataOra = Me.GetDataOraMax
            RaiseEvent InfoMessage(Me, "Calendari fino al " & dDataOra.ToLongDateString & " " & dDataOra.ToLongTimeString)
        Else
            RaiseEvent InfoMessage(Me, "Calendari: per tutti gli eventi futuri.")
        End If
    End Sub
    ''' <summary>
    ''' Subtracts the configured offsets from the local clock. With "1.2.30" at 12:00 the result is
    ''' 09:30 of the previous day. When no lower bound is configured it returns one hour ago, which
    ''' matches the sysdate - 60/1440 default that StartTask puts in its SQL.
    ''' </summary>
    Private Function GetDataOraMin() As DateTime
        Dim dDataOra As DateTime = Now
        If lDataOraMIN Then
            dDataOra = dDataOra.AddDays(Decimal.Negate(nGGIni))
            dDataOra = dDataOra.AddHours(Decimal.Negate(nHHIni))
            dDataOra = dDataOra.AddMinutes(Decimal.Negate(nMIIni))
        Else
            dDataOra = dDataOra.AddHours(-1)
        End If
        Return dDataOra
    End Function
    ''' <summary>
    ''' Adds the forward offsets to the local clock. It returns Now unchanged when no upper bound is
    ''' set, and LoadConfigFile only calls it when one is set.
    ''' </summary>
    Private Function GetDataOraMax() As DateTime
        Dim dDataOra As DateTime = Now
        If lDataOraMAX Then
            dDataOra = dDataOra.AddDays(nGGFin)
            dDataOra = dDataOra.AddHours(nHHFin)
            dDataOra = dDataOra.AddMinutes(nMIFin)
        End If
        Return dDataOra
    End Function
    ''' <summary>
    ''' Performs one full pass on the caller's thread and returns only when the pass is finished.
    ''' Params is the data source name used for the connection. Every step after the connection
    ''' checks lCloseOk and the stop flags, so the first failure or stop skips the remaining steps.
    ''' The connection is still closed, and lRunning always ends False.
    ''' </summary>
    Public Sub StartTask(ByVal Params As String, ByVal cPath As String)
        lRunning = True
        cParamas = Params
        lPaused = False
        lStopped = False
        lStoprequested = False
        lPauseRequested = False
        lRestoreRequested = False
        nError = 0
        cError = ""
        dStart = Now
        'object declaration
        Dim cIpAddress As String = "", cLogin As String = "", cPassword As String = ""
        Dim lSessioni As Boolean = True
        Dim nPort As Long = 0
        Dim nIdCassa As Long = 0, nIdOperatore As Long = 0
        Dim nIdVend As Double = 0
        Dim nIdSessione As Long = 0, oSocketsMod As MdlWinsock = Nothing
        Dim cQuery As String = ""
        Dim oConn As Priradex.Data.IConnection = Nothing
        Dim oRs As Priradex.Data.IRecordSet = Nothing, lCloseOk As Boolean = True

        'PARTE 1 -> CONNESSIONE CON IL DATABASE
        'ci sono i parametri per chiudere le sessioni vecchie?
        LoadConfigFile()
        ' The configuration was reloaded just above, so edits to the ini file take effect at the
        ' next run.
        Try
            'PARTE 3 -> APERTURA CONNESSIONE CON IL DATABASE
            oConn = New Priradex.Data.oracle.CConnectionOracle
            ' The data source comes from the trimmed Params. The same string is passed again to
            ' MdlWinsock further down.
            oConn.ConnectionString = "user=cinema;password=DB_PASSWORD_PLACEHOLDER;data source=" & Params.Trim & ";"
            RaiseEvent DebugMessage(Me, "Apertura Connessione...")
            Try
                ' An exception from Open is treated the same as a False result: error 1, and none
                ' of the later steps run.
                lCloseOk = oConn.Open()
            Catch ex As Exception
                lCloseOk = False
            End Try
            If Not lCloseOk Then
                nError = 1
                cError = "Connessione Fallita."
                RaiseEvent ErrorMessage(Me, cError, Nothing)
            End If
            If lCloseOk Then
                RaiseEvent DebugMessage(Me, "Connessione Aperta.")
                'PARTE 4 -> CONTROLLO IN PAUSA
                WaitPausa()
                'PARTE 5a -> RECUPERO INFORMAZIONI
                If lCloseOk AndAlso Not (lStoprequested) AndAlso Not (lStopped) Then
                    ' RecordCount equals 2 only when both session tables exist for this user.
                    ' Sessions are used only if both exist and the ABILITAZIONE_SESSIONI parameter
                    ' is ABILITATO. When lSessioni is False, old sessions are not closed,
                    ' nIdSessione stays 0, and every transaction row is written with session 0.
                    cQuery = "select table_name from user_tables where table_name = 'MM_SESSIONI' or table_name = 'MM_OPERATIVITA_ESERCIZIO'"
                    oRs = oConn.ExecuteQuery(cQuery)
                    If Not (oRs.EOF) AndAlso oRs.RecordCount = 2 Then
                        oRs.Close()
                        cQuery = "select property_value from parametri_cassa where property_name = 'ABILITAZIONE_SESSIONI' and property_value = 'ABILITATO'"
                        oRs = oConn.ExecuteQuery(cQuery)
                        If Not (oRs.EOF) Then
                            'chiusura sessione giorni precedenti
                            lSessioni = True
                        Else
                            lSessioni = False
                        End If
                    Else
                        lSessioni = False
                    End If
                    ' Closes whichever recordset is current: the table check, or the parameter
                    ' query that replaced it.
                    oRs.Close()
                End If
                If lCloseOk AndAlso Not (lStoprequested) AndAlso Not (lStopped) Then
                    RaiseEvent DebugMessage(Me, "Inizializzazione parametri richiesta sigillo:")
                    ' The server endpoint is taken from the first row of smart_socket. A missing
                    ' row or a null ip or port sets error 2.
                    cQuery = "select "
                    cQuery = cQuery & " ip, port "
                    cQuery = cQuery & " from"
                    cQuery = cQuery & " smart_socket"
                    oRs = oConn.ExecuteQuery(cQuery)
                    lCloseOk = Not (oRs.EOF)
                    If lCloseOk Then
                        lCloseOk = Not (oRs.Fields("ip").IsNull) And Not (oRs.Fields("port").IsNull)
                    End If
                    If lCloseOk Then
                        cIpAddress = oRs.Fields("ip").Value.ToString
                        ' The port is read as Long but passed to MdlWinsock through CInt, so the
                        ' stored value has to fit in an Integer.
                        nPort = CLng(oRs.Fields("port").Value)
                        RaiseEvent DebugMessage(Me, "IP " & cIpAddress & "  Porta " & nPort.ToString)
                    Else
                        nError = 2
                        cError = "Errore: impossibile trovare IP e Porta per server fiscale."
                        RaiseEvent ErrorMessage(Me, cError, Nothing)
                    End If
                    oRs.Close()
                End If
                If lCloseOk Then
                    WaitPausa()
                End If
                If lCloseOk AndAlso Not (lStoprequested) AndAlso Not (lStopped) Then
                    RaiseEvent DebugMessage(Me, "Iniziliazzazione LOGIN, PASSWORD e CASSA per richieste sigillo:")
                    RaiseEvent DebugMessage(Me, System.Environment.MachineName.ToUpper.Trim)
                    ' The login, password and cash desk are looked up for the fixed cash desk id 2
                    ' through its link to smart_client. No row gives error 4, and a null field
                    ' gives error 3.
                    cQuery = "select"
                    cQuery = cQuery & " cs.idcassa,"
                    cQuery = cQuery & " sc.client_id as login,"
                    cQuery = cQuery & " sc.pwd as password"
                    cQuery = cQuery & " from"
                    cQuery = cQuery & " casse cs, smart_client_casse scc, smart_client sc"
                    cQuery = cQuery & " where"
                    cQuery = cQuery & " cs.idcassa = 2"
                    cQuery = cQuery & " and"
                    cQuery = cQuery & " cs.idcassa = scc.idcassa"
                    cQuery = cQuery & " and"
                    cQuery = cQuery & " scc.idclient = sc.idclient"
                    oRs = oConn.ExecuteQuery(cQuery)
                    lCloseOk = Not (oRs.EOF)
                    If lCloseOk Then
                        lCloseOk = Not (oRs.Fields("login").IsNull) And Not (oRs.Fields("password").IsNull) And Not (oRs.Fields("idcassa").IsNull)
                        If lCloseOk Then
                            cLogin = oRs.Fields("login").Value.ToString
                            cPassword = oRs.Fields("password").Value.ToString
                            nIdCassa = CLng(oRs.Fields("idcassa").Value)
                            ' The password is logged as stars of the same length: "abc" shows as
                            ' "***". An empty password still shows one "*", because PadRight never
                            ' shortens the starting string.
                            RaiseEvent DebugMessage(Me, "Login " & cLogin & "  Password " & "*".PadRight(cPassword.Length, "*"c) & "  IdCassa " & nIdCassa.ToString)
                        Else
                            nError = 3
                            cError = "Errore: Configurare il client per richieste sigillo per la cassa Internet."
                            RaiseEvent ErrorMessage(Me, cError, Nothing)
                        End If
                    Else
                        nError = 4
                        cError = "Errore: Configurare la cassa Internet in regia e/o il client di connessione al server fiscale."
                        RaiseEvent ErrorMessage(Me, cError, Nothing)
                    End If
                    oRs.Close()
                End If
                If lCloseOk Then
                    WaitPausa()
                End If
                If lCloseOk AndAlso Not (lStoprequested) AndAlso Not (lStopped) Then
                    RaiseEvent DebugMessage(Me, "Inizializzazione operatore con login " & System.Environment.MachineName.ToUpper.Trim)
                    ' The operator is matched by the machine name in upper case, with single
                    ' quotes doubled so the string literal stays valid. A missing row and a null
                    ' id both give error 5. The id found here is later written, negated, into the
                    ' sales rows.
                    cQuery = "select idoperatore FROM OPERATORI where "
                    cQuery = cQuery & " login = '" & System.Environment.MachineName.ToUpper.Trim.Replace("'", "''") & "'"
                    oRs = oConn.ExecuteQuery(cQuery)
                    lCloseOk = Not (oRs.EOF)
                    If lCloseOk Then
                        lCloseOk = Not (oRs.Fields("idoperatore").IsNull)
                        If lCloseOk Then
                            nIdOperatore = CLng(oRs.Fields("idoperatore").Value)
                            RaiseEvent DebugMessage(Me, cError)
                        Else
                            nError = 5
                            cError = "Errore: Creare un operatore con login " & System.Environment.MachineName.ToUpper.Trim
                            RaiseEvent ErrorMessage(Me, cError, Nothing)
                        End If
                    Else
                        nError = 5
                        cError = "Errore: Creare un operatore con login " & System.Environment.MachineName.ToUpper.Trim
                        RaiseEvent ErrorMessage(Me, cError, Nothing)
                    End If
                    oRs.Close()
                End If
                If lCloseOk Then
                    WaitPausa()
                End If
                'PARTE 5b -> CHIUDI SESSIONI GIORNI PRECEDENTI
                If lCloseOk AndAlso Not (lStoprequested) AndAlso Not (lStopped) Then
                    If lSessioni Then
                        RaiseEvent DebugMessage(Me, "Chiusura eventuali sessioni dei giorni precedenti:")
                        lCloseOk = CloseOldSessioni(oConn)
                    End If
                End If
                'PARTE 5c -> RECUPERO SESSIONE ATTUALE
                nIdSessione = 0
                ' With sessions enabled a positive session id is required. Without them the run
                ' goes on with session 0.
                If lCloseOk AndAlso Not (lStoprequested) AndAlso Not (lStopped) Then
                    If lSessioni Then
                        nIdSessione = GetIdSessione(oConn)
                        lCloseOk = nIdSessione > 0
                    Else
                        lCloseOk = True
                    End If
                End If
                If lCloseOk AndAlso Not (lStoprequested) AndAlso Not (lStopped) Then
                    ' The endpoint, credentials, connection string and the open connection are
                    ' handed to MdlWinsock, which performs every seal check and seal request in
                    ' the loop below.
                    oSocketsMod = New MdlWinsock(cIpAddress, CInt(nPort), cLogin, cPassword, "user=cinema;password=DB_PASSWORD_PLACEHOLDER;data source=" & Params.Trim & ";", oConn)
                    lCloseOk = oSocketsMod IsNot Nothing
                    If Not (lCloseOk) Then
                        nError = 12
                        cError = "Errore: inizializzazione Socket con server fiscale fallita."
                        RaiseEvent ErrorMessage(Me, cError, Nothing)
                    End If
                End If
                If lCloseOk Then
                    WaitPausa()
                End If
                ' Selects the sales to seal: presale code starting with TKJ, at least one ticket,
                ' tipo other than 'A', joined to calendario on idcalend and filtered on the show
                ' time. Sales already turned into TKX drop out of later runs.
                If lCloseOk AndAlso Not (lStoprequested) AndAlso Not (lStopped) Then
                    'PARTE 5d -> LETTURA DI TUTTI I BIGLIETTI DA EMETTERE TKJ
                    'Simile in MM_REQUEST_SIGILLO
                    cQuery = " select"
                    cQuery = cQuery & vbNewLine & " v.idvend"
                    cQuery = cQuery & vbNewLine & " from"
                    cQuery = cQuery & vbNewLine & " vendite v, calendario c"
                    cQuery = cQuery & vbNewLine & " where"
                    cQuery = cQuery & vbNewLine & " substr(v.nomepre,1,3) = 'TKJ'"
                    cQuery = cQuery & vbNewLine & " and"
                    cQuery = cQuery & vbNewLine & " v.num_bigl > 0"
                    cQuery = cQuery & vbNewLine & " and"
                    cQuery = cQuery & vbNewLine & " v.tipo <> 'A'"
                    ' In the database's date arithmetic 1 equals one day, so 60/1440 is one hour.
                    ' With "1.2.30" the clause becomes "sysdate - ( + (1) + (2 / 24) + (30 / 1440)
                    ' )". Replacing "," with "." keeps decimals valid SQL under a comma culture,
                    ' so 1,5 becomes 1.5.
                    If Not (lDataOraMIN) Then
                        cQuery = cQuery & vbNewLine & " and"
                        cQuery = cQuery & vbNewLine & " c.data_ora >= sysdate - (60 / 1440)"
                    Else
                        cQuery = cQuery & vbNewLine & " and"
                        cQuery = cQuery & vbNewLine & " c.data_ora >= sysdate - ( "
                        If nGGIni > 0 Then
                            cQuery = cQuery & " + (" & nGGIni.ToString.Replace(",", ".") & ")"
                        End If
                        If nHHIni > 0 Then
                            cQuery = cQuery & " + (" & nHHIni.ToString.Replace(",", ".") & " / 24)"
                        End If
                        If nMIIni > 0 Then
                            cQuery = cQuery & " + (" & nMIIni.ToString.Replace(",", ".") & " / 1440)"
                        End If
                        cQuery = cQuery & " )"
                    End If
                    ' Same construction for the upper bound, added only when it is configured. The
                    ' flag guarantees at least one term between the parentheses.
                    If lDataOraMAX Then
                        cQuery = cQuery & vbNewLine & " and"
                        cQuery = cQuery & vbNewLine & " c.data_ora <= sysdate + ( "
                        If nGGFin > 0 Then
                            cQuery = cQuery & vbNewLine & " + (" & nGGFin.ToString.Replace(",", ".") & ")"
                        End If
                        If nHHFin > 0 Then
                            cQuery = cQuery & vbNewLine & " + (" & nHHFin.ToString.Replace(",", ".") & " / 24)"
                        End If
                        If nMIFin > 0 Then
                            cQuery = cQuery & vbNewLine & " + (" & nMIFin.ToString.Replace(",", ".") & " / 1440)"
                        End If
                        cQuery = cQuery & vbNewLine & " )"
                    End If
                    cQuery = cQuery & vbNewLine & " and"
                    cQuery = cQuery & vbNewLine & " v.idcalend = c.idcalend"
                    RaiseEvent DebugMessage(Me, "Query di ricerca : " & cQuery)
                    oRs = oConn.ExecuteQuery(cQuery)
                    ' Either an empty result or a zero count means there is nothing to seal in
                    ' this run.
                    If oRs.EOF OrElse oRs.RecordCount = 0 Then
                        RaiseEvent DebugMessage(Me, "Nessun biglietto da sigillare.")
                    Else
                        Dim nCount As Long = 0, nTotal As Long = 0
                        nTotal = CLng(oRs.RecordCount)
                        ' Only the wording changes, singular or plural, depending on the count.
                        If nTotal > 1 Then
                            RaiseEvent InfoMessage(Me, "Trovati " & nTotal.ToString & " biglietti da sigillare.")
                        Else
                            RaiseEvent InfoMessage(Me, "Trovato " & nTotal.ToString & " biglietto da sigillare.")
                        End If
                        oRs.MoveFirst()
                        ' The loop ends at the first ticket that fails, or when a stop arrives.
                        ' Unprocessed sales stay TKJ and are picked up again by the next run.
                        While Not (oRs.EOF) AndAlso lCloseOk AndAlso Not (lStoprequested) AndAlso Not (lStopped)
                            nCount += 1
                            nIdVend = CDbl(oRs.Fields("idvend").Value)
                            Dim lExist As Boolean = False
                            Dim lInUso As Boolean = False
                            RaiseEvent InfoMessage(Me, "IdVend " & nIdVend.ToString.Trim & "  (" & nCount.ToString.Trim & " di " & nTotal.ToString.Trim & ") verifica esistenza del sigillo.")
                            ' When this check returns True, the ticket is not sent again. The
                            ' branches below read lExist and lInUso, and only the case with lExist
                            ' True and lInUso False updates the sale.
                            If oSocketsMod.WinsockEsisteSigillo(nIdVend, lExist, lInUso) Then
                                If lExist And lInUso Then
                                    RaiseEvent InfoMessage(Me, "IdVend " & nIdVend.ToString.Trim & "  (" & nCount.ToString.Trim & " di " & nTotal.ToString.Trim & ") BIGLIETTO SIGILLATO e ANNULLATO PRECEDENTEMENTE.")
                                ElseIf lExist And Not (lInUso) Then
                                    RaiseEvent InfoMessage(Me, "IdVend " & nIdVend.ToString.Trim & "  (" & nCount.ToString.Trim & " di " & nTotal.ToString.Trim & ") BIGLIETTO SIGILLATO PRECEDENTEMENTE: Procedo nell'aggiornamento della vendita.")
                                    ' Marks the sale as done: the emission date becomes the server
                                    ' time, and the prefix is swapped while the rest is kept
                                    ' (TKJ123 becomes TKX123). ning_emessi gets the negated
                                    ' operator id, so operator 7 is written as -7. The change is
                                    ' committed before the transaction row is created.
                                    cQuery = "update vendite"
                                    cQuery = cQuery & " set"
                                    cQuery = cQuery & " data_emi = sysdate,"
                                    cQuery = cQuery & " nomepre = 'TKX'||substr(nomepre,4),"
                                    cQuery = cQuery & " ning_emessi = " & -CDbl(nIdOperatore.ToString)
                                    cQuery = cQuery & " where"
                                    cQuery = cQuery & " idvend = " & nIdVend.ToString
                                    oConn.ExecuteNonQuery(cQuery, False)
                                    oConn.ExecuteNonQuery("commit", False)
                                    'devo creare il record dell'idtransaction
                                    lCloseOk = CreateIdTransaction(oConn, CLng(nIdVend), nIdSessione)
                                ElseIf Not (lExist) And lInUso Then
                                    RaiseEvent InfoMessage(Me, "IdVend " & nIdVend.ToString.Trim & "  (" & nCount.ToString.Trim & " di " & nTotal.ToString.Trim & ") BIGLIETTO DI CUI SI TROVA SOLO IL SIGILLO DI ANNULLO.")
                                ElseIf Not (lExist) And Not (lInUso) Then
                                    RaiseEvent InfoMessage(Me, "IdVend " & nIdVend.ToString.Trim & "  (" & nCount.ToString.Trim & " di " & nTotal.ToString.Trim & ") BIGLIETTO NON SIGILLATO (caso non possibile).")
                                End If
                            Else
                                RaiseEvent InfoMessage(Me, "IdVend " & nIdVend.ToString.Trim & "  (" & nCount.ToString.Trim & " di " & nTotal.ToString.Trim & ") aggiornamento data di emissione.")
                                ' When the check returns False, the emission date is written and
                                ' committed before the seal request is sent.
                                cQuery = "update vendite set data_emi = sysdate where idvend = " & nIdVend.ToString
                                oConn.ExecuteNonQuery(cQuery, False)
                                oConn.ExecuteNonQuery("commit", False)
                                'PARTE 5e -> INVIO DELLA RICHIESTA DEL SIGILLO
                                RaiseEvent InfoMessage(Me, "Invio richiesta di sigillo:")
                                Dim nDelete1 As Integer = 0, nDelete2 As Integer = 0
                                ' Rebuilds this sale's rows in prestazioni_complementari from the
                                ' prestazioni_biglietto row of its ticket. Null codes become a
                                ' blank and null amounts become 0. nDelete2 holds the count of
                                ' inserted rows and is used only for the message.
                                cQuery = "delete from prestazioni_complementari where idvend = " & nIdVend.ToString
                                nDelete1 = oConn.ExecuteNonQuery(cQuery, False)
                                cQuery = "insert into prestazioni_complementari"
                                cQuery = cQuery & " select " & nIdVend.ToString & ","
                                cQuery = cQuery & " nvl(codiceprestazione1,' '),"
                                cQuery = cQuery & " nvl(importoprestazione1,0),"
                                cQuery = cQuery & " nvl(codiceprestazione2,' '),"
                                cQuery = cQuery & " nvl(importoprestazione2,0),"
                                cQuery = cQuery & " nvl(codiceprestazione3,' '),"
                                cQuery = cQuery & " nvl(importoprestazione3,0)"
                                cQuery = cQuery & " from prestazioni_biglietto"
                                cQuery = cQuery & " where"
                                cQuery = cQuery & " idbiglietto = (select idbiglietto from vendite where idvend = " & nIdVend.ToString & ")"
                                nDelete2 = oConn.ExecuteNonQuery(cQuery, False)
                                oConn.ExecuteNonQuery("commit", False)
                                If nDelete1 > 0 Then
                                    RaiseEvent InfoMessage(Me, "Eliminato IDVEND da PRESTAZIONI_COMPLEMENTARI.")
                                End If
                                If nDelete2 > 0 Then
                                    RaiseEvent InfoMessage(Me, "Inserito IDVEND in PRESTAZIONI_COMPLEMENTARI.")
                                End If
                                ' If the request reports failure, existence is checked again. The
                                ' ticket still counts as sealed when a seal exists and is not in
                                ' use.
                                lCloseOk = oSocketsMod.GetSigilloBiglietto(nIdVend)
                                If Not (lCloseOk) Then
                                    Dim lExistAfter As Boolean = oSocketsMod.WinsockEsisteSigillo(nIdVend, lExist, lInUso)
                                    lCloseOk = lExist And Not (lInUso)
                                End If
                                ' On success the sale gets the same TKX update and transaction row
                                ' as the already-sealed case. On failure the code is set to error
                                ' 7 and the loop ends.
                                If lCloseOk Then
                                    RaiseEvent InfoMessage(Me, "Sigillo OK: aggiornamento IdCassa " & nIdCassa.ToString & "  IdOperatore " & nIdOperatore.ToString)
                                    cQuery = "update vendite"
                                    cQuery = cQuery & " set"
                                    cQuery = cQuery & " data_emi = sysdate,"
                                    cQuery = cQuery & " nomepre = 'TKX'||substr(nomepre,4),"
                                    cQuery = cQuery & " ning_emessi = " & -CDbl(nIdOperatore.ToString)
                                    cQuery = cQuery & " where"
                                    cQuery = cQuery & " idvend = " & nIdVend.ToString
                                    oConn.ExecuteNonQuery(cQuery, False)
                                    oConn.ExecuteNonQuery("commit", False)
                                    lCloseOk = CreateIdTransaction(oConn, CLng(nIdVend), nIdSessione)
                                Else
                                    nError = 7
                                    cError = "Errore nella richiesta del sigillo."
                                    lCloseOk = False
                                    RaiseEvent InfoMessage(Me, cError)
                                End If
                                ' A pause is honoured after each ticket that is sealed
                                ' successfully.
                                If lCloseOk Then
                                    WaitPausa()
                                End If
                            End If
                            'vado avanti con il bigletto successivo
                            oRs.MoveNext()
                        End While
                    End If
                    oRs.Close()
                End If
                'PARTE 5f -> CONTROLLO PER STOP
                If lStoprequested Or lStopped Then
                    lRunning = False
                    lStopped = True
                    RaiseEvent InfoMessage(Me, "Stopped")
                End If
                'PARTE 7 -> CHIUSURA CONNESSIONE CON DATABASE
                RaiseEvent DebugMessage(Me, "Chiusura Connessione...")
                oConn.Close()
                RaiseEvent DebugMessage(Me, "Connessione Chiusa.")
            End If
            'PARTE residuale -> non si sa mai
            RaiseEvent DebugMessage(Me, "Elaborazione terminata.")
        Catch ex As Exception
            ' Any unexpected exception ends the run with code 100 and the full exception text. A
            ' failure while closing the connection at this point is swallowed.
            nError = 100
            cError = ex.ToString
            RaiseEvent ErrorMessage(Me, "Errore di esecuzione.", ex)
            Try
                If oConn IsNot Nothing Then oConn.Close()
            Catch
            End Try
        End Try
        ' Reached on every path, so IsRunning returns False once StartTask has returned.
        lRunning = False
        dStop = Now
        RaiseEvent DebugMessage(Me, "Exited")
    End Sub
    ''' <summary>
    ''' Picks the current operating day. It takes the highest day with stato above zero. Stato 1
    ''' means that day is used. Stato 2 means it is used while the server time is still within it;
    ''' otherwise the highest day id of all is used. Any other state, or any exception, returns 0
    ''' with error 8.
    ''' </summary>
    Private Function GetIdGiorno(ByVal oCon As Priradex.Data.IConnection) As Long
        Dim cQuery As String = ""
        Dim oRs As Priradex.Data.IRecordSet = Nothing
        Dim nIdGiorno As Long = 0
        RaiseEvent DebugMessage(Me, "Ricerca Giornata operativa:")
        Try
            Dim nGG As Long = 0
            cQuery = "select max(idgiorno) as idgiorno from mm_operativita_esercizio where stato > 0"
            oRs = oCon.ExecuteQuery(cQuery)
            If Not (oRs.EOF) AndAlso Not (oRs.Fields("idgiorno").IsNull) Then
                nGG = CLng(oRs.Fields("idgiorno").Value)
            End If
            oRs.Close()
            If nGG > 0 Then
                cQuery = "select idgiorno, apertura, chiusura, stato, sysdate as adesso from mm_operativita_esercizio where idgiorno = " & nGG.ToString
                oRs = oCon.ExecuteQuery(cQuery)
                Dim nStato As Long = CLng(oRs.Fields("stato").Value)
                ' A null apertura or chiusura becomes Date.MinValue, which falls on a date
                ' different from any real opening date.
                Dim dApertura As Date = CDate(IIf(oRs.Fields("apertura").IsNull, Nothing, oRs.Fields("apertura").Value))
                Dim dChiusura As Date = CDate(IIf(oRs.Fields("chiusura").IsNull, Nothing, oRs.Fields("chiusura").Value))
                Dim dAdesso As Date = CDate(oRs.Fields("adesso").Value)
                oRs.Close()
                If nStato = 1 Then
                    'giornata aperta
                    RaiseEvent DebugMessage(Me, "Giornata Operativa Aperta.")
                    nIdGiorno = nGG
                ElseIf nStato = 2 Then
                    'procedela ricerca dell'ultima giornata operativa valida
                    RaiseEvent DebugMessage(Me, "Giornata Operativa Chiusa.")
                    ' Example: opened on day D at 10:00 and closed on D at 23:00. If the server
                    ' time is on D, or at or before the closing time, day D is used. At D+1 01:00
                    ' neither is true, so the highest day id is used.
                    If dChiusura.Date = dApertura.Date Then
                        'chiusura prima della mezzanotte: giornata assieme a nGG
                        RaiseEvent DebugMessage(Me, "Riscontrata Chiusura Prima della Mezzanotte.")
                        If dAdesso.Date = dApertura.Date Then
                            RaiseEvent DebugMessage(Me, "Ora attuale del server " & Format(dAdesso, "dd-MM-yyyy HH.mm.ss") & " compresa.")
                            nIdGiorno = nGG
                        Else
                            If dAdesso <= dChiusura Then
                                RaiseEvent DebugMessage(Me, "Ora attuale del server " & Format(dAdesso, "dd-MM-yyyy HH.mm.ss") & " compresa.")
                                nIdGiorno = nGG
                            Else
                                RaiseEvent DebugMessage(Me, "Ricerca del giorno successivo anche se non ancora aperto...")
                                cQuery = "select max(idgiorno) as idgiorno from mm_operativita_esercizio"
                                oRs = oCon.ExecuteQuery(cQuery)
                                If Not (oRs.EOF) AndAlso Not (oRs.Fields("idgiorno").IsNull) Then
                                    nIdGiorno = CLng(oRs.Fields("idgiorno").Value)
                                End If
                                oRs.Close()
                            End If
                        End If
                    Else
                        'giornata chiusa dopo la mezzanotte: giornata assieme a nGG
                        If dAdesso <= dChiusura Then
                            RaiseEvent DebugMessage(Me, "Ora attuale del server " & Format(dAdesso, "dd-MM-yyyy HH.mm.ss") & " compresa.")
                            nIdGiorno = nGG
                        Else
                            RaiseEvent DebugMessage(Me, "Ricerca del giorno successivo anche se non ancora aperto...")
                            cQuery = "select max(idgiorno) as idgiorno from mm_operativita_esercizio"
                            oRs = oCon.ExecuteQuery(cQuery)
                            If Not (oRs.EOF) AndAlso Not (oRs.Fields("idgiorno").IsNull) Then
                                nIdGiorno = CLng(oRs.Fields("idgiorno").Value)
                            End If
                            oRs.Close()
                        End If
                    End If
                End If
                oRs.Close()
            End If
        Catch ex As Exception
            nIdGiorno = 0
        End Try
        If nIdGiorno = 0 Then
            nError = 8
            cError = "Impossibile trovare la giornata operativa."
            RaiseEvent DebugMessage(Me, cError)
        Else
            RaiseEvent DebugMessage(Me, "  Identificativo: " & nIdGiorno.ToString)
        End If
        Return nIdGiorno
    End Function
    ''' <summary>
    ''' Finds the newest type 'B' session of cash desk 2 for the operating day. MAX over no rows
    ''' still returns one row with a null value, which leads to creating a new session. A zero day
    ''' id or any error returns 0, and StartTask then stops.
    ''' </summary>
    Private Function GetIdSessione(ByVal oCon As Priradex.Data.IConnection) As Long
        Dim cQuery As String = ""
        Dim oRs As Priradex.Data.IRecordSet = Nothing
        Dim nIdSessione As Long = 0, nIdGiorno As Long = 0
        Try
            nIdGiorno = Me.GetIdGiorno(oCon)
            If nIdGiorno > 0 Then
                RaiseEvent DebugMessage(Me, "Ricerca Sessione Corrente:")
                cQuery = "select max(idsessione) as idsessione from mm_sessioni where type = 'B' and idcassa = 2 and idgiorno = " & nIdGiorno.ToString
                oRs = oCon.ExecuteQuery(cQuery)
                If Not (oRs.EOF) AndAlso Not (oRs.Fields("idsessione").IsNull) Then
                    nIdSessione = CLng(oRs.Fields("idsessione").Value)
                    If nIdSessione > 0 Then
                        RaiseEvent DebugMessage(Me, "IdSessione: " & nIdSessione.ToString)
                    Else
                        nError = 9
                        cError = "Errore: Impossibile trovare la sessione corrente."
                        RaiseEvent DebugMessage(Me, cError)
                    End If
                Else
                    'creo la sessione corrente
                    nIdSessione = CreateIdSessione(oCon, nIdGiorno)
                End If
                oRs.Close()
            End If
        Catch ex As Exception
            nIdSessione = 0
            nError = 9
            cError = "Errore: Impossibile trovare la sessione corrente." & ex.ToString
            RaiseEvent ErrorMessage(Me, cError, ex)
        End Try
        Return nIdSessione
    End Function
    ''' <summary>
    ''' Inserts a session for cash desk 2 with operator 0, state 30 and zero amounts, then moves it
    ''' to state 40 inside a single transaction. The session is committed only if both statements
    ''' succeed. Otherwise everything is rolled back and 0 is returned. The result of the insert is
    ''' used as the new session id.
    ''' </summary>
    Private Function CreateIdSessione(ByVal oCon As Priradex.Data.IConnection, ByVal nIdGiorno As Long) As Long
        Dim nIdSessione As Long = 0
        Dim cQuery As String = ""
        Try
            RaiseEvent DebugMessage(Me, "Creazione Sessione Giornata Operativa " & nIdGiorno.ToString)
            'crea la sessione e la porta in stato pulito
            oCon.BeginTransaction()
            cQuery = "insert into MM_SESSIONI"
            cQuery = cQuery & " ("
            cQuery = cQuery & " idcassa,"
            cQuery = cQuery & " idoperatore,"
            cQuery = cQuery & " login,"
            cQuery = cQuery & " logout,"
            cQuery = cQuery & " stato,"
            cQuery = cQuery & " cash,"
            cQuery = cQuery & " virtual_cash,"
            cQuery = cQuery & " fondo_cassa_inizio,"
            cQuery = cQuery & " fondo_cassa_fine,"
            cQuery = cQuery & " type,"
            cQuery = cQuery & " idgiorno"
            cQuery = cQuery & " )"
            cQuery = cQuery & " values "
            cQuery = cQuery & " ("
            cQuery = cQuery & " 2,"
            cQuery = cQuery & " 0,"
            cQuery = cQuery & " sysdate,"
            cQuery = cQuery & " null,"
            cQuery = cQuery & " 30,"
            cQuery = cQuery & " 0,"
            cQuery = cQuery & " 0,"
            cQuery = cQuery & " 0,"
            cQuery = cQuery & " 0,"
            cQuery = cQuery & " 'B',"
            cQuery = cQuery & nIdGiorno.ToString
            cQuery = cQuery & " )"
            nIdSessione = CLng(oCon.ExecuteNonQuery(cQuery, "IDSESSIONE", False))
            If nIdSessione > 0 Then
                RaiseEvent DebugMessage(Me, "IdSessione: " & nIdSessione.ToString)
                cQuery = "update mm_sessioni set stato = 40 where idsessione = " & nIdSessione.ToString
                RaiseEvent DebugMessage(Me, "Cambio stato sessione creata:")
                If oCon.ExecuteNonQuery(cQuery, False) > 0 Then
                    RaiseEvent DebugMessage(Me, "Terminato con successo.")
                    oCon.EndTransaction()
                Else
                    RaiseEvent DebugMessage(Me, "Fallito.")
                    nIdSessione = 0
                    oCon.RollBack()
                End If
            Else
                nError = 10
                cError = "Errore: Creazione Sessione Fallita."
                RaiseEvent DebugMessage(Me, cError)
                oCon.RollBack()
            End If
        Catch ex As Exception
            nError = 10
            cError = "Errore: Creazione Sessione Fallita. " & ex.ToString
            RaiseEvent DebugMessage(Me, cError)
            oCon.RollBack()
            nIdSessione = 0
        End Try
        Return nIdSessione
    End Function
    ''' <summary>
    ''' Inside one transaction, moves each type 'B' session of cash desk 2 from an earlier day one
    ''' state forward, following the map below. After each successful update the query runs again,
    ''' so a session in state 10 goes 10 to 20 to 30 to 40 to 60 and is then deleted, which takes
    ''' five statements. Any update that changes no row rolls back everything and returns False.
    ''' </summary>
    Public Function CloseOldSessioni(ByVal oCon As Priradex.Data.IConnection) As Boolean
        Dim lResult As Boolean = True
        Dim cQuery As String = ""
        Dim oRs As Priradex.Data.IRecordSet = Nothing
        Dim nStato As Long = 0, nIdSessione As Long = 0
        Dim cUpdate As String = ""
        Try
            RaiseEvent DebugMessage(Me, "Chiusura Eventuali Sessioni Giorni Precedenti:")
            oCon.BeginTransaction()
            Dim nIdGiorno As Long = GetIdGiorno(oCon)
            cQuery = "select"
            cQuery = cQuery & " * "
            cQuery = cQuery & " from"
            cQuery = cQuery & " MM_SESSIONI"
            cQuery = cQuery & " where"
            cQuery = cQuery & " idcassa = 2"
            cQuery = cQuery & " and "
            cQuery = cQuery & " type = 'B'"
            cQuery = cQuery & " and "
            cQuery = cQuery & " idgiorno < " & nIdGiorno
            oRs = oCon.ExecuteQuery(cQuery)
            While Not (oRs.EOF) And lResult
                nStato = CLng(oRs.Fields("stato").Value)
                nIdSessione = CLng(oRs.Fields("idsessione").Value)
                RaiseEvent DebugMessage(Me, "Chiusura sessione di un giorno precedente, IdSessione: " & nIdSessione.ToString & " Stato: " & nStato.ToString)
                cUpdate = ""
                ' States that are not listed are left as they are and skipped with MoveNext.
                ' Without that, the re-query would keep returning them and the loop would never
                ' end.
                Select Case nStato
                    Case 10 'CREATA
                        cUpdate = "update mm_sessioni set stato = 20 where idsessione = " & nIdSessione.ToString
                    Case 20 'APERTA
                        cUpdate = "update mm_sessioni set stato = 30 where idsessione = " & nIdSessione.ToString
                    Case 30 'PULITA
                        cUpdate = "update mm_sessioni set stato = 40 where idsessione = " & nIdSessione.ToString
                    Case 40 'FUNZIONANTE
                        cUpdate = "update mm_sessioni set stato = 60 where idsessione = " & nIdSessione.ToString
                    Case 50 'BLOCCATA
                        cUpdate = "update mm_sessioni set stato = 60 where idsessione = " & nIdSessione.ToString
                    Case 60 'DA_CHIUDERE
                        cUpdate = "delete from mm_sessioni where idsessione = " & nIdSessione.ToString
                    Case Else
                        'CHIUSA
                        'NON_VALIDA
                End Select
                If Trim(cUpdate) = "" Then
                    RaiseEvent DebugMessage(Me, "Nessun aggiornamento necessario.")
                    oRs.MoveNext()
                ElseIf oCon.ExecuteNonQuery(cUpdate, False) > 0 Then
                    oRs.Close()
                    RaiseEvent DebugMessage(Me, "Sessione Chiusa correttamente.")
                    RaiseEvent DebugMessage(Me, "Avvio Verifica Ulteriore:")
                    oRs = oCon.ExecuteQuery(cQuery)
                Else
                    nError = 11
                    cError = "Errore: Chiusura sessioni giorni precedenti."
                    RaiseEvent ErrorMessage(Me, cError, Nothing)
                    lResult = False
                End If
            End While
            oRs.Close()
            If Not (lResult) Then
                oCon.RollBack()
            Else
                oCon.EndTransaction()
                RaiseEvent DebugMessage(Me, "Chiusura Sessioni Giorni Precedenti Terminato con Successo.")
            End If
        Catch ex As Exception
            oCon.RollBack()
            lResult = False
            nError = 11
            cError = "Errore: Chiusura sessioni giorni precedenti. " & ex.ToString
            RaiseEvent ErrorMessage(Me, cError, Nothing)
        End Try
        Return lResult
    End Function
    ''' <summary>
    ''' Inside its own transaction, takes the next value of seq_transaction and inserts a row that
    ''' links the sale to the session. It returns True only when the insert affects a row. A missing
    ''' or zero sequence value, a failed insert or an exception rolls back and sets error 14, 15 or
    ''' 16.
    ''' </summary>
    Private Function CreateIdTransaction(ByVal oCon As Priradex.Data.IConnection, ByVal nIdVend As Long, ByVal nIdSessione As Long) As Boolean
        Dim nIdTransaction As Long = 0
        Dim cQuery As String = ""
        Dim oRs As Priradex.Data.IRecordSet = Nothing
        Try
            oCon.BeginTransaction()

            cQuery = "select seq_transaction.nextval as idtrans from dual"
            oRs = oCon.ExecuteQuery(cQuery)
            If Not (oRs.EOF) AndAlso Not (oRs.Fields("idtrans").IsNull) Then
                nIdTransaction = CLng(oRs.Fields("idtrans").Value)
                oRs.Close()
                If nIdTransaction = 0 Then
                    oCon.RollBack()
                    nError = 15
                    cError = "Errore: Nuovo IdTransactin uguale a ZERO."
                    RaiseEvent ErrorMessage(Me, cError, Nothing)
                Else
                    Try
                        cQuery = "insert into transaction (idtransaction, idvend, idsessione) "
                        cQuery = cQuery & " values "
                        cQuery = cQuery & " ("
                        cQuery = cQuery & " " & nIdTransaction.ToString & ","
                        cQuery = cQuery & " " & nIdVend.ToString & ","
                        cQuery = cQuery & " " & nIdSessione.ToString
                        cQuery = cQuery & " )"

                        If oCon.ExecuteNonQuery(cQuery, False) > 0 Then
                            oCon.EndTransaction()
                        Else
                            oCon.RollBack()
                            nError = 15
                            cError = "Impossibile Inserire la transazione con IdTrans " & nIdTransaction.ToString & " IDVEND " & nIdVend.ToString & " IDSESSIONE " & nIdSessione.ToString
                            nIdTransaction = 0
                            RaiseEvent ErrorMessage(Me, cError, Nothing)
                        End If
                    Catch ex As Exception
                        oCon.RollBack()
                        nError = 16
                        cError = "Impossibile Inserire la transazione con IdTrans " & nIdTransaction.ToString & " IDVEND " & nIdVend.ToString & " IDSESSIONE " & nIdSessione.ToString & " Dettaglio eccezzione: " & ex.ToString
                        nIdTransaction = 0
                        RaiseEvent ErrorMessage(Me, cError, Nothing)
                    End Try
                End If
            Else
                nIdTransaction = 0
                oRs.Close()
                oCon.RollBack()
                nError = 14
                cError = "Impossibile ottenere un nuovo IdTransaction."
                RaiseEvent ErrorMessage(Me, cError, Nothing)
            End If
        Catch ex As Exception
            nIdTransaction = 0
            oCon.RollBack()
            nError = 14
            cError = "Impossibile ottenere un nuovo IdTransaction. " & ex.ToString
            RaiseEvent ErrorMessage(Me, cError, ex)
        End Try
        Return nIdTransaction > 0
    End Function
End Class
