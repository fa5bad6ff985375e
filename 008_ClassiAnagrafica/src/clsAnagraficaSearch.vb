' clsAnagraficaRecordSet caches the whole v_anagrafica view as one shared DataTable, loaded
' through an Oracle data adapter on the first read of RSAnagrafica. clsAnagraficaSearcher warms
' that cache on a worker thread, sets Done and raises IsFinished. GetAnagrafica returns filtered,
' sorted copies, so callers never change the shared table. Reset clears the cache and starts a new
' warm load using the connection stored by a previous Load.
Imports System.Threading
Imports Priradex.Data
Imports ClassiArticolo.ClassiArticoli
Public Class clsAnagraficaSearcher
    Private Sub New()
    End Sub
    ''' <summary>
    ''' Written by the worker thread and read from others without any lock.
    ''' </summary>
    Private Shared lDone As Boolean = False
    Private Shared oConnection As IConnection = Nothing
    Private Shared oThreadLod As Thread
    Public Shared ReadOnly Property Done() As Boolean
        Get
            Return lDone
        End Get
    End Property
    Public Shared Event IsFinished()
    Public Shared Sub Load(ByVal Connection As IConnection)
        oConnection = Connection
        oThreadLod = New Thread(AddressOf LoadAnagrafica)
        oThreadLod.Start()
    End Sub
    ''' <summary>
    ''' Reuses oConnection from Load. If Load was never called, the read fails inside
    ''' LoadAnagrafica, which returns quietly, and Done stays False.
    ''' </summary>
    Public Shared Sub Reset()
        lDone = False
        clsAnagraficaRecordSet.Reset()
        oThreadLod = New Thread(AddressOf LoadAnagrafica)
        oThreadLod.Start()
    End Sub
    ''' <summary>
    ''' Connection is used only when the cache is empty. An empty FilterCriteria selects all rows,
    ''' and an empty SortCriteria keeps the view's name order.
    ''' </summary>
    Public Shared Function GetAnagrafica(ByVal Connection As IConnection, Optional ByVal FilterCriteria As String = "", Optional ByVal SortCriteria As String = "") As DataTable
        Dim dtClone As DataTable = New DataTable("ANAGRAFICA")
        Dim col As DataColumn
        For Each col In clsAnagraficaRecordSet.RSAnagrafica(Connection).Columns
            ' The column definitions are copied first so that ImportRow has matching columns. The
            ' imported rows are copies, so edits to the result never reach the cache.
            dtClone.Columns.Add(col.ColumnName, col.DataType, col.Expression)
        Next col
        Dim r() As DataRow = clsAnagraficaRecordSet.RSAnagrafica(Connection).Select(FilterCriteria, SortCriteria)
        For Each row As DataRow In r
            dtClone.ImportRow(row)
        Next
        Return dtClone
    End Function
    ''' <summary>
    ''' Reading the property forces the load. IsFinished is raised on this worker thread, so
    ''' handlers that touch controls must marshal to the UI thread. A failed load raises nothing
    ''' and leaves Done False.
    ''' </summary>
    Private Shared Sub LoadAnagrafica()
        Try
            Dim dtB As DataTable = clsAnagraficaRecordSet.RSAnagrafica(oConnection)
        Catch ex As Exception
            Return
        End Try
        lDone = True
        RaiseEvent IsFinished()
    End Sub
End Class
Public Class clsAnagraficaRecordSet
    Private Sub New()
    End Sub
    Private Shared Lock As New Object
    Private Shared oRSAnagrafica As DataTable = Nothing
    Public Shared Sub Reset()
        SyncLock Lock
            oRSAnagrafica = Nothing
        End SyncLock
    End Sub
    Public Shared ReadOnly Property RSAnagrafica(ByVal Connection As IConnection) As DataTable
        Get
            SyncLock Lock
                ' The check and the load both run under Lock, so concurrent first readers wait for
                ' a single query instead of each running their own.
                If oRSAnagrafica Is Nothing Then
                    Load(Connection)
                End If
                Return oRSAnagrafica
            End SyncLock
        End Get
    End Property
    ''' <summary>
    ''' Clear empties the current table in place, so any caller holding the old reference sees it
    ''' empty. Load then points the cache at a new table.
    ''' </summary>
    Public Shared Sub ReloadRSAnagrafica(ByVal Connection As IConnection)
        SyncLock Lock
            Try
                If oRSAnagrafica IsNot Nothing Then
                    oRSAnagrafica.Clear()
                End If
            Catch ex As Exception
            End Try
            Load(Connection)
        End SyncLock
    End Sub
    Private Shared Function Load(ByVal Connection As IConnection) As Boolean
        Dim cQuery As String = "select * from v_anagrafica order by trim(decode(rag_soc,null,nvl(cognome,' ')||' '||nvl(nome,' '),rag_soc))"
        oRSAnagrafica = GetRows(Connection, cQuery)

    End Function
    Private Shared Function GetRows(ByVal oConnection As IConnection, ByVal cQuery As String) As DataTable
        Dim dt As New DataTable()
        Dim ds As New DataSet()
        Try
            ' Conn must be an OracleConnection, or the DirectCast throws. Fill opens a closed
            ' connection for the query and closes it again.
            Using cmd As New System.Data.OracleClient.OracleCommand(cQuery, DirectCast(oConnection.Conn, System.Data.OracleClient.OracleConnection))
                Using daTable As New System.Data.OracleClient.OracleDataAdapter(cmd)
                    daTable.Fill(dt)
                End Using
            End Using
        Catch ex As Exception
            ' Rewrapping keeps the provider's message and puts the original exception in
            ' InnerException.
            Throw New Exception(ex.Message, ex)
        End Try
        Return dt
    End Function
End Class
