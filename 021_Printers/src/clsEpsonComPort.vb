''' <summary>
''' A serial port whose constructors pass their arguments straight to SerialPort and which changes
''' only how strings are written. Write(String) converts the text to bytes itself and sends them
''' through the byte-array Write, while the byte and char overloads forward unchanged.
''' </summary>
Public Class clsEpsonComPort
    Inherits System.IO.Ports.SerialPort
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyBase.New(container)
    End Sub

    Public Sub New(ByVal PortName As String)
        MyBase.New(PortName)
    End Sub

    Public Sub New(ByVal PortName As String, ByVal baudrate As Integer)
        MyBase.New(PortName, baudrate)
    End Sub

    Public Sub New(ByVal PortName As String, ByVal baudrate As Integer, ByVal parity As System.IO.Ports.Parity)
        MyBase.New(PortName, baudrate, parity)
    End Sub

    Public Sub New(ByVal PortName As String, ByVal baudrate As Integer, ByVal parity As System.IO.Ports.Parity, ByVal dataBits As Integer)
        MyBase.New(PortName, baudrate, parity, dataBits)
    End Sub

    Public Sub New(ByVal PortName As String, ByVal baudrate As Integer, ByVal parity As System.IO.Ports.Parity, ByVal dataBits As Integer, ByVal stopBits As System.IO.Ports.StopBits)
        MyBase.New(PortName, baudrate, parity, dataBits, stopBits)
    End Sub

    Public Overloads Sub Write(ByVal Text As String)
        ' The text is encoded with Encoding.Default rather than the port's Encoding property, so
        ' the bytes sent depend on the platform default and not on how the port is configured.
        Dim b As Byte() = System.Text.Encoding.Default.GetBytes(Text)
        ' Sends every encoded byte; for example, "AB" gives offset 0 and count 2.
        MyBase.Write(b, 0, b.Length)
    End Sub

    Public Overloads Sub Write(ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer)
        MyBase.Write(buffer, offset, count)
    End Sub
    Public Overloads Sub Write(ByVal buffer() As Char, ByVal offset As Integer, ByVal count As Integer)
        MyBase.Write(buffer, offset, count)
    End Sub

    Private Sub clsEpsonComPort_DataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles Me.DataReceived

    End Sub
End Class
