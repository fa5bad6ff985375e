Imports Priradex.Data

Namespace EvBox
Public Class usrListaOrdiniDaFatturare
    Private oConnection As IConnection = Nothing
    Private oSelectedRows As New Collection
    ''''''''''''''''''' PROPERTY '''''''''''''''''''

    Public Property Connection() As IConnection
        Get
            Return oConnection
        End Get
        Set(ByVal Value As IConnection)
            oConnection = Value
        End Set
    End Property

    Public Property SelectedRows() As Collection
        Get
            Return oSelectedRows
        End Get
        Set(ByVal value As Collection)
            oSelectedRows = value
        End Set
    End Property
    ''''''''''''''''''' METODI ORDINI '''''''''''''''
    Public Sub ResetSelectedRows()
        ' Clears in place, so a collection assigned through SelectedRows is emptied for its owner
        ' too.
        Me.SelectedRows.Clear()
    End Sub
    Public Sub AddRow(ByVal oRiga As ClassiArticolo.ClassiArticoli.clsRigaDocumento)
        ' Rows are keyed by KeyRiga, so a row whose key is already present is skipped and the
        ' first one added stays.
        If Not Me.SelectedRows.Contains(oRiga.KeyRiga) Then Me.SelectedRows.Add(oRiga, oRiga.KeyRiga)
    End Sub
End Class
End Namespace
