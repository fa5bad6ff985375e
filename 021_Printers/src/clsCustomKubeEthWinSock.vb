' Wraps a TCP stream socket to a device given by host string and port. The constructor only
' creates an unconnected socket, so Open must be called before Send, and Close releases it. The
' constructor first tries the host as a literal IP address. If parsing fails, it resolves the host
' through DNS and takes the address family of the first returned address. Send returns False
' unless the socket exists and is connected. When asked to wait, it stores the reply in
' BufferString, which keeps that value until the next waiting Send.
Imports System.Net.Sockets

Public Class clsCustomKubeEthWinSock

#Region "Private Var"
    Private cIpAddress As String = ""
    Private nPort As Integer = 0
    Private oSocket As Socket
    Private cBufferString As String = ""
#End Region
#Region "New Propertyes"
    Public Sub New(IPAddress As String, Port As Integer)

        Me.IPAddress = IPAddress
        Me.Port = Port

        Dim isipaddress = False
        Try

            Dim ipe = New System.Net.IPEndPoint(System.Net.IPAddress.Parse(Me.IPAddress), Me.Port)
            Me.Socket = New System.Net.Sockets.Socket(ipe.AddressFamily, SocketType.Stream, ProtocolType.Tcp)
            isipaddress = True
        Catch ex As Exception
            isipaddress = False
        End Try

        ' If DNS lookup fails or returns no addresses, Socket stays Nothing. Open then fails
        ' inside its Try and returns False.
        If isipaddress = False Then
            Try
                Dim oHostEntry As System.Net.IPHostEntry = System.Net.Dns.GetHostEntry(Me.IPAddress)
                Dim aAddresses() As System.Net.IPAddress = oHostEntry.AddressList

                For Each HostA As System.Net.IPAddress In aAddresses
                    Dim ipe = New System.Net.IPEndPoint(HostA, Me.Port)
                    Me.Socket = New System.Net.Sockets.Socket(ipe.AddressFamily, SocketType.Stream, ProtocolType.Tcp)
                    Exit For
                Next
            Catch ex As Exception

            End Try
        End If
End Sub

    Public Property Socket As Socket
        Get
            Return oSocket
        End Get
        Set(value As Socket)
            oSocket = value
        End Set
    End Property

    Public Property IPAddress As String
        Get
            Return cIpAddress
        End Get
        Set(value As String)
            cIpAddress = value
        End Set
    End Property

    Public Property Port As Integer
        Get
            Return nPort
        End Get
        Set(value As Integer)
            nPort = value
        End Set
    End Property
#End Region
#Region "Public Function"
    Public Function Open() As Boolean
        Try
            ' SendTimeout is in milliseconds, so writes may block for at most 20 ms.
            Me.Socket.SendTimeout = 20
            ' Connects by host string again rather than by the endpoint built earlier, so the
            ' resolved address must match the socket's family.
            Me.Socket.Connect(Me.IPAddress, Me.Port)
            Return Me.Socket.Connected
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function Close() As Boolean

        ' An already released socket counts as closed.
        If Me.Socket Is Nothing Then Return True
        Try
            ' Errors are ignored here, for example when the socket never connected, so Close below
            ' still runs.
            Me.Socket.Disconnect(True)
        Catch ex As Exception
        End Try
        Me.Socket.Close()

        Dim bClosed As Boolean = Not Me.Socket.Connected
        Me.Socket.Close()
        Me.Socket = Nothing
        Return bClosed
    End Function

    Public Function Send(Text As String, Optional WaitResponse As Boolean = False) As Boolean

        If Not Me.Socket Is Nothing AndAlso Me.Socket.Connected = True Then

            ' Windows-1252, the code page Chr builds the command bytes in, so each char goes back to its byte; the reply is read as ASCII.
            Dim data() As Byte = System.Text.Encoding.GetEncoding(1252).GetBytes(Text)
            Me.Socket.Send(data, data.Length, SocketFlags.None)
            If WaitResponse Then
                Dim nBytesR As Integer = 0
                ' A VB upper bound of 256 gives 257 bytes, so one Receive reads at most that much.
                Dim ArrRisposta(256) As Byte
                nBytesR = Me.Socket.Receive(ArrRisposta, SocketFlags.None)
                ' Only the received bytes are decoded. With nBytesR = 5, indexes 0 to 4 become the
                ' string.
                Me.BufferString = System.Text.Encoding.ASCII.GetString(ArrRisposta, 0, nBytesR)
                Return True
            Else
                Return True
            End If
        Else
            Return False
        End If
    End Function

    Public Property BufferString As String
        Get
            Return cBufferString
        End Get
        Set(value As String)
            cBufferString = value
        End Set
    End Property
#End Region
End Class
