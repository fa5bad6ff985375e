' Stores an optional data connection passed to the second constructor, while the parameterless
' constructor leaves it Nothing.
Option Strict On

Public Class clsLogFiscale
    Private oConnection As Priradex.Data.IConnection = Nothing
    Public Sub New()
    End Sub
    Public Sub New(ByVal Connection As Priradex.Data.IConnection)
        oConnection = Connection
    End Sub

End Class
