Namespace EvBox
    ''' <summary>
    ''' Tells whether a connection's Open failed because the Oracle client does not match the
    ''' process (a 32-bit client in a 64-bit process or the other way round), which .NET reports as
    ''' a BadImageFormatException somewhere in the exception chain.
    ''' </summary>
    Public Class clsIsOS64bit

        Public Shared Function ISErrorIConnection3264bit(ByVal ex As Exception) As Boolean
            Dim oEx As Exception = ex
            Do While oEx IsNot Nothing
                If TypeOf oEx Is BadImageFormatException Then Return True
                oEx = oEx.InnerException
            Loop
            Return False
        End Function

    End Class
End Namespace
