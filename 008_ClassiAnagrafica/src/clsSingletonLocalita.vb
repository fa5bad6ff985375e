' Caches five lookup DataTables in one shared Collection: addresses, postal codes with a province,
' localities, provinces and nations, keyed INDIRIZZO, CAP, LOCALITA, PROVINCIA and NAZIONE.
' InitAll loads them on the first GetLocalita. GetLocalita then returns either the shared table
' itself or a filtered copy. Another thread can set lAskStopReadLocalita to end the load between
' queries, lInitAll reports a load in progress, and FinalizeSearch disposes the tables.
Imports Priradex.Data
Public Class clsSingletonLocalita
    Private Sub New()
    End Sub
    Private Shared Lock As New Object
    Private Shared oCollectionValues As Collection = Nothing
    Private Shared Property Cols() As Collection
        Get
            Return oCollectionValues
        End Get
        Set(ByVal value As Collection)
            oCollectionValues = value
        End Set
    End Property
    Public Shared ReadOnly Property IsInitialized() As Boolean
        Get
            ' Becomes True as soon as InitAll assigns the empty collection, before any table is
            ' read and even when the load later stops or fails.
            Return Not Cols Is Nothing
        End Get
    End Property
    Public Shared lAskStopReadLocalita As Boolean = False
    Public Shared Function GetLocalita(ByVal Connection As IConnection, ByVal Tipo As String, Optional ByVal FilterCriteria As String = "", Optional ByVal SortCriteria As String = "") As DataTable
        Dim oRet As DataTable = Nothing
        SyncLock Lock
            ' Only the initial load is under Lock. Because Cols is set at the start of InitAll, a
            ' stopped or failed load is never retried, and the missing keys keep returning
            ' Nothing.
            If Cols Is Nothing Then
                InitAll(Connection)
            End If
        End SyncLock
        ' With no filter, the shared cached table is returned, so changes made by the caller
        ' affect every other user. An unknown Tipo returns Nothing.
        If FilterCriteria = "" Then
            If Cols.Contains(Tipo) Then
                oRet = Cols.Item(Tipo)
            End If
        Else
            'Create clone-table structure
            oRet = New DataTable(Tipo)
            If Cols.Contains(Tipo) Then
                Dim col As DataColumn
                For Each col In CType(Cols(Tipo), System.Data.DataTable).Columns
                    oRet.Columns.Add(col.ColumnName, col.DataType, col.Expression)
                Next col
                ' FilterCriteria uses DataTable.Select expression syntax, for example "cap =
                ' '00100'".
                Dim r() As DataRow = CType(Cols(Tipo), System.Data.DataTable).Select(FilterCriteria, SortCriteria)
                For Each row As DataRow In r
                    oRet.ImportRow(row)
                Next
            End If
            Return oRet
        End If
        Return oRet
    End Function
    Public Shared lInitAll As Boolean = False
    Public Shared Function LoadingFromDatabase() As Boolean
        Return lInitAll
    End Function
    Public Shared Sub InitAll(ByVal Connection As IConnection)
        ' True while the queries run, and reset at the end even when a query fails.
        lInitAll = True
        Try
            Dim cQuery As String = ""
            Dim dtc As DataTable = Nothing
            Dim dtcap As DataTable = Nothing
            Dim dtloc As DataTable = Nothing
            Dim dt As DataTable = Nothing
            Cols = New Collection
            If lAskStopReadLocalita = False Then
                cQuery = "select "
                cQuery += " c.idcap, "
                cQuery += " c.idlocalita, "
                cQuery += " c.cap, "
                ' A type is prefixed to the street when present. For example, tipo 'VIA' with
                ' indirizzo 'ROMA' gives 'VIA ROMA', and with no tipo the result is just 'ROMA'.
                cQuery += " decode(nvl(c.tipo,''),'','',c.tipo||' ')||c.indirizzo as indirizzo, "
                cQuery += " l.descr as localita,"
                cQuery += " p.sigla as provincia,"
                cQuery += " n.idnaz as nazione"
                cQuery += " from "
                cQuery += " caps c, localita l, provincia p, nazioni n"
                cQuery += " where "
                cQuery += " c.idlocalita = l.idlocalita "
                cQuery += " and"
                cQuery += " l.idprovincia = p.idprovincia"
                cQuery += " and"
                cQuery += " p.idnaz = n.idnaz"
                cQuery += " order by decode(nvl(c.tipo,''),'','',c.tipo||' ')||c.indirizzo"
                dtc = GetRows(Connection, cQuery)
                Cols.Add(dtc, "INDIRIZZO")
            End If
            If lAskStopReadLocalita = False Then
                cQuery = " select"
                cQuery += " caps.cap,"
                ' One row per cap. When a cap spans several provinces, min keeps the
                ' alphabetically first sigla.
                cQuery += " min(provincia.sigla) as sigla"
                cQuery += " from"
                cQuery += " caps, localita, provincia"
                cQuery += " where"
                cQuery += " caps.idlocalita = localita.idlocalita"
                cQuery += " and"
                cQuery += " localita.idprovincia = provincia.idprovincia"
                cQuery += " group by caps.cap"
                cQuery += " order by caps.cap"
                dtcap = GetRows(Connection, cQuery)
                Cols.Add(dtcap, "CAP")
            End If
            If lAskStopReadLocalita = False Then
                cQuery = " select"
                cQuery += " l.idlocalita,"
                cQuery += " l.idprovincia,"
                cQuery += " l.descr,"
                cQuery += " l.cap,"
                cQuery += " p.sigla as provincia,"
                cQuery += " n.idnaz as nazione"
                cQuery += " from"
                cQuery += " localita l, provincia p, nazioni n"
                cQuery += " where"
                cQuery += " l.idprovincia = p.idprovincia"
                cQuery += " and"
                cQuery += " p.idnaz = n.idnaz"
                cQuery += " order by"
                cQuery += " l.descr"
                dtloc = GetRows(Connection, cQuery)
                Cols.Add(dtloc, "LOCALITA")
            End If
            If lAskStopReadLocalita = False Then
                cQuery = "select * from provincia order by descr"
                dt = GetRows(Connection, cQuery)
                Cols.Add(dt, "PROVINCIA")
            End If
            If lAskStopReadLocalita = False Then
                cQuery = "select * from NAZIONI order by descr"
                dt = GetRows(Connection, cQuery)
                Cols.Add(dt, "NAZIONE")
            End If
        Catch ex As Exception
        End Try
        lInitAll = False
    End Sub
    Private Shared Function GetRows(ByVal oConnection As IConnection, ByVal cQuery As String) As DataTable
        Dim dt As New DataTable()
        Dim ds As New DataSet()
        Try
            Dim daTable As New System.Data.OracleClient.OracleDataAdapter(New System.Data.OracleClient.OracleCommand(cQuery, DirectCast(oConnection.Conn, System.Data.OracleClient.OracleConnection)))
            daTable.Fill(dt)
        Catch ex As Exception
            Throw New Exception(ex.Message, ex)
        End Try
        Return dt
    End Function
    Public Shared Sub FinalizeSearch()
        ' The returned size is discarded. The true argument makes the call force a collection
        ' first.
        GC.GetTotalMemory(True)
        ' Cols itself is kept, so IsInitialized stays True and GetLocalita keeps returning the
        ' disposed tables.
        If Not Cols Is Nothing Then
            For Each o As Object In Cols

                Try
                    CType(o, DataTable).Dispose()
                Catch ex As Exception
                End Try
            Next
        End If
        Try
            GC.Collect()
        Catch ex As Exception
        End Try
        GC.GetTotalMemory(True)
    End Sub
End Class
