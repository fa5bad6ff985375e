' A serial port whose constructors only forward to SerialPort. Its string Write sends text as code
' page 1252 bytes in place of the port's Encoding. The byte and char array writes pass straight to
' the base class.
Imports System
Imports System.IO.Ports
Imports System.Text

Public Class clsCustomKubeComPort
    Inherits SerialPort

#Region " Constructors - Destructors "

    Sub New()
        MyBase.New()
    End Sub

    Sub New(ByVal container As System.ComponentModel.IContainer)
        MyBase.New(container)
    End Sub

    Sub New(ByVal PortName As String)
        MyBase.New(PortName)
    End Sub

    Sub New(ByVal PortName As String, ByVal baudrate As Integer)
        MyBase.New(PortName, baudrate)
    End Sub

    Sub New(ByVal PortName As String, ByVal baudrate As Integer, ByVal parity As Parity)
        MyBase.New(PortName, baudrate, parity)
    End Sub

    Sub New(ByVal PortName As String, ByVal baudrate As Integer, ByVal parity As Parity, ByVal dataBits As Integer)
        MyBase.New(PortName, baudrate, parity, dataBits)
    End Sub

    Sub New(ByVal PortName As String, ByVal baudrate As Integer, ByVal parity As Parity, ByVal dataBits As Integer, ByVal stopBits As StopBits)
        MyBase.New(PortName, baudrate, parity, dataBits, stopBits)
    End Sub

#End Region

#Region " Methods "

    ''' <summary>
    ''' Overloads hides the base Write(String) only for calls made through this class. A call
    ''' through a SerialPort variable reaches the base method and uses the port's Encoding.
    ''' </summary>
    Public Overloads Sub Write(ByVal Text As String)


        ' Encoded with Windows-1252 (the code page Chr builds the command bytes in) rather than the port's Encoding, which
        ' defaults to ASCII and would send accented letters as '?'. A null Text throws.
        Dim buffer() As Byte = System.Text.Encoding.GetEncoding(1252).GetBytes(Text)
        ' Sends the whole encoded buffer. The base throws if the port is not open.
        MyBase.Write(buffer, 0, buffer.Length)


    End Sub

    Public Overloads Sub Write(ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer)
        MyBase.Write(buffer, offset, count)
    End Sub

    ''' <summary>
    ''' Unlike the string overload, these chars are encoded with the port's Encoding property.
    ''' </summary>
    Public Overloads Sub Write(ByVal buffer() As Char, ByVal offset As Integer, ByVal count As Integer)

        MyBase.Write(buffer, offset, count)

    End Sub

#End Region

End Class
