Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports LibVelmevex

''' <summary>
''' The seal service's exchange with the seal server, against a listener on this machine that answers
''' as the seal server does (login, password, code, status, ticket) after writing the seal.
''' </summary>
Public Class SealServiceTests
    Private Const LOGIN As String = "001", PWD As String = "CASSA001"

    ''' <summary>
    ''' Serves one connection: reads a request, writes the seal of its ticket when the status is
    ''' OK, replies, then keeps what the client sends after (its acknowledgement).
    ''' </summary>
    Private Class SealServer
        Public ReadOnly Listener As New TcpListener(IPAddress.Loopback, 0)
        Public Received As String = ""
        Private ReadOnly oTask As Threading.Tasks.Task

        Public Sub New(cStatus As String)
            Listener.Start()
            oTask = Threading.Tasks.Task.Run(
                Sub()
                    Using oClient = Listener.AcceptTcpClient(), oStream = oClient.GetStream()
                        oClient.ReceiveTimeout = 3000
                        Dim aBuffer(1023) As Byte
                        Dim cRequest As String = Encoding.ASCII.GetString(aBuffer, 0, oStream.Read(aBuffer, 0, 1024)).TrimEnd(ChrW(13))
                        Received = cRequest
                        Dim cIdVend As String = cRequest.Substring(14, 8)
                        If cStatus = "000" Then
                            Dim oConn = TestDb.Open("cinema")
                                oConn.ExecuteNonQuery("insert into smart_vendite (idvend, tipo, sigillo, codice_sistema, serial_number, num_prog, data_emi) values (" & CLng(cIdVend) & ", 'V', 'ABCDEF0123456789', 'P0000001', 'A0139319', 7, sysdate)", True)
                            oConn.Close()
                        End If
                        Dim aReply() As Byte = Encoding.ASCII.GetBytes(cRequest.Substring(0, 14) & cStatus & cIdVend & vbCr)
                        oStream.Write(aReply, 0, aReply.Length)
                        Try
                            Received &= "|" & Encoding.ASCII.GetString(aBuffer, 0, oStream.Read(aBuffer, 0, 1024))
                        Catch ex As IOException
                        End Try
                    End Using
                    Listener.Stop()
                End Sub)
        End Sub

        Public ReadOnly Property Port As Integer
            Get
                Return CType(Listener.LocalEndpoint, IPEndPoint).Port
            End Get
        End Property

        Public Sub Wait()
            oTask.Wait(10000)
        End Sub
    End Class

    Private Shared Sub Clean(oConn As Priradex.Data.oracle.CConnectionOracle, nIdVend As Long)
        oConn.ExecuteNonQuery("delete from smart_vendite where idvend = " & nIdVend, True)
        oConn.ExecuteNonQuery("delete from transaction where idvend = " & nIdVend, True)
        oConn.ExecuteNonQuery("delete from vendite where idvend = " & nIdVend, True)
        oConn.ExecuteNonQuery("delete from calendario where idcalend = " & nIdVend, True)
    End Sub

    <Fact>
    Public Sub SealOfOneTicket()
        Dim oConn = TestDb.Open("cinema")
            Clean(oConn, 90001)
            Dim oServer As New SealServer("000")
            Dim oSeals As New MdlWinsock("127.0.0.1", oServer.Port, LOGIN, PWD, "", oConn)
            Assert.True(oSeals.GetSigilloBiglietto(90001))
            oServer.Wait()
            Assert.Equal("ABCDEF0123456789", oSeals._SMART_SIGILLO_PRINT)
            Assert.Equal("7", oSeals._SMART_COUNTER)
            Assert.Equal(LOGIN & PWD & "001" & "00090001" & "|" & LOGIN & PWD & "001" & "000" & "00090001" & vbCr, oServer.Received)
            Clean(oConn, 90001)
        oConn.Close()
    End Sub

    <Fact>
    Public Sub SealRefusedByTheServer()
        Dim oConn = TestDb.Open("cinema")
            Clean(oConn, 90002)
            Dim oServer As New SealServer("001")
            Dim oSeals As New MdlWinsock("127.0.0.1", oServer.Port, LOGIN, PWD, "", oConn)
            Assert.False(oSeals.GetSigilloBiglietto(90002))
            oServer.Wait()
            ' the refusal is acknowledged with the error status
            Assert.EndsWith("|" & LOGIN & PWD & "001" & "001" & "00090002" & vbCr, oServer.Received)
            Assert.Equal("", oSeals._SMART_SIGILLO_PRINT)
        oConn.Close()
    End Sub

    ''' <summary>
    ''' One pass of the service on the CINEMA schema: the web-sold ticket (TKJ) of a show starting
    ''' now gets its seal and becomes TKX, issued by the operator named after this machine.
    ''' </summary>
    <Fact>
    Public Sub ServicePassSealsWebTickets()
        Dim cMachine As String = Environment.MachineName.ToUpper.Trim
        Dim oConn = TestDb.Open("cinema")
            Clean(oConn, 90003)
            If oConn.ExecuteQuery("select idoperatore from operatori where login = '" & cMachine & "'").Rows.Count = 0 Then
                oConn.ExecuteNonQuery("insert into operatori (login, password, nome, cognome) values ('" & cMachine & "', '" & cMachine & "', '" & cMachine & "', '" & cMachine & "')", True)
            End If
            Dim nIdOperatore As Decimal = oConn.ExecuteQuery("select idoperatore from operatori where login = '" & cMachine & "'").Rows(0)(0)
            oConn.ExecuteNonQuery("insert into calendario (idcalend, data_ora) values (90003, sysdate)", True)
            oConn.ExecuteNonQuery("insert into vendite (idvend, idcalend, tipo, nomepre, num_bigl) values (90003, 90003, 'V', 'TKJ0001', 1)", True)
            Dim oServer As New SealServer("000")
            Dim oSocket = oConn.ExecuteQuery("select ip, port from smart_socket")
            oConn.ExecuteNonQuery("update smart_socket set port = " & oServer.Port, True)
            Try
                Dim oService As New clsWServiceVelmevex
                oService.StartTask("cinema", "")
                oServer.Wait()
                Assert.Equal(0L, oService.ErrorCode)
            Finally
                oConn.ExecuteNonQuery("update smart_socket set port = " & oSocket.Rows(0)("port").ToString, True)
            End Try
            Dim oVendita = oConn.ExecuteQuery("select nomepre, ning_emessi, data_emi from vendite where idvend = 90003").Rows(0)
            Assert.Equal("TKX0001", oVendita("nomepre"))
            Assert.Equal(-nIdOperatore, CDec(oVendita("ning_emessi")))
            Assert.Equal(1, oConn.ExecuteQuery("select * from transaction where idvend = 90003").Rows.Count)
            Clean(oConn, 90003)
        oConn.Close()
    End Sub

    ''' <summary>
    ''' The configuration file the console writes (frmConfig) is the one the service reads.
    ''' </summary>
    <Fact>
    Public Sub ServiceReadsItsConfigFile()
        Dim oService As New clsWServiceVelmevex
        Dim cFile As String = oService.GetFileConfigName()
        Try
            IO.File.WriteAllText(cFile, "<FREQUENZA>:15" & vbCrLf)
            oService.LoadConfigFile()
            Assert.Equal(15D, oService.Frequenza)
            IO.File.WriteAllText(cFile, "<FREQUENZA>:2000" & vbCrLf)
            oService.LoadConfigFile()
            Assert.Equal(1D, oService.Frequenza)
        Finally
            IO.File.Delete(cFile)
        End Try
    End Sub

    ''' <summary>
    ''' A pause, a restore, then a second pause in the same pass: the second pause holds until a stop.
    ''' </summary>
    <Fact>
    Public Sub SecondPauseOfARunHolds()
        Dim oService As New clsWServiceVelmevex
        Dim aInfo As New Concurrent.ConcurrentQueue(Of String)
        Dim oSecondPause As New Threading.ManualResetEventSlim(False)
        AddHandler oService.DebugMessage, Sub(s, cText) If cText = "Connessione Aperta." Then oService.PauseRequested = True
        AddHandler oService.InfoMessage,
            Sub(s, cText)
                aInfo.Enqueue(cText)
                Dim nPaused As Integer = aInfo.Where(Function(c) c = "Paused").Count
                If cText = "Paused" AndAlso nPaused = 1 Then oService.RestoreRequested = True
                If cText = "Restarted" Then oService.PauseRequested = True
                If cText = "Paused" AndAlso nPaused = 2 Then oSecondPause.Set()
            End Sub
        Dim oRun As New Threading.Thread(Sub() oService.StartTask("cinema", "")) With {.IsBackground = True}
        oRun.Start()
        Try
            Assert.True(oSecondPause.Wait(20000))
            Threading.Thread.Sleep(2500)
            Assert.Equal(1, aInfo.Where(Function(c) c = "Restarted").Count)
            Assert.False(oService.IsRunning)
        Finally
            oService.StopRequested = True
            oRun.Join(10000)
        End Try
        Assert.Contains("Stopped", aInfo)
    End Sub

    ''' <summary>
    ''' The cancel of a subscription ticket sends its fields at the widths the seal server reads: tex id
    ''' 6 digits, allotment code 8 characters.
    ''' </summary>
    <Fact>
    Public Sub SubscriptionCancelKeepsFieldWidths()
        Dim oConn = TestDb.Open("cinema")
            Clean(oConn, 90005)
            oConn.ExecuteNonQuery("delete from annullati where idvend = 90005", True)
            Dim oServer As New SealServer("000")
            Dim oSeals As New MdlWinsock("127.0.0.1", oServer.Port, LOGIN, PWD, "", oConn)
            Assert.True(oSeals.GetSysGilloAnnullaRateo(90005, "001", "123", "AB12"))
            oServer.Wait()
            Assert.StartsWith(LOGIN & PWD & "004" & "00090005" & "000123" & "AB12    " & "|", oServer.Received)
            oConn.ExecuteNonQuery("delete from annullati where idvend = 90005", True)
            Clean(oConn, 90005)
        oConn.Close()
    End Sub

    ''' <summary>
    ''' The overload with the disabled-seat flag requests and loads the seal of an ordinary seat's ticket.
    ''' </summary>
    <Fact>
    Public Sub SealOfASeatWithTheDisabledFlag()
        Dim oConn = TestDb.Open("cinema")
            Clean(oConn, 90004)
            oConn.ExecuteNonQuery("insert into vendite (idvend, idcalend, idposto, tipo) values (90004, 90004, 'F12', 'V')", True)
            Dim oServer As New SealServer("000")
            Dim oSeals As New MdlWinsock("127.0.0.1", oServer.Port, LOGIN, PWD, "", oConn)
            Assert.True(oSeals.GetSigilloBiglietto("F12", 90004, False))
            oServer.Wait()
            Assert.Equal("ABCDEF0123456789", oSeals._SMART_SIGILLO_PRINT)
            Assert.StartsWith(LOGIN & PWD & "001" & "00090004" & "|", oServer.Received)
            Clean(oConn, 90004)
        oConn.Close()
    End Sub

    ''' <summary>
    ''' A pass that fails on a value it reads (a seal server port beyond a Long) still closes its connection,
    ''' so the next passes use that connection again instead of opening more.
    ''' </summary>
    <Fact>
    Public Sub FailedPassClosesItsConnection()
        Dim cSessions As String = "select count(*) from information_schema.processlist where db = 'cinema'"
        Dim oConn = TestDb.Open("cinema")
            Dim oSocket = oConn.ExecuteQuery("select ip, port from smart_socket")
            oConn.ExecuteNonQuery("update smart_socket set port = 99999999999999999999", True)
            Try
                Dim oService As New clsWServiceVelmevex
                oService.StartTask("cinema", "")
                Assert.Equal(100L, oService.ErrorCode)
                Dim nBefore As Integer = CInt(oConn.ExecuteQuery(cSessions).Rows(0)(0))
                For i As Integer = 1 To 3
                    oService.StartTask("cinema", "")
                Next
                Assert.True(CInt(oConn.ExecuteQuery(cSessions).Rows(0)(0)) <= nBefore)
            Finally
                oConn.ExecuteNonQuery("update smart_socket set port = " & oSocket.Rows(0)("port").ToString, True)
            End Try
        oConn.Close()
    End Sub
End Class
