' Defines a plug-in contract: Init takes a connection and workstation id, Open and IsOpen return
' Boolean, and ErrorException returns an Exception.
Imports Priradex.Data

Namespace ClassiArticoli

    Public Interface ICashDrawer
        Function ChiaveDll() As String

        Function Init(ByVal Connection As IConnection, ByVal IdPostazione As Long) As Boolean

        Function Open() As Boolean

        Function IsOpen() As Boolean

        Function ErrorException() As Exception

    End Interface

End Namespace
