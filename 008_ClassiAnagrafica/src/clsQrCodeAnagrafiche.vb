' Plain property classes hold the data of a QR code record: clsQrCodeAnagrafica contains an Anag,
' which contains a DomFisc, plus an SDI block and a generation date. Two parallel factories supply
' implementations of ICheckDatiAnagrafici and ICaptureQrCodeAnagrafica. CreateInstance builds the
' type by reflection when an assembly is set, and otherwise returns InstanceForced, which callers
' assign after construction. A failed creation returns Nothing rather than throwing, so callers
' must check the result.
Imports ClassiInterfaccia

Public Class DomFisc
    Public Property prov As String
    Public Property cap As String
    Public Property com As String
    Public Property ind As String
    Public Property naz As String
End Class
Public Class Anag
    Public Property naz As String
    Public Property cf As String
    Public Property piva As String
    Public Property denom As String
    Public Property domFisc As DomFisc
End Class
Public Class SDI
    Public Property cod As String
    Public Property pec As String
End Class

Public Class clsQrCodeAnagrafica
    Public Property anag As Anag
    Public Property dtGenQr As Date
    Public Property SDI As SDI
End Class


Public Class clsFunzioneCheckAnagraficaGenericaAssembly

    Public DllAssembly As System.Reflection.Assembly = Nothing
    Public TypeAssembly As System.Type
    ''' <summary>
    ''' Read only when DllAssembly is Nothing, and the same object comes back on every call; the
    ''' reflection path builds a new object each time.
    ''' </summary>
    Public InstanceForced As ICheckDatiAnagrafici = Nothing
    Public Codice As String = ""
    Public Sub New(ByVal DllAssembly As System.Reflection.Assembly, ByVal TypeAssembly As System.Type, ByVal cCodice As String)
        Me.DllAssembly = DllAssembly
        Me.TypeAssembly = TypeAssembly
        Me.Codice = cCodice
    End Sub

    Public Function CreateInstance() As ICheckDatiAnagrafici
        Dim Funzione As ICheckDatiAnagrafici = Nothing
        ' A set assembly wins even when InstanceForced is also assigned, and with neither set the
        ' result is Nothing.
        If DllAssembly IsNot Nothing Then
            Funzione = CreateInstanceFromAssembly(DllAssembly, TypeAssembly)
        Else
            If InstanceForced IsNot Nothing Then
                Funzione = InstanceForced
            End If
        End If
        Return Funzione
    End Function

    Public Shared Function CreateInstanceFromAssembly(ByVal DllAssembly As System.Reflection.Assembly, ByVal TypeAssembly As System.Type) As ICheckDatiAnagrafici
        Dim funzione As ICheckDatiAnagrafici = Nothing
        Try
            ' An unknown type name makes CreateInstance return Nothing. A throwing constructor, a
            ' Nothing TypeAssembly, or an object that fails the implicit conversion to the
            ' interface is caught and also yields Nothing.
            funzione = DllAssembly.CreateInstance(TypeAssembly.FullName)

        Catch ex As Exception
            funzione = Nothing
        End Try
        Return funzione
    End Function
End Class

Public Class clsFunzioneQRCodeAnagraficaGenericaAssembly

    Public DllAssembly As System.Reflection.Assembly = Nothing
    Public TypeAssembly As System.Type
    Public InstanceForced As ICaptureQrCodeAnagrafica = Nothing
    Public Codice As String = ""
    Public Sub New(ByVal DllAssembly As System.Reflection.Assembly, ByVal TypeAssembly As System.Type, ByVal cCodice As String)
        Me.DllAssembly = DllAssembly
        Me.TypeAssembly = TypeAssembly
        Me.Codice = cCodice
    End Sub

    Public Function CreateInstance() As ICaptureQrCodeAnagrafica
        Dim Funzione As ICaptureQrCodeAnagrafica = Nothing
        ' The precedence is the same as in the check factory: the assembly first, then the forced
        ' instance.
        If DllAssembly IsNot Nothing Then
            Funzione = CreateInstanceFromAssembly(DllAssembly, TypeAssembly)
        Else
            If InstanceForced IsNot Nothing Then
                Funzione = InstanceForced
            End If
        End If
        Return Funzione
    End Function

    Public Shared Function CreateInstanceFromAssembly(ByVal DllAssembly As System.Reflection.Assembly, ByVal TypeAssembly As System.Type) As ICaptureQrCodeAnagrafica
        Dim funzione As ICaptureQrCodeAnagrafica = Nothing
        Try
            ' Every failure, including an object that does not implement ICaptureQrCodeAnagrafica,
            ' ends as Nothing.
            funzione = DllAssembly.CreateInstance(TypeAssembly.FullName)

        Catch ex As Exception
            funzione = Nothing
        End Try
        Return funzione
    End Function
End Class
