Imports System.Net.Sockets

''' <summary>
''' TCP client in the manner of the VB6 Winsock control, as MdlWinsock drives it: Connect starts
''' connecting in the background and GetState tells how far it got; Send writes text; every block
''' received raises DataArrival and GetData hands over what arrived. Failures raise HandleError and
''' leave the state at Error.
''' </summary>
Public Class Winsock

    Public Event DataArrival(ByVal sender As Winsock, ByVal BytesTotal As Integer)
    Public Event HandleError(ByVal sender As Winsock, ByVal Description As String, ByVal Method As String, ByVal myEx As String)

    Private oClient As TcpClient = Nothing
    Private nState As Integer = WinsockStates.Closed
    Private cReceived As String = ""
    Private aBuffer(8191) As Byte

    Public Function GetState() As WinsockStates
        Return CType(Threading.Volatile.Read(nState), WinsockStates)
    End Function

    Private Sub SetState(ByVal State As WinsockStates)
        Threading.Volatile.Write(nState, CInt(State))
    End Sub

    Public Sub Connect(ByVal Host As String, ByVal Port As Integer)
        Close()
        oClient = New TcpClient()
        SetState(WinsockStates.Connecting)
        Try
            oClient.BeginConnect(Host, Port, AddressOf Connected, oClient)
        Catch ex As Exception
            Fail(ex, "Connect")
        End Try
    End Sub

    Private Sub Connected(ByVal ar As IAsyncResult)
        Dim oThisClient As TcpClient = CType(ar.AsyncState, TcpClient)
        Try
            oThisClient.EndConnect(ar)
            SetState(WinsockStates.Connected)
            oThisClient.GetStream.BeginRead(aBuffer, 0, aBuffer.Length, AddressOf Received, oThisClient)
        Catch ex As Exception
            If oThisClient Is oClient Then Fail(ex, "Connect")
        End Try
    End Sub

    Private Sub Received(ByVal ar As IAsyncResult)
        Dim oThisClient As TcpClient = CType(ar.AsyncState, TcpClient)
        Try
            Dim nBytes As Integer = oThisClient.GetStream.EndRead(ar)
            If nBytes = 0 Then
                ' the server closed the connection
                SetState(WinsockStates.Closed)
                Return
            End If
            SyncLock aBuffer
                cReceived &= System.Text.Encoding.Default.GetString(aBuffer, 0, nBytes)
            End SyncLock
            RaiseEvent DataArrival(Me, nBytes)
            oThisClient.GetStream.BeginRead(aBuffer, 0, aBuffer.Length, AddressOf Received, oThisClient)
        Catch ex As Exception
            If oThisClient Is oClient AndAlso GetState() = WinsockStates.Connected Then Fail(ex, "GetData")
        End Try
    End Sub

    ''' <summary>
    ''' Hands over the text received since the last call.
    ''' </summary>
    Public Sub GetData(ByRef Data As String)
        SyncLock aBuffer
            Data = cReceived
            cReceived = ""
        End SyncLock
    End Sub

    Public Sub Send(ByVal Data As String)
        Try
            Dim aData() As Byte = System.Text.Encoding.Default.GetBytes(Data)
            oClient.GetStream.Write(aData, 0, aData.Length)
        Catch ex As Exception
            Fail(ex, "Send")
        End Try
    End Sub

    Public Sub Close()
        SetState(WinsockStates.Closed)
        If oClient IsNot Nothing Then
            oClient.Close()
            oClient = Nothing
        End If
    End Sub

    Private Sub Fail(ByVal ex As Exception, ByVal Method As String)
        SetState(WinsockStates.Error)
        RaiseEvent HandleError(Me, ex.Message, Method, ex.ToString)
    End Sub
End Class
