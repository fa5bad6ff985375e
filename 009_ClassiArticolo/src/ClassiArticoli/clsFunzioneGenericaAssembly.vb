' Wraps a loaded assembly and the type in it that implements IFunzioneGenerica, tagged with a code
' and an action, so callers can create fresh instances on demand. An already built instance can be
' supplied through InstanceForced instead, and it is used when no assembly is set.
Imports Priradex.Data

Namespace ClassiArticoli
''' <summary>
''' Classe per il caricamento dell'assemblies che implementano le funzioni generiche
''' </summary>
Public Class clsFunzioneGenericaAssembly

    Public DllAssembly As System.Reflection.Assembly = Nothing
    Public TypeAssembly As System.Type
    Public InstanceForced As IFunzioneGenerica = Nothing

    Public Codice As String = ""
    Public Azione As String = ""

    Public Sub New(ByVal DllAssembly As System.Reflection.Assembly, ByVal TypeAssembly As System.Type, ByVal cCodice As String, ByVal cAzione As String)
        Me.DllAssembly = DllAssembly
        Me.TypeAssembly = TypeAssembly
        Me.Codice = cCodice
        Me.Azione = cAzione
    End Sub

    ''' <summary>
    ''' Restituisce un nuovo oggetto che implementa l'interfaccia prevista dalla funzione generica richiesta
    ''' </summary>
    Public Function CreateInstance() As IFunzioneGenerica
        Dim ret As IFunzioneGenerica = Nothing

        ' A set assembly takes precedence over InstanceForced. When neither is set, Nothing is
        ' returned.
        If Not Me.DllAssembly Is Nothing Then
            ret = CreateInstanceFromAssembly(Me.DllAssembly, Me.TypeAssembly)
        ElseIf Not Me.InstanceForced Is Nothing Then
            ret = Me.InstanceForced
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Instantiates the type by its full name through its public parameterless constructor. Errors
    ''' are rethrown to the caller.
    ''' </summary>
    Public Shared Function CreateInstanceFromAssembly(ByVal DllAssembly As System.Reflection.Assembly, _
                                                      ByVal TypeAssembly As System.Type) As IFunzioneGenerica
        Dim oDll As IFunzioneGenerica = Nothing
        Try
            oDll = DllAssembly.CreateInstance(TypeAssembly.FullName)
        Catch ex As Exception
            Throw
        End Try
        Return oDll
    End Function

End Class
End Namespace
