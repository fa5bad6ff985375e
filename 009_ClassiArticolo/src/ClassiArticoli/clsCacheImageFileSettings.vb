' Holds a single shared, writable prefix string for the whole process.
Namespace ClassiArticoli
Public Class clsCacheImageFileSettings

    Public Shared Prefix As String = ""

End Class
End Namespace
