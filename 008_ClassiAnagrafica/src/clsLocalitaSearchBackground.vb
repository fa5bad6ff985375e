Imports System.Threading
Imports Priradex.Data
Public Class clsLocalitaSearchBackground
    ''' <summary>
    ''' Same flow as clsLocalitaSearch, but a failed load is swallowed. Done and IsFinished then
    ''' follow even when the caches are empty or partial, so Done means "finished trying", not
    ''' "loaded".
    ''' </summary>
    Private oConnection As IConnection = Nothing
    Private oThreadLod As New Thread(AddressOf LoadLocalita)
    Public Event IsFinished()
    Private lDone As Boolean = False
    Public ReadOnly Property Done() As Boolean
        Get
            Return lDone
        End Get
    End Property
    Public Sub New(ByVal Connection As IConnection)
        lDone = False
        oConnection = Connection
        oThreadLod.Start()
    End Sub
    Private Sub LoadLocalita()
        Try
            Dim dt As DataTable = clsSingletonLocalita.GetLocalita(oConnection, "CAP", "", "")
            clsAnagraficaList.InitList(oConnection)
        Catch ex As Exception
        End Try
        lDone = True
        RaiseEvent IsFinished()
    End Sub
    ''' <summary>
    ''' Sets a shared flag that InitAll checks before each of its queries. A stop therefore takes
    ''' effect only between queries. Nothing in these classes sets the flag back to False, so later
    ''' loads in the process also skip those queries.
    ''' </summary>
    Public Sub AskToStop()
        Try
            clsSingletonLocalita.lAskStopReadLocalita = True
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Disposes the shared locality tables for every user of clsSingletonLocalita, not just this
    ''' instance.
    ''' </summary>
    Public Sub FinalizeSearch()
        clsSingletonLocalita.FinalizeSearch()
    End Sub
End Class
