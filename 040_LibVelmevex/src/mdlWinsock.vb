' Requests, confirms and cancels ticket seals from a remote seal server over a socket protocol,
' and reads the resulting seal data back from an Oracle database. Each public request method first
' clears the output fields. It then builds a message of login, password, a three-character type
' code and fixed-width fields, and sends it. It checks the echoed reply, looks up the seal row in
' smart_vendite, and finally sends an OK or ERR acknowledgement carrying the same sale number.
' Replies arrive through the DataArrival handler into winBuffer, which the send method polls until
' it is non-empty or 15 seconds pass. Cancellations write a row to annullati before asking the
' server and delete it again when the exchange fails. Every request shares winBuffer and the
' output fields, so one request must finish before the next starts if its outputs are to be read.
Imports Priradex.Data.oracle


''' <summary>
''' States reported by Winsock.GetState; this class only tests for Closed and Connected.
''' </summary>
Public Enum WinsockStates
    Closed
    Open
    Listening
    ConnectionPending
    ResolvingHost
    HostResolved
    Connecting
    Connected
    Closing
    [Error]
End Enum

Public Class MdlWinsock


    ' Milliseconds since the system started, as kernel32 GetTickCount gives them.
    Public Shared Function GetTickCount() As Integer
        Return Environment.TickCount
    End Function

    ''' <summary>
    ''' Signature of the error event forwarded from the socket's HandleError; only the description
    ''' and exception text are passed on, and the socket's method name is dropped.
    ''' </summary>
    Public Delegate Sub ErrorServerComunicationEventHandler(ByVal Description As String, myEx As String)
    ''' <summary>
    ''' Signature of the event raised by GetSigilloBiglietto(nIdvend), carrying this instance and
    ''' the requested sale id.
    ''' </summary>
    Public Delegate Sub StartRichiestaSigilloEventHandler(ByVal sender As MdlWinsock, ByVal sTartIdvend As Double)

    Public Event StartRichiestaSigillo As StartRichiestaSigilloEventHandler
    Public Event ErrorServerComunication As ErrorServerComunicationEventHandler

    ''' <summary>
    ''' Replaced by a new instance on every WinsockConnect; because it is WithEvents, assigning it
    ''' moves the Handles DataArrival clause to the new object, while HandleError is attached by
    ''' hand.
    ''' </summary>
    Friend WithEvents WinSockObj As Winsock
    ''' <summary>
    ''' Type codes fill positions 12-14 of each outgoing message and are echoed at the same place in
    ''' the reply, where each request method compares the echo with the code it sent.
    ''' </summary>
    Const WINSOCKSENDMSG_START As String = "666"
    Const WINSOCKSENDMSG_GETSIGILLO As String = "001"
    Const WINSOCKSENDMSG_GETSIGILLOTEX As String = "005" 'sigillo biglietto non preassolto
    Const WINSOCKSENDMSG_GETSYSGBIGLTEX = "003" 'sigillo rateorizzato
    Const WINSOCKSENDMSG_GETSIGILLOTEXFATTURA As String = "007"  'sigillo fattura preassolto
    ''' <summary>
    ''' Reply positions 15-17 must hold WINSOCKREPLYMSG_OK; the final acknowledgement carries OK or
    ''' ERR right after the type code.
    ''' </summary>
    Const WINSOCKREPLYMSG_OK As String = "000"
    Const WINSOCKREPLYMSG_ERR As String = "001"
    Const WINSOCKSENDMSG_GETSIGILLOANNULLA As String = "002"
    Const WINSOCKSENDMSG_GETSIGILLOANNULLATEX As String = "006"  'tiket separato
    Const WINSOCKSENDMSG_GETSIGILLOANNULLABIGLTEX As String = "004" 'sigillo rateorizzato tiket separato
    ''' <summary>
    ''' Milliseconds, used both for waiting on the connection and for waiting on a reply, so each
    ''' wait can last about 15 seconds.
    ''' </summary>
    Const WIN_SOCK_TIMEOUT = 15000

    'Variabili ingresso
    Private _IndirizzoIP As String
    Private _Porta As Integer
    Private _Login As String
    Private _Password As String

    'Variabili database
    Private _ObjDB As CConnectionOracle
    Private _ready As Boolean
    Private _ConnectionString As String
    Public Const CINEMA_CONNECTION_STRING As String = "User Id=cinema; Password=PLACEHOLDER_PASSWORD; Data Source=cinema;"

    ''' <summary>
    ''' Last reply with carriage returns removed, written by WinSockObj_DataArrival and emptied by
    ''' WinsockSendReceive before each send; every parsing helper reads from it.
    ''' </summary>
    Public winBuffer As String

    'Variabili output
    Public _SMART_SIGILLO_PRINT As String
    Public _SMART_COUNTER As String
    Public _SMART_CARD_SC_COD_SIST As String
    Public _SMART_CARD_SC_SN As String
    ''' <summary>
    ''' Emission date as DD-MM-YYYY from to_char; _SIAE_ORAEMI holds HH24.MI, so a 14:05 emission
    ''' reads "14.05".
    ''' </summary>
    Public _SIAE_DATAEMI As String
    Public _SMART_CARD_SC_CF As String
    Public _SMART_CARD_DESC_CF_PI As String

    Public _SIAE_ORAEMI As String
    Public _SIAE_DESC_TIPO_EVENTO As String



    ''' <summary>
    ''' Keeps the server address and credentials for later messages and uses the database object as
    ''' passed, opening it through ApriConnessione only when its state is not Open.
    ''' </summary>
    Public Sub New(ByVal IndirizzoIp As String, ByVal Porta As Integer, ByVal Login As String, ByVal Password As String, ByVal ConnString As String, cObjDb As CConnectionOracle)

        _IndirizzoIP = IndirizzoIp
        _Porta = Porta
        _Login = Login
        _Password = Password

        _ConnectionString = ConnString
        _ObjDB = cObjDb

        _SMART_SIGILLO_PRINT = ""
        _SMART_COUNTER = ""
        _SMART_CARD_SC_COD_SIST = ""
        _SMART_CARD_SC_SN = ""
        _SMART_CARD_SC_CF = ""

        ' _ready is true when the connection was already open or ApriConnessione managed to open
        ' it.
        _ready = _ObjDB.State = ConnectionState.Open
        If Not _ready Then
            _ready = ApriConnessione()
        End If

    End Sub

    ''' <summary>
    ''' Opens the socket, waits for the connection, sends the START code with the credentials and
    ''' returns whether the reply passes WinsockVerifyReplayMess. Any exception yields False. Unlike
    ''' the seal requests, it does not compare the echoed type code.
    ''' </summary>
    Public Function WinscokStart() As Boolean
        Dim Res As Boolean = False
        Try

            ' WinsockConnect returns as soon as Connect has been issued; WinsockConnected then
            ' polls until the state is Connected or 15 seconds pass.
            Res = WinsockConnect()

            If Res = True Then
                Res = WinsockConnected()
            End If


            If Res = True Then

                Dim Msg As String = _Login & _Password & WINSOCKSENDMSG_START

                Res = WinsockSendReceive(Msg)

            End If

            If Res = True Then

                Res = WinsockVerifyReplayMess()

            End If


        Catch Ex As Exception
            Res = False
        End Try

        Return Res

    End Function

    ''' <summary>
    ''' Requests a seal with the GETSYSGBIGLTEX code for a known sale id. The body is the 8-digit
    ''' sale id, the 6-digit tex id and the 8-character dotazione field. For example, nIdvend 42,
    ''' nIdTex 123 and cDotazionef "AB" give "00000042" &amp; "000123" &amp; "AB      ".
    ''' </summary>
    Public Function GetSigilloRateoAbb(ByVal nIdvend As Double, ByVal nIdTex As Double, ByVal cDotazionef As String) As Boolean


        Dim StrNum As String = ""
        Dim StrTex As String = ""

        Dim Res As Boolean

        WinSockResetVarSigillo()


        ' A non-positive id skips every step up to the acknowledgement, which is then still
        ' attempted as ERR with an empty StrNum.
        Res = (nIdvend > 0)

        If Res = True Then

            StrNum = Format(nIdvend, "00000000")
            StrTex = Format(nIdTex, "000000")
            ' Shorter values are padded with trailing spaces to exactly 8 characters; longer ones
            ' are sent unchanged. The vbCr that WinsockSendReceive appends before its Trim keeps
            ' these trailing spaces in the message.
            If Len(cDotazionef) < 8 Then
                Do While Not (Len(cDotazionef) = 8)
                    cDotazionef = cDotazionef + " "
                Loop
            End If

        End If

        Try

            If Res = True Then
                Res = WinsockConnect()
            End If

            If Res = True Then
                Dim Msg As String = _Login & _Password & WINSOCKSENDMSG_GETSYSGBIGLTEX & StrNum & StrTex & cDotazionef

                Res = WinsockSendReceive(Msg)

            End If

            If Res = True Then

                Res = WinsockVerifyReplayMess()

            End If


            If Res = True Then
                ' The reply type at positions 12-14 must echo the request type.
                Res = WinsockExpType(winBuffer) = WINSOCKSENDMSG_GETSYSGBIGLTEX
            End If


            If Res = True Then

                ' WinSockExpData starts at position 15, so this rechecks the same three characters
                ' that WinsockVerifyReplayMess already compared.
                Res = Mid(WinSockExpData(winBuffer), 1, 3) = WINSOCKREPLYMSG_OK

            End If

            If Res = True Then
                ' The last 8 characters of the reply must echo the sale number sent, such as
                ' "00000042"; a reply for another sale stops here.
                Res = Trim(Right(WinSockExpData(winBuffer), 8)) = Trim(StrNum)
            End If

            If Res = True Then
                ' StrNum converts implicitly to the Double parameter, so "00000042" looks up
                ' idvend 42; success needs exactly one tipo 'V' row.
                Res = WinsockGetSigillato(StrNum)
            End If

            ' The acknowledgement always goes out, OK or ERR, with saltaTimeout True so no reply
            ' is awaited; on the OK path its send result becomes the return value.
            If Res = True Then

                Res = WinsockSendReceive(_Login & _Password & WINSOCKSENDMSG_GETSYSGBIGLTEX & WINSOCKREPLYMSG_OK & StrNum, True)
            Else

                Call WinsockSendReceive(_Login & _Password & WINSOCKSENDMSG_GETSYSGBIGLTEX & WINSOCKREPLYMSG_ERR & StrNum, True)

            End If

        Catch Ex As Exception

            Res = False

        End Try

        Return Res



    End Function
    ''' <summary>
    ''' Same exchange as the other overload, but the sale id is looked up from seat and calendar
    ''' ids. The tex id arrives as text and is trimmed and left-padded with zeros to 6 characters,
    ''' so " 77" becomes "000077".
    ''' </summary>
    Public Function GetSigilloRateoAbb(ByVal CidPosto As String, ByVal CidCalend As Double, ByVal CIdTex As String, ByVal cDotazionef As String) As Boolean

        WinSockResetVarSigillo()


        Dim Res As Boolean = False

        Dim nIdvend As Double = 0
        Dim StrNum As String = ""

        ' RecuperaIdVend returns "0" unless exactly one sale of tipo other than 'A' matches, and 0
        ' fails the check below.
        nIdvend = RecuperaIdVend(CidPosto, CidCalend)
        Res = (nIdvend > 0)

        If Res = True Then

            StrNum = Format(nIdvend, "00000000")
            CIdTex = Trim(CIdTex).PadLeft(6, "0"c)
            If Len(cDotazionef) < 8 Then
                Do While Not (Len(cDotazionef) = 8)
                    cDotazionef = cDotazionef + " "
                Loop
            End If
        End If

        Try

            If Res = True Then
                Res = WinsockConnect()
            End If

            If Res = True Then
                Dim Msg As String = _Login & _Password & WINSOCKSENDMSG_GETSYSGBIGLTEX & StrNum & CIdTex & cDotazionef

                Res = WinsockSendReceive(Msg)

            End If

            If Res = True Then
                Res = WinsockVerifyReplayMess()
            End If


            If Res = True Then
                Res = WinsockExpType(winBuffer) = WINSOCKSENDMSG_GETSYSGBIGLTEX
            End If


            If Res = True Then

                Res = Mid(WinSockExpData(winBuffer), 1, 3) = WINSOCKREPLYMSG_OK

            End If

            If Res = True Then
                Res = Trim(Right(WinSockExpData(winBuffer), 8)) = Trim(StrNum)
            End If

            If Res = True Then
                Res = WinsockGetSigillato(StrNum)
            End If

            If Res = True Then

                Res = WinsockSendReceive(_Login & _Password & WINSOCKSENDMSG_GETSYSGBIGLTEX & WINSOCKREPLYMSG_OK & StrNum, True)
            Else

                Call WinsockSendReceive(_Login & _Password & WINSOCKSENDMSG_GETSYSGBIGLTEX & WINSOCKREPLYMSG_ERR & StrNum, True)

            End If

        Catch Ex As Exception

            Res = False

        End Try

        Return Res

    End Function

    ''' <summary>
    ''' Requests the GETSIGILLOTEX code for a sale and stores flagPICF with the output. It does not
    ''' call WinsockConnect, so it uses whatever socket a previous call left; with no socket,
    ''' WinsockSendReceive returns False. There is no Try here, so database errors from
    ''' WinSockGetSigillatoTex reach the caller.
    ''' </summary>
    Public Function GetSysGilloTexNonPreassolto(ByVal nIdVend As Double, ByVal flagPICF As String) As Boolean
        Dim StrNum As String

        ' StrNum stays "0" for a non-positive id, so the ERR acknowledgement then carries "0".
        StrNum = "0"


        WinSockResetVarSigillo()
        Dim Res As Boolean = (nIdVend > 0)


        If Res = True Then

            StrNum = Format(nIdVend, "00000000")
        End If

        If Res = True Then

            Dim Msg As String = _Login & _Password & WINSOCKSENDMSG_GETSIGILLOTEX & StrNum

            Res = WinsockSendReceive(Msg)

        End If

        If Res = True Then

            Res = WinsockVerifyReplayMess()

        End If

        If Res = True Then
            Res = WinsockExpType(winBuffer) = WINSOCKSENDMSG_GETSIGILLOTEX
        End If


        If Res = True Then

            Res = Mid(WinSockExpData(winBuffer), 1, 3) = WINSOCKREPLYMSG_OK

        End If

        If Res = True Then
            Res = Trim(Right(WinSockExpData(winBuffer), 8)) = Trim(StrNum)
        End If

        If Res = True Then
            If (Res) Then
                ' nIdVend is converted to the Long parameter of WinSockGetSigillatoTex.
                Res = WinSockGetSigillatoTex(nIdVend, flagPICF)
            End If
        End If


        If Res = True Then

            Res = WinsockSendReceive(_Login & _Password & WINSOCKSENDMSG_GETSIGILLOTEX & WINSOCKREPLYMSG_OK & StrNum, True)

        Else

            Call WinsockSendReceive(_Login & _Password & WINSOCKSENDMSG_GETSIGILLOTEX & WINSOCKREPLYMSG_ERR & StrNum, True)

        End If

        Return Res

    End Function

    ''' <summary>
    ''' Same exchange as GetSysGilloTexNonPreassolto with the GETSIGILLOTEXFATTURA code. The
    ''' acknowledgement's send result is ignored, so the return value reflects only the reply checks
    ''' and the lookup.
    ''' </summary>
    Public Function GetSysGilloTexPreassolto(ByVal nIdVend As Double, ByVal flagPICF As String) As Boolean
        Dim StrNum As String

        WinSockResetVarSigillo()
        Dim Res As Boolean = (nIdVend > 0)


        ' Formatted even for a non-positive id, so 0 gives "00000000" in the ERR acknowledgement.
        StrNum = Format(nIdVend, "00000000")

        WinSockResetVarSigillo()

        If Res = True Then

            Dim Msg As String = _Login & _Password & WINSOCKSENDMSG_GETSIGILLOTEXFATTURA & StrNum

            Res = WinsockSendReceive(Msg)

        End If

        If Res = True Then

            Res = WinsockVerifyReplayMess()

        End If

        If Res = True Then
            Res = WinsockExpType(winBuffer) = WINSOCKSENDMSG_GETSIGILLOTEXFATTURA
        End If


        If Res = True Then

            Res = Mid(WinSockExpData(winBuffer), 1, 3) = WINSOCKREPLYMSG_OK

        End If

        If Res = True Then
            Res = Trim(Right(WinSockExpData(winBuffer), 8)) = Trim(StrNum)
        End If

        If Res = True Then
            If (Res) Then
                Res = WinSockGetSigillatoTex(nIdVend, flagPICF)
            End If
        End If

        If Res = True Then

            Call WinsockSendReceive(_Login & _Password & WINSOCKSENDMSG_GETSIGILLOTEXFATTURA & WINSOCKREPLYMSG_OK & StrNum, True)

        Else

            Call WinsockSendReceive(_Login & _Password & WINSOCKSENDMSG_GETSIGILLOTEXFATTURA & WINSOCKREPLYMSG_ERR & StrNum, True)

        End If
        Return Res

    End Function

    ''' <summary>
    ''' Requests a plain ticket seal with the GETSIGILLO code; the body is only the 8-digit sale id.
    ''' Returns True only if the reply passes every check and one tipo 'V' row is found; the
    ''' acknowledgement's own result is ignored.
    ''' </summary>
    Public Function GetSigilloBiglietto(ByVal nIdvend As Double) As Boolean

        ' Raised before the outputs are cleared and before the id is validated, so listeners also
        ' see ids of zero or below.
        RaiseEvent StartRichiestaSigillo(Me, nIdvend)

        Dim StrNum As String = ""
        Dim Res As Boolean = False

        'Resetto le variabli pubbliche
        WinSockResetVarSigillo()

        Res = (nIdvend > 0)

        If Res = True Then
            StrNum = Format(nIdvend, "00000000")
        End If

        Try


            If Res = True Then
                Res = WinsockConnect()
            End If

            If Res = True Then

                Dim Msg As String = _Login & _Password & WINSOCKSENDMSG_GETSIGILLO & StrNum

                Res = WinsockSendReceive(Msg)

            End If

            If Res = True Then

                Res = WinsockVerifyReplayMess()

            End If


            If Res = True Then
                Res = WinsockExpType(winBuffer) = WINSOCKSENDMSG_GETSIGILLO
            End If


            If Res = True Then

                Res = Mid(WinSockExpData(winBuffer), 1, 3) = WINSOCKREPLYMSG_OK

            End If

            If Res = True Then
                Res = Trim(Right(WinSockExpData(winBuffer), 8)) = Trim(StrNum)
            End If

            If Res = True Then
                Res = WinsockGetSigillato(StrNum)
            End If

            If Res = True Then

                Call WinsockSendReceive(_Login & _Password & WINSOCKSENDMSG_GETSIGILLO & WINSOCKREPLYMSG_OK & StrNum, True)
            Else

                Call WinsockSendReceive(_Login & _Password & WINSOCKSENDMSG_GETSIGILLO & WINSOCKREPLYMSG_ERR & StrNum, True)


            End If

        Catch Ex As Exception
            Res = False
        End Try

        Return Res

    End Function

    ''' <summary>
    ''' Same as the id overload, but the sale id is resolved from seat and calendar and
    ''' StartRichiestaSigillo is not raised.
    ''' </summary>
    Public Function GetSigilloBiglietto(ByVal CidPosto As String, ByVal CidCalend As Double) As Boolean


        Dim nIdvend As Double = 0
        Dim StrNum As String = ""
        Dim Res As Boolean = False

        'Resetto le variabli pubbliche
        WinSockResetVarSigillo()

        nIdvend = RecuperaIdVend(CidPosto, CidCalend)
        Res = (nIdvend > 0)


        If Res = True Then
            StrNum = Format(nIdvend, "00000000")
        End If

        Try


            If Res = True Then
                Res = WinsockConnect()
            End If

            If Res = True Then
                Dim Msg As String = _Login & _Password & WINSOCKSENDMSG_GETSIGILLO & StrNum

                Res = WinsockSendReceive(Msg)

            End If

            If Res = True Then

                Res = WinsockVerifyReplayMess()

            End If


            If Res = True Then
                Res = WinsockExpType(winBuffer) = WINSOCKSENDMSG_GETSIGILLO
            End If


            If Res = True Then

                Res = Mid(WinSockExpData(winBuffer), 1, 3) = WINSOCKREPLYMSG_OK

            End If

            If Res = True Then
                Res = Trim(Right(WinSockExpData(winBuffer), 8)) = Trim(StrNum)
            End If

            If Res = True Then
                Res = WinsockGetSigillato(StrNum)
            End If

            If Res = True Then
                Call WinsockSendReceive(_Login & _Password & WINSOCKSENDMSG_GETSIGILLO & WINSOCKREPLYMSG_OK & StrNum, True)
            Else
                Call WinsockSendReceive(_Login & _Password & WINSOCKSENDMSG_GETSIGILLO & WINSOCKREPLYMSG_ERR & StrNum, True)
            End If


        Catch Ex As Exception
            Res = False
        End Try

        Return Res

    End Function

    Function GetSigilloBiglietto(ByVal CidPosto As String, ByVal CidCalend As Double, ByVal PostoDisabile As Boolean) As Boolean
        ' A disabled-access seat gets its seal as any other seat.
        Return GetSigilloBiglietto(CidPosto, CidCalend)
    End Function

    ''' <summary>
    ''' Discards the previous socket, detaching its HandleError handler before closing it, then
    ''' creates a fresh socket and starts connecting. True means only that Connect did not throw;
    ''' the connected state is awaited later by WinsockConnected.
    ''' </summary>
    Private Function WinsockConnect() As Boolean

        Try

            If WinSockObj IsNot Nothing Then
                RemoveHandler Me.WinSockObj.HandleError, AddressOf Me.WinsockErrComunication
                WinSockObj.Close()
            End If
            WinSockObj = New Winsock()
            AddHandler Me.WinSockObj.HandleError, AddressOf Me.WinsockErrComunication
            ' A freshly created socket is closed again if it does not report Closed.
            If WinSockObj.GetState <> LibVelmevex.WinsockStates.Closed Then
                WinSockObj.Close()
            End If

            WinSockObj.Connect(_IndirizzoIP, _Porta)

            Return True

        Catch Ex As Exception

            Return False

        End Try


    End Function

    ''' <summary>
    ''' Checks the fixed reply layout: login at 1-3, password at 4-11, a full-length type at 12-14
    ''' and the OK code at 15-17. With login "AAA" and password "PPPPPPPP", a reply starting
    ''' "AAAPPPPPPPP001000" passes.
    ''' </summary>
    Private Function WinsockVerifyReplayMess() As Boolean

        Dim Res As Boolean = False

        Res = VerifyIntegryMsgReplay(1, 3) = _Login

        If Res = True Then
            Res = VerifyIntegryMsgReplay(4, 8) = _Password
        End If


        If Res = True Then
            ' The length of a 3-character Mid is 3 only when the buffer reaches position 14, so
            ' this rejects a truncated reply before the result code is read.
            Res = Len(VerifyIntegryMsgReplay(12, 3)) = 3
        End If


        If Res = True Then
            Res = VerifyIntegryMsgReplay(15, 3) = WINSOCKREPLYMSG_OK
        End If

        Return Res

    End Function

    ''' <summary>
    ''' Cuts a substring of winBuffer with Mid, using 1-based positions, where a length of 0 means
    ''' up to the end. Mid returns a shorter or empty string when the buffer is too short instead of
    ''' throwing.
    ''' </summary>
    Private Function VerifyIntegryMsgReplay(ByVal startMsg As Integer, ByVal lenMsg As Integer) As String

        Dim WKnewbuffer As String

        WKnewbuffer = winBuffer

        Dim WKinfodata As String = ""

        If lenMsg <> 0 Then
            WKinfodata = Mid(WKnewbuffer, startMsg, lenMsg)
        Else
            WKinfodata = Mid(WKnewbuffer, startMsg)
        End If

        Return WKinfodata

    End Function

    ''' <summary>
    ''' Polls the socket state in a loop until it is Connected or the timeout passes, then reports
    ''' the final state; it returns at once if the socket is already connected.
    ''' </summary>
    Private Function WinsockConnected() As Boolean
        Dim Ret As Boolean = False
        Dim StartTimeOut As Integer = GetTickCount
        Do While Not WinSockObj.GetState = LibVelmevex.WinsockStates.Connected And Not WinsockTimeOut(StartTimeOut)
        Loop
        Return WinSockObj.GetState = LibVelmevex.WinsockStates.Connected
    End Function

    Private Function WinsockTimeOut(ByVal StartTime As Integer) As Boolean

        ' True once more than 15000 ms have passed on the tick counter; start 1000 and now 16001
        ' give 15001, which is over the limit.
        Return (GetTickCount - StartTime > WIN_SOCK_TIMEOUT)

    End Function

    ''' <summary>
    ''' Sends one message and, unless saltaTimeout is True, waits for a reply. winBuffer is emptied
    ''' first, so only a reply that DataArrival writes after this point counts. With saltaTimeout,
    ''' the result is only whether the socket was connected when sending. Any exception, such as
    ''' having no socket yet, returns False.
    ''' </summary>
    Private Function WinsockSendReceive(ByVal msg As String, Optional ByVal saltaTimeout As Boolean = False) As Boolean

        winBuffer = ""
        ' vbCr is appended before Trim, which strips only spaces, so the carriage return ends the
        ' message and the trailing spaces of padded fields survive.
        msg = Trim(msg & vbCr)

        Dim StartTimeOut As Integer

        Try

            ' If not yet connected, waits up to 15 seconds for the connection before sending.
            Dim Res As Boolean = (WinSockObj.GetState = LibVelmevex.WinsockStates.Connected)

            If Res = False Then
                Res = WinsockConnected()
            End If

            If Res = True Then

                WinSockObj.Send(msg)

                'SALTO START TIMEOUT PER LO STAMPA SIGILLI COSI SENO NO FUNZIONA NON SI STAMPA

                If Not saltaTimeout Then

                    StartTimeOut = GetTickCount

                    ' Ends when DataArrival fills winBuffer or after 15 seconds; an empty buffer
                    ' afterwards means no reply arrived.
                    Do While Not WinsockTimeOut(StartTimeOut) And winBuffer = ""

                    Loop

                    Res = (winBuffer <> "")

                End If


            End If

            Return Res

        Catch ex As Exception

            Return False

        End Try


    End Function

    ''' <summary>
    ''' Opens _ObjDB only when it is not open and the connection string is not blank. Returns the
    ''' result of Open, or False when the open is skipped or throws.
    ''' </summary>
    Private Function ApriConnessione()

        Dim Result As Boolean = False

        Try

            If _ObjDB.State <> ConnectionState.Open And Trim(_ConnectionString) <> "" Then

                Result = _ObjDB.Open(_ConnectionString)

            End If

        Catch ex As Exception

        End Try

        Return Result

    End Function

    ''' <summary>
    ''' Finds the sale for a seat in a calendar entry, leaving out rows of tipo 'A'. When exactly
    ''' one row matches, it returns the id as 8-digit text such as "00000042"; otherwise it returns
    ''' "0". Callers convert the result to Double and treat 0 as not found. Single quotes in the
    ''' seat id are doubled.
    ''' </summary>
    Private Function RecuperaIdVend(ByVal ccIdposto As String, ByVal ccIdcalend As Double) As String

        Dim rslWK As CRecordSetOracle

        Dim res As String = CStr(0)

        Dim CommandString As String = "select (idvend) from vendite where idcalend=" & CStr(ccIdcalend) & " and idposto='" & Replace(Trim(ccIdposto), "'", "''") & "' and tipo <> 'A'"

        rslWK = _ObjDB.ExecuteQuery(CommandString)

        If rslWK.RecordCount = 1 Then
            res = rslWK.Fields("idvend").Value
            res = Format(CDbl(res), "00000000")
        End If

        rslWK.Close()

        Return res

    End Function

    ''' <summary>
    ''' Cuts the login from reply positions 1-3; the sibling helpers take the password from 4-11,
    ''' the type from 12-14 and the data from 15 on.
    ''' </summary>
    Private Function WinsockExpLogin(ByVal msg As String) As String

        Dim Result As String = ""

        Try

            Result = Mid(msg, 1, 3)

        Catch ex As Exception

        End Try

        Return Result

    End Function

    Private Function WinsockExpPassword(ByVal msg As String) As String

        Dim Result As String = ""

        Try

            Result = Mid(msg, 4, 8)

        Catch ex As Exception

        End Try

        Return Result

    End Function

    Private Function WinsockExpType(ByVal msg As String) As String

        Dim Result As String = ""

        Try

            Result = Mid(msg, 12, 3)

        Catch ex As Exception

        End Try

        Return Result

    End Function

    ''' <summary>
    ''' The data part starts with the 3-character result code and, for seal requests, ends with the
    ''' echoed 8-digit sale number.
    ''' </summary>
    Private Function WinSockExpData(ByVal msg As String) As String

        Dim Result As String = ""

        Try

            Result = Mid(msg, 15)

        Catch ex As Exception

        End Try

        Return Result

    End Function

    ''' <summary>
    ''' Reports from smart_vendite whether a sale has an emission row (any tipo other than 'A') and
    ''' a cancellation row (tipo 'A'), setting both ByRef flags, and returns the emission flag. Both
    ''' flags are cleared first. An exception returns False but leaves the flags as set up to that
    ''' point.
    ''' </summary>
    Public Function WinsockEsisteSigillo(ByVal DblIdvend As Double, ByRef lEmissione As Boolean, ByRef lAnnullo As Boolean) As Boolean

        Dim rslWK As CRecordSetOracle

        'SE TROVO l'ANNULLO RICHIEDO IL SIGILLO COMUNQUE

        lEmissione = False
        lAnnullo = False
        Try

            Dim CommandString As String = "select * from smart_vendite where idvend=" & CStr(DblIdvend)

            rslWK = _ObjDB.ExecuteQuery(CommandString)

            Do While Not rslWK.EOF

                If rslWK.Fields("tipo").Value.ToString = "A" Then
                    lAnnullo = True
                End If

                If Not rslWK.Fields("tipo").Value.ToString = "A" Then
                    lEmissione = True
                End If

                rslWK.MoveNext()

            Loop


            rslWK.Close()

            Return lEmissione

        Catch ex As Exception

            Return False

        End Try


    End Function

    ''' <summary>
    ''' Loads the tipo 'V' seal row for the sale into the output fields and succeeds only with
    ''' exactly one row. When a fiscal code is present, the seal is regrouped by FormatSigillo and
    ''' that result is returned. Any exception yields False.
    ''' </summary>
    Private Function WinsockGetSigillato(ByVal DblIdvend As Double) As Boolean

        Dim rslWK As CRecordSetOracle
        Dim res As Boolean = False
        Try

            Dim sqlstring As String


            ' nvl turns null text columns into a blank, which Trim then makes empty, and a null
            ' progressive number into 0.
            sqlstring = "select nvl(sigillo, ' ') as sigillo,"
            sqlstring += " nvl(codice_sistema,' ') as codiceSistema, "
            sqlstring += " nvl(serial_number,' ') as serialNumber, "
            sqlstring += " nvl(num_prog,0)as NumeroProgressivo, "
            sqlstring += " to_char(data_emi,'DD-MM-YYYY') as dataEmissione,"
            sqlstring += " to_char(data_emi,'HH24.MI') as oraemissione,"
            sqlstring += " nvl(tipo,' ') as tipo "
            sqlstring += ",nvl(cf, ' ') as codiceFiscale "
            sqlstring += " from smart_vendite where idvend=" & DblIdvend

            sqlstring += " and tipo = 'V'"

            rslWK = _ObjDB.ExecuteQuery(sqlstring)

            If rslWK.RecordCount = 1 Then

                _SMART_SIGILLO_PRINT = Trim(rslWK.Fields("sigillo").Value)

                _SMART_COUNTER = Trim(rslWK.Fields("NumeroProgressivo").Value)
                _SMART_CARD_SC_COD_SIST = Trim(rslWK.Fields("codiceSistema").Value)
                _SMART_CARD_SC_SN = Trim(rslWK.Fields("serialNumber").Value)
                _SIAE_DATAEMI = rslWK.Fields("dataEmissione").Value.ToString
                _SMART_CARD_SC_CF = Trim(rslWK.Fields("codiceFiscale").Value)
                _SIAE_ORAEMI = rslWK.Fields("oraEmissione").Value.ToString
                res = True
            Else

                _SMART_SIGILLO_PRINT = ""
                _SMART_COUNTER = ""
                _SMART_CARD_SC_COD_SIST = ""
                _SMART_CARD_SC_SN = ""
                _SMART_CARD_SC_CF = ""

            End If

            rslWK.Close()

            If (res = True AndAlso Trim(_SMART_CARD_SC_CF) <> "") Then
                res = FormatSigillo()
            End If


        Catch ex As Exception

        End Try

        Return res

    End Function
    ''' <summary>
    ''' Same lookup as WinsockGetSigillato, but it also stores flagCFPIva in _SMART_CARD_DESC_CF_PI.
    ''' It has no Try, so query errors reach the caller.
    ''' </summary>
    Private Function WinSockGetSigillatoTex(ByVal idvend As Long, ByVal flagCFPIva As String) As Boolean

        Dim rslWK As CRecordSetOracle
        Dim res As Boolean = False

        Dim sqlstring As String


        sqlstring = "select nvl(sigillo, ' ') as sigillo,"
        sqlstring += " nvl(codice_sistema,' ') as codiceSistema, "
        sqlstring += " nvl(serial_number,' ') as serialNumber, "
        sqlstring += " nvl(num_prog,0)as NumeroProgressivo, "
        sqlstring += " to_char(data_emi,'DD-MM-YYYY') as dataEmissione,"
        sqlstring += " to_char(data_emi,'HH24.MI') as oraemissione,"
        sqlstring += " nvl(tipo,' ') as tipo "
        sqlstring += ",nvl(cf, ' ') as codiceFiscale  "
        sqlstring += " from smart_vendite where idvend=" & idvend

        sqlstring += " and tipo = 'V'"

        rslWK = _ObjDB.ExecuteQuery(sqlstring)

        If rslWK.RecordCount = 1 Then
            res = True
            _SMART_SIGILLO_PRINT = Trim(rslWK.Fields("sigillo").Value)
            _SMART_COUNTER = Trim(rslWK.Fields("NumeroProgressivo").Value)
            _SMART_CARD_SC_COD_SIST = Trim(rslWK.Fields("codiceSistema").Value)
            _SIAE_DATAEMI = rslWK.Fields("dataEmissione").Value.ToString
            _SIAE_ORAEMI = rslWK.Fields("oraEmissione").Value.ToString

            _SMART_CARD_SC_CF = Trim(rslWK.Fields("codiceFiscale").Value)
            _SMART_CARD_SC_SN = Trim(rslWK.Fields("serialNumber").Value)

            _SMART_CARD_DESC_CF_PI = flagCFPIva
        Else
            _SMART_SIGILLO_PRINT = ""
            _SMART_COUNTER = ""
            _SMART_CARD_SC_COD_SIST = ""
            _SMART_CARD_SC_CF = ""
            _SMART_CARD_SC_SN = ""
            _SMART_CARD_DESC_CF_PI = ""
        End If

        rslWK.Close()

        If (res = True AndAlso Trim(_SMART_CARD_SC_CF) <> "") Then
            res = FormatSigillo()
        End If

        Return res

    End Function

    ''' <summary>
    ''' Cancels a sale's seal. The annullati row is inserted before the server is asked. If any step
    ''' fails, including a non-positive id or the insert itself, an ERR acknowledgement is sent and
    ''' DeleteAnnullati removes the row, so the row stays only after an OK reply. The reply is
    ''' checked for layout, type and result code, but not for an echoed sale number.
    ''' </summary>
    Public Function GetSysGilloAnnullaBiglietto(ByVal nIdvend As Double, ByVal codiceAnnullo As String) As Boolean

        WinSockResetVarSigillo()

        Dim StrNum As String = ""
        Dim Res As Boolean = (nIdvend > 0)

        If Res = True Then
            StrNum = Format(nIdvend, "00000000")
        End If

        If (Res) Then
            ' The trimmed 8-digit text converts back to the Double parameter, so "00000042"
            ' becomes 42.
            Res = insertIntoAnnullati(Trim(StrNum), codiceAnnullo)
        End If
        If Res = True Then
            Res = WinsockConnect()
        End If

        If Res = True Then

            Dim Msg As String = _Login & _Password & (WINSOCKSENDMSG_GETSIGILLOANNULLA) & StrNum

            Res = WinsockSendReceive(Msg)

        End If

        If Res = True Then

            Res = WinsockVerifyReplayMess()

        End If

        If Res = True Then
            Res = WinsockExpType(winBuffer) = WINSOCKSENDMSG_GETSIGILLOANNULLA
        End If


        If Res = True Then

            Res = Mid(WinSockExpData(winBuffer), 1, 3) = WINSOCKREPLYMSG_OK

        End If

        If Res = True Then

            ' On success, the acknowledgement's send result is the return value.
            Res = WinsockSendReceive(_Login & _Password & WINSOCKSENDMSG_GETSIGILLOANNULLA & WINSOCKREPLYMSG_OK & StrNum, True)

        Else

            Call WinsockSendReceive(_Login & _Password & WINSOCKSENDMSG_GETSIGILLOANNULLA & WINSOCKREPLYMSG_ERR & StrNum, True)

            Call DeleteAnnullati(nIdvend, codiceAnnullo)


        End If

        Return Res


    End Function

    ''' <summary>
    ''' Same cancellation flow as the id overload, with the sale id resolved from seat and calendar.
    ''' </summary>
    Public Function GetSysGilloAnnullaBiglietto(ByVal cIdPosto As String, ByVal nIdcalend As Double, ByVal codiceAnnullo As String) As Boolean
        WinSockResetVarSigillo()
        Dim nIdVend As Double = 0

        Dim StrNum As String = ""

        nIdVend = RecuperaIdVend(cIdPosto, nIdcalend)
        Dim Res As Boolean = (nIdVend > 0)
        ' Formatted before the check, so a missing sale sends "00000000" in the ERR
        ' acknowledgement.
        StrNum = Format(nIdVend, "00000000")

        If Res = True Then
            Res = insertIntoAnnullati(nIdVend, codiceAnnullo)
        End If

        If Res = True Then
            Res = WinsockConnect()
        End If

        If Res = True Then

            Dim Msg As String = _Login & _Password & (WINSOCKSENDMSG_GETSIGILLOANNULLA) & StrNum

            Res = WinsockSendReceive(Msg)

        End If

        If Res = True Then

            Res = WinsockVerifyReplayMess()

        End If

        If Res = True Then
            Res = WinsockExpType(winBuffer) = WINSOCKSENDMSG_GETSIGILLOANNULLA
        End If


        If Res = True Then

            Res = Mid(WinSockExpData(winBuffer), 1, 3) = WINSOCKREPLYMSG_OK

        End If

        If Res = True Then

            Res = WinsockSendReceive(_Login & _Password & WINSOCKSENDMSG_GETSIGILLOANNULLA & WINSOCKREPLYMSG_OK & StrNum, True)

        Else

            Call WinsockSendReceive(_Login & _Password & WINSOCKSENDMSG_GETSIGILLOANNULLA & WINSOCKREPLYMSG_ERR & StrNum, True)

            Call DeleteAnnullati(nIdVend, codiceAnnullo)

        End If

        Return Res

    End Function

    ''' <summary>
    ''' Cancellation with the GETSIGILLOANNULLABIGLTEX code, using the same
    ''' insert-then-delete-on-failure handling. The request also carries the 6-digit tex id and the
    ''' 8-character dotazione field, while the acknowledgement carries only the sale number.
    ''' </summary>
    Public Function GetSysGilloAnnullaRateo(ByVal nIdvend As Double, ByVal codiceAnnullo As String, ByVal CidTex As String, ByVal cDotazionef As String) As Boolean


        WinSockResetVarSigillo()

        Dim StrNum As String = ""
        Dim StrTex As String = ""

        Dim Res As Boolean = (nIdvend > 0)

        If Res = True Then
            StrNum = Format(nIdvend, "00000000")
            StrTex = Trim(CidTex).PadLeft(6, "0"c)
            ' PadRight(8) pads with spaces to 8 characters and leaves longer values unchanged,
            ' matching the loop in GetSigilloRateoAbb.
            cDotazionef = cDotazionef.PadRight(8)
        End If

        If Res = True Then
            Res = insertIntoAnnullati(nIdvend, codiceAnnullo)
        End If

        If Res = True Then
            Res = WinsockConnect()
        End If

        If Res = True Then

            Dim Msg As String = _Login & _Password & (WINSOCKSENDMSG_GETSIGILLOANNULLABIGLTEX) & StrNum & StrTex & cDotazionef

            Res = WinsockSendReceive(Msg)

        End If

        If Res = True Then

            Res = WinsockVerifyReplayMess()

        End If

        If Res = True Then
            Res = WinsockExpType(winBuffer) = WINSOCKSENDMSG_GETSIGILLOANNULLABIGLTEX
        End If


        If Res = True Then

            Res = Mid(WinSockExpData(winBuffer), 1, 3) = WINSOCKREPLYMSG_OK

        End If

        If Res = True Then

            Res = WinsockSendReceive(_Login & _Password & WINSOCKSENDMSG_GETSIGILLOANNULLABIGLTEX & WINSOCKREPLYMSG_OK & StrNum, True)

        Else

            Call WinsockSendReceive(_Login & _Password & WINSOCKSENDMSG_GETSIGILLOANNULLABIGLTEX & WINSOCKREPLYMSG_ERR & StrNum, True)

            Call DeleteAnnullati(nIdvend, codiceAnnullo)

        End If

        Return Res

    End Function
    ''' <summary>
    ''' Same as the id overload, with the sale id resolved from seat and calendar before the
    ''' annullati insert.
    ''' </summary>
    Public Function GetSysGilloAnnullaRateo(ByVal cIdPosto As String, ByVal cIdCalend As Double, ByVal codiceAnnullo As String, ByVal CidTex As String, ByVal cDotazionef As String) As Boolean


        WinSockResetVarSigillo()
        Dim StrNum As String = ""
        Dim StrTex As String = ""
        Dim nIdvend As Double

        nIdvend = RecuperaIdVend(cIdPosto, cIdCalend)

        Dim Res As Boolean = (nIdvend > 0)


        If Res = True Then
            StrNum = Format(nIdvend, "00000000")
            StrTex = Trim(CidTex).PadLeft(6, "0"c)
            cDotazionef = cDotazionef.PadRight(8)
        End If

        If Res = True Then
            Res = insertIntoAnnullati(nIdvend, codiceAnnullo)
        End If

        If Res = True Then
            Res = WinsockConnect()
        End If

        If Res = True Then

            Dim Msg As String = _Login & _Password & (WINSOCKSENDMSG_GETSIGILLOANNULLABIGLTEX) & StrNum & StrTex & cDotazionef

            Res = WinsockSendReceive(Msg)

        End If

        If Res = True Then

            Res = WinsockVerifyReplayMess()

        End If

        If Res = True Then
            Res = WinsockExpType(winBuffer) = WINSOCKSENDMSG_GETSIGILLOANNULLABIGLTEX
        End If


        If Res = True Then

            Res = Mid(WinSockExpData(winBuffer), 1, 3) = WINSOCKREPLYMSG_OK

        End If

        If Res = True Then

            Res = WinsockSendReceive(_Login & _Password & WINSOCKSENDMSG_GETSIGILLOANNULLABIGLTEX & WINSOCKREPLYMSG_OK & StrNum, True)

        Else

            Call WinsockSendReceive(_Login & _Password & WINSOCKSENDMSG_GETSIGILLOANNULLABIGLTEX & WINSOCKREPLYMSG_ERR & StrNum, True)

            Call DeleteAnnullati(nIdvend, codiceAnnullo)

        End If

        Return Res

    End Function

    'Funzione per azzerare le variabili pubbliche relive al sigillo
    Private Sub WinSockResetVarSigillo()

        _SMART_SIGILLO_PRINT = ""
        _SMART_COUNTER = ""
        _SMART_CARD_SC_COD_SIST = ""
        _SMART_CARD_SC_SN = ""
        _SMART_CARD_SC_CF = ""
        _SMART_CARD_DESC_CF_PI = ""

    End Sub

    ''' <summary>
    ''' Inserts a colon after every two characters of _SMART_SIGILLO_PRINT and writes the result
    ''' back to it. j also advances inside the loop, so the loop runs once per pair plus once more;
    ''' that last pass adds only a colon, and the resulting "::" is removed. "A1B2C3" builds
    ''' "A1:B2:C3::" and ends as "A1:B2:C3". The callers in this class run it only when a fiscal
    ''' code was read.
    ''' </summary>
    Public Function FormatSigillo() As Boolean

        Dim WKsigillo As String
        Dim I As Integer
        Dim j As Integer
        Dim res As Boolean = False
        Try
            WKsigillo = ""
            I = 1

            For j = 0 To Len(_SMART_SIGILLO_PRINT)
                Dim Stcar As String
                Stcar = Mid(_SMART_SIGILLO_PRINT, I, 2)
                WKsigillo = WKsigillo & Stcar & ":"
                I = I + 2
                j = j + 1
            Next

            WKsigillo = Replace(WKsigillo, "::", "")

            _SMART_SIGILLO_PRINT = WKsigillo
            res = True
        Catch ex As Exception

        End Try
        Return res

    End Function

    ''' <summary>
    ''' Removes the annullati row for this sale and code and commits, undoing insertIntoAnnullati
    ''' when a cancellation fails. Single quotes in the code are doubled, and any error returns
    ''' False.
    ''' </summary>
    Private Function DeleteAnnullati(ByVal DelIdvend As Double, ByVal DelCodiceAnnullo As String) As Boolean

        Dim res As Boolean = False
        Dim lIdVend As Long = (DelIdvend)

        Try
            Dim SqlString As String = "delete annullati where idvend=" & CStr(DelIdvend) & " and codice='" & Replace(DelCodiceAnnullo, "'", "''") & "'"

            _ObjDB.ExecuteNonQuery(SqlString, False)
            _ObjDB.Commit()
            res = True
        Catch ex As Exception

        End Try

        Return res

    End Function

    ''' <summary>
    ''' Records a pending cancellation and commits at once, so the row exists before the server is
    ''' asked. Any error returns False, which stops the cancellation before the socket is used.
    ''' </summary>
    Private Function insertIntoAnnullati(ByVal idvend As Double, ByVal codice As String) As Boolean
        Dim res As Boolean = False

        Try
            Dim SqlString As String = "insert into annullati (idvend,codice) values (" & CStr(idvend) & ",'" & Replace(codice, "'", "''") & "')"

            _ObjDB.ExecuteNonQuery(SqlString, False)
            _ObjDB.Commit()
            res = True
        Catch ex As Exception
        End Try
        Return res
    End Function

    ''' <summary>
    ''' Forwards each socket error as ErrorServerComunication, passing the description and exception
    ''' text.
    ''' </summary>
    Private Sub WinsockErrComunication(ByVal sender As Winsock, ByVal Description As String, ByVal Method As String, ByVal myEx As String)

        RaiseEvent ErrorServerComunication(Description, myEx)

    End Sub

    ''' <summary>
    ''' Each arrival replaces winBuffer rather than appending to it, with every carriage return
    ''' removed. A read failure raises ErrorServerComunication and empties the buffer, so a waiting
    ''' send keeps waiting until its timeout.
    ''' </summary>
    Public Sub WinSockObj_DataArrival(ByVal sender As Winsock, ByVal BytesTotal As Integer) Handles WinSockObj.DataArrival

        Try
            Dim WKnewbuffer As String = ""
            WinSockObj.GetData(WKnewbuffer)
            winBuffer = Replace(WKnewbuffer, vbCr, "")
        Catch ex As Exception
            RaiseEvent ErrorServerComunication(ex.Message, ex.ToString)
            winBuffer = ""
        End Try
    End Sub

    Public Sub WinsockDispose()
        Finalize()
    End Sub

    ''' <summary>
    ''' Each of these private accessors returns the matching constructor-set field typed as Object,
    ''' so a caller must convert it before typed use.
    ''' </summary>
    Private ReadOnly Property IndirizzoIP() As Object
        Get
            Return _IndirizzoIP
        End Get
    End Property

    Private ReadOnly Property Porta() As Object
        Get
            Return _Porta
        End Get
    End Property

    Private ReadOnly Property Login() As Object
        Get
            Return _Login
        End Get
    End Property

    Private ReadOnly Property Password() As Object
        Get
            Return _Password
        End Get
    End Property

    Private ReadOnly Property ConnectionString() As Object
        Get
            Return _ConnectionString
        End Get
    End Property

    Private ReadOnly Property ready() As Object
        Get
            Return _ready
        End Get
    End Property

End Class
