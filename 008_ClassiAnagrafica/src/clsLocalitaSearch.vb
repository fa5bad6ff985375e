' Each instance starts its worker thread inside New. The worker fills the locality cache (asking
' for the CAP table) and then the anagrafica list, sets Done and raises IsFinished. A handler
' attached after New can miss the event if loading finishes first, so check Done as well. Errors
' from the locality load are not caught here.
Imports System.Threading
Imports Priradex.Data
Public Class clsLocalitaSearch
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
        Dim dt As DataTable = clsSingletonLocalita.GetLocalita(oConnection, "CAP", "", "")
        clsAnagraficaList.InitList(oConnection)
        lDone = True
        RaiseEvent IsFinished()
    End Sub
End Class
