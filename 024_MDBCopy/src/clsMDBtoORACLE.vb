' Copies table data in either direction between a Jet database file reached through OLE DB and an
' Oracle database reached through CConnectionOracle. Each load method runs a query into a
' DataTable named after the target table and caches it in one of two DataSets, replacing any
' earlier table of that name. Each copy method can first empty the target table, then calls the
' matching load method and writes every cached row, through a caller-supplied IRowFromOLE_ORA or,
' toward Oracle only, through generated INSERT statements. Progress is reported by paired begin,
' per-row and end events. Exceptions are collected in Errors and raised as InternalError rather
' than thrown to the caller.
Imports System.Data.OleDb
Imports Priradex.Data.oracle
Imports Priradex.Data

Public Class clsMDBtoORACLE

#Region "New And Dispose"

    ''' <summary>
    ''' The MDB argument is used as the Jet data source path, not a full connection string, and is
    ''' kept in FileNameMDB so OpenMDBresponse can report it.
    ''' </summary>
    Public Sub New(cMDBConnection As String, cORAConnection As String)
        FileNameMDB = cMDBConnection
        ConMDB = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;ole db services=-4;data source=" + FileNameMDB)
        ConORA = New CConnectionOracle()
        ConORA.ConnectionString = cORAConnection
        oDatMDB = New DataSet
        oDatORA = New DataSet
    End Sub

    ''' <summary>
    ''' Overloads that receive an existing OleDbConnection leave FileNameMDB unset, so
    ''' OpenMDBresponse then reports Nothing as the file name.
    ''' </summary>
    Public Sub New(oMDBConnection As OleDb.OleDbConnection, oORAConnection As CConnectionOracle)
        ConMDB = oMDBConnection
        ConORA = oORAConnection
        oDatMDB = New DataSet
        oDatORA = New DataSet
    End Sub

    Public Sub New(cMDBConnection As String, oORAConnection As CConnectionOracle)
        FileNameMDB = cMDBConnection
        ConMDB = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;ole db services=-4;data source=" + FileNameMDB)
        ConORA = oORAConnection
        oDatMDB = New DataSet
        oDatORA = New DataSet
    End Sub

    Public Sub New(ByVal oMDBConnection As OleDb.OleDbConnection, ByVal cORAConnection As String)
        ConMDB = oMDBConnection
        ConORA = New CConnectionOracle()
        ConORA.ConnectionString = cORAConnection
        oDatMDB = New DataSet
        oDatORA = New DataSet
    End Sub

    ''' <summary>
    ''' The BackgroundWorker overloads build the connections exactly as the matching overloads above
    ''' and also keep the worker in BackGroundWorker.
    ''' </summary>
    Public Sub New(cMDBConnection As String, cORAConnection As String, oBackGroundWorker As System.ComponentModel.BackgroundWorker)
        FileNameMDB = cMDBConnection
        ConMDB = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;ole db services=-4;data source=" + FileNameMDB)
        ConORA = New CConnectionOracle()
        ConORA.ConnectionString = cORAConnection
        BackGroundWorker = oBackGroundWorker
        oDatMDB = New DataSet
        oDatORA = New DataSet
    End Sub

    Public Sub New(oMDBConnection As OleDb.OleDbConnection, oORAConnection As CConnectionOracle, oBackGroundWorker As System.ComponentModel.BackgroundWorker)
        ConMDB = oMDBConnection
        ConORA = oORAConnection
        BackGroundWorker = oBackGroundWorker
        oDatMDB = New DataSet
        oDatORA = New DataSet
    End Sub

    Public Sub New(cMDBConnection As String, oORAConnection As CConnectionOracle, oBackGroundWorker As System.ComponentModel.BackgroundWorker)
        FileNameMDB = cMDBConnection
        ConMDB = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;ole db services=-4;data source=" + FileNameMDB)
        ConORA = oORAConnection
        BackGroundWorker = oBackGroundWorker
        oDatMDB = New DataSet
        oDatORA = New DataSet
    End Sub

    Public Sub New(ByVal oMDBConnection As OleDb.OleDbConnection, ByVal cORAConnection As String, oBackGroundWorker As System.ComponentModel.BackgroundWorker)
        ConMDB = oMDBConnection
        ConORA = New CConnectionOracle()
        ConORA.ConnectionString = cORAConnection
        BackGroundWorker = oBackGroundWorker
        oDatMDB = New DataSet
        oDatORA = New DataSet
    End Sub

    ''' <summary>
    ''' Passing False for a flag leaves that connection untouched, which lets a caller keep using a
    ''' connection it passed in. The MDB connection is closed and disposed, but the Oracle
    ''' connection is only closed.
    ''' </summary>
    Public Sub Dispose(Optional CloseMDB As Boolean = True, Optional CloseORA As Boolean = True)
        'MDB
        If CloseMDB AndAlso ConMDB IsNot Nothing Then
            If ConMDB.State = ConnectionState.Open Then ConMDB.Close()
            ConMDB.Dispose()
        End If
        'Oracle
        If CloseORA AndAlso ConORA IsNot Nothing Then
            If ConORA.State = ConnectionState.Open Then ConORA.Close()
        End If
        'Dats
        If oDatMDB IsNot Nothing Then
            oDatMDB.Clear()
            oDatMDB.Dispose()
        End If
        If oAdpMDB IsNot Nothing Then oAdpMDB.Dispose()
        If oDatORA IsNot Nothing Then
            oDatORA.Clear()
            oDatORA.Dispose()
        End If
        MyBase.Finalize()
    End Sub
#End Region

    ''' <summary>
    ''' Every event carries the table name, the query and both connections. Count is rows read,
    ''' RecordCount is rows to write, and RecordNumber is the running number of rows written so far,
    ''' starting at 1.
    ''' </summary>
    Public Event InternalError(ByVal ex As System.Exception)
    Public Event OpenMDBresponse(ByVal Opened As Boolean, ByVal cMdbFile As String)
    Public Event OpenORAresponse(ByVal Opened As Boolean)
    Public Event BegReadMDB(cTab As String, cQuery As String, oConMDB As OleDb.OleDbConnection, oConORA As IConnection)
    Public Event EndReadMDB(cTab As String, cQuery As String, oConMDB As OleDb.OleDbConnection, oConORA As IConnection, Count As Long)
    Public Event BegWriteORA(cTab As String, cQuery As String, oConMDB As OleDb.OleDbConnection, oConORA As IConnection, RecordCount As Long)
    Public Event NewWriteORA(cTab As String, cQuery As String, oConMDB As OleDb.OleDbConnection, oConORA As IConnection, RecordNumber As Long, RecordCount As Long)
    Public Event EndWriteORA(cTab As String, cQuery As String, oConMDB As OleDb.OleDbConnection, oConORA As IConnection, RecordExported As Long)
    Public Event BegReadORA(cTab As String, cQuery As String, oConMDB As OleDb.OleDbConnection, oConORA As IConnection)
    Public Event EndReadORA(cTab As String, cQuery As String, oConMDB As OleDb.OleDbConnection, oConORA As IConnection, Count As Long)
    Public Event BegWriteMDB(cTab As String, cQuery As String, oConMDB As OleDb.OleDbConnection, oConORA As IConnection, RecordCount As Long)
    Public Event NewWriteMDB(cTab As String, cQuery As String, oConMDB As OleDb.OleDbConnection, oConORA As IConnection, RecordNumber As Long, RecordCount As Long)
    Public Event EndWriteMDB(cTab As String, cQuery As String, oConMDB As OleDb.OleDbConnection, oConORA As IConnection, RecordExported As Long)

    ''' <summary>
    ''' Accumulates exceptions across all calls on this instance, and no method here clears it.
    ''' </summary>
    Public Errors As New Collection
    Private BackGroundWorker As System.ComponentModel.BackgroundWorker
    'MDB
    Private ConMDB As OleDb.OleDbConnection
    'ORACLE
    Private ConORA As CConnectionOracle
    'Adap
    Private oAdpMDB As OleDb.OleDbDataAdapter
    'Data
    Private oDatMDB As DataSet
    Private oDatORA As DataSet
    'Param
    Public FileNameMDB As String

    ''' <summary>
    ''' Returns True only if the connection reports Open after the call. A connection that is
    ''' already open is not reopened.
    ''' </summary>
    Public Function OpenMDB() As Boolean
        OpenMDB = False
        Try
            If ConMDB.State <> ConnectionState.Open Then ConMDB.Open()
            OpenMDB = ConMDB.State = ConnectionState.Open
            RaiseEvent OpenMDBresponse(OpenMDB, FileNameMDB)
        Catch ex As Exception
            RaiseEvent OpenMDBresponse(False, FileNameMDB) 'Opened=false
            Errors.Add(ex)
            RaiseEvent InternalError(ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the number of rows read, or 0 when the query fails. Fill opens a closed
    ''' OleDbConnection for the read and closes it again, so this also works before OpenMDB.
    ''' </summary>
    Public Function LoadTabFromMDB(cTab As String, cQuery As String) As Long
        LoadTabFromMDB = 0
        Dim oDatTmp As New DataTable(cTab)
        Dim ex As Exception
        RaiseEvent BegReadMDB(cTab, cQuery, ConMDB, ConORA)
        Try
            oAdpMDB = New OleDb.OleDbDataAdapter(New OleDb.OleDbCommand(cQuery, ConMDB))
            oAdpMDB.Fill(oDatTmp)
            LoadTabFromMDB = oDatTmp.Rows.Count
            ' The old cached table is removed only after Fill succeeded, so a failing query leaves
            ' the previous data for cTab in oDatMDB. For example, a query returning 25 rows makes
            ' the method return 25 and EndReadMDB report 25.
            If oDatMDB.Tables.Contains(cTab) Then oDatMDB.Tables.Remove(cTab)
            oDatMDB.Tables.Add(oDatTmp)
        Catch ex
            Errors.Add(ex)
            RaiseEvent InternalError(ex)
        End Try
        ' Raised even after a failure, then with a count of 0.
        RaiseEvent EndReadMDB(cTab, cQuery, ConMDB, ConORA, LoadTabFromMDB)
    End Function

    ''' <summary>
    ''' The delete runs in its own transaction and is committed before the Oracle read. If that read
    ''' fails or returns no rows, the MDB table stays empty and no write events are raised.
    ''' </summary>
    Public Sub CopyOracleTableToMDB(ByVal cTab As String, ByVal cQuery As String, oRowFromORAtoOLE As IRowFromOLE_ORA, ByVal DeleteBeforeCopy As Boolean)
        Dim n_rows As Long = 0
        Dim n_rows_inserted As Long = 0

        Dim oRow As DataRow
        Dim TransactionMDB As OleDb.OleDbTransaction
        Try
            If DeleteBeforeCopy = True Then
                ' BeginTransaction requires ConMDB to be open already, so OpenMDB must precede a
                ' call with DeleteBeforeCopy set.
                TransactionMDB = ConMDB.BeginTransaction()
                ' cTab is placed verbatim into the statement, so it must be a table name valid in
                ' the MDB.
                Dim CommandDelete As OleDb.OleDbCommand = New OleDb.OleDbCommand("delete from " + cTab, ConMDB, TransactionMDB)
                Try
                    CommandDelete.ExecuteNonQuery()
                    TransactionMDB.Commit()
                Catch
                    TransactionMDB.Rollback()
                    Throw
                End Try
            End If

            n_rows = LoadTabFromORA(cTab, cQuery)

            If n_rows > 0 Then
                RaiseEvent BegWriteMDB(cTab, cQuery, ConMDB, ConORA, n_rows)
                ' Walks the table that LoadTabFromORA has just stored under cTab.
                For Each oRow In oDatORA.Tables(cTab).Rows
                    Try
                        ' The callback gets the count of rows copied so far and the total. A row
                        ' counts only when Copy returns True, so n_rows_inserted can end below
                        ' n_rows.
                        If oRowFromORAtoOLE.Copy(oRow, cTab, ConMDB, ConORA, n_rows_inserted, n_rows) Then
                            n_rows_inserted += 1
                            RaiseEvent NewWriteMDB(cTab, cQuery, ConMDB, ConORA, n_rows_inserted, n_rows)
                        End If
                    Catch ex As Exception
                        ' A failing row is recorded without InternalError and the loop continues
                        ' with the next row.
                        Errors.Add(ex)
                    End Try

                Next

                RaiseEvent EndWriteMDB(cTab, cQuery, ConMDB, ConORA, n_rows_inserted)
            End If
        Catch ex As Exception
            Errors.Add(ex)
            RaiseEvent InternalError(ex)
        End Try

    End Sub


    ''' <summary>
    ''' Unlike OpenMDB, a failure here is raised as InternalError but not added to Errors.
    ''' </summary>
    Public Function OpenORA() As Boolean
        OpenORA = True
        Try
            If ConORA.State <> ConnectionState.Open Then ConORA.Open()
            OpenORA = ConORA.State = ConnectionState.Open
            RaiseEvent OpenORAresponse(OpenORA)
        Catch ex As Exception
            OpenORA = False
            RaiseEvent OpenORAresponse(False) 'Opened=false
            RaiseEvent InternalError(ex)
        End Try
    End Function


    Public Function LoadTabFromORA(cTab As String, cQuery As String) As Long
        LoadTabFromORA = 0
        Dim oDatTmp As New DataTable(cTab)
        Dim ex As Exception
        RaiseEvent BegReadORA(cTab, cQuery, ConMDB, ConORA)
        Try
            ' ExecuteQuery supplies a new DataTable, which is renamed to cTab so the copy methods
            ' can find it by name in oDatORA.
            oDatTmp = ConORA.ExecuteQuery(cQuery)
            oDatTmp.TableName = cTab
            LoadTabFromORA = oDatTmp.Rows.Count
            ' As in LoadTabFromMDB, the cached table is replaced only after the query succeeded.
            If oDatORA.Tables.Contains(cTab) Then oDatORA.Tables.Remove(cTab)
            oDatORA.Tables.Add(oDatTmp)
        Catch ex
            Errors.Add(ex)
            RaiseEvent InternalError(ex)
        End Try
        RaiseEvent EndReadORA(cTab, cQuery, ConMDB, ConORA, LoadTabFromORA)
    End Function

    ''' <summary>
    ''' With a callback, every row is handed to it. With oRowFromOLEtoORA set to Nothing, each row
    ''' becomes one INSERT built from the MDB column names and the values from clsMDBtoORAcasting.
    ''' </summary>
    Public Sub CopyMDBtableToOracle(cTab As String, cQuery As String, oRowFromOLEtoORA As IRowFromOLE_ORA, DeleteBeforeCopy As Boolean)
        Dim n_rows As Long = 0
        Dim n_rows_inserted As Long = 0
        Dim cCommandDelete As String
        Dim cCommand As String = ""
        Dim oRow As DataRow
        Dim oColumn As DataColumn
        Dim cStrInsert As String = ""
        Dim cListaCol As String = ""
        Dim cString As String = ""
        Dim cFormaInsert As String = ""
        Dim oDeCasting As New clsMDBtoORAcasting
        Try
            If DeleteBeforeCopy = True Then
                cCommandDelete = "delete from " + cTab
                ' The delete is committed by a separate commit statement before the MDB read, so
                ' it stays in effect even if the read or the inserts fail later.
                ConORA.ExecuteNonQuery(cCommandDelete, False)
                ConORA.ExecuteNonQuery("commit", False)
            End If

            n_rows = LoadTabFromMDB(cTab, cQuery)

            If n_rows > 0 Then
                RaiseEvent BegWriteORA(cTab, cQuery, ConMDB, ConORA, n_rows)
                If oRowFromOLEtoORA Is Nothing Then
                    ' The column part is built once per table from the cached MDB columns,
                    ' upper-cased and trimmed. For example, columns Id and Name give "insert into
                    ' T (ID,NAME)".
                    cFormaInsert = "insert into " + cTab + " "
                    cListaCol = ""
                    For Each oColumn In oDatMDB.Tables(cTab).Columns
                        If cListaCol.Trim <> "" Then cListaCol = cListaCol + ","
                        cListaCol = cListaCol & oColumn.ColumnName.ToUpper.Trim
                    Next
                    cFormaInsert = cFormaInsert + "(" + cListaCol + ")"
                End If
                For Each oRow In oDatMDB.Tables(cTab).Rows
                    If Not oRowFromOLEtoORA Is Nothing Then
                        If oRowFromOLEtoORA.Copy(oRow, cTab, ConMDB, ConORA, n_rows_inserted, n_rows) Then
                            n_rows_inserted += 1
                            RaiseEvent NewWriteORA(cTab, cQuery, ConMDB, ConORA, n_rows_inserted, n_rows)
                        End If
                    Else
                        cCommand = ""
                        cListaCol = ""
                        ' A comma is added before each column after the first non-blank piece. For
                        ' example, values 1, a blank string and 'x' produce "1,,'x'".
                        For Each oColumn In oDatMDB.Tables(cTab).Columns
                            cStrInsert = oDeCasting.GetStringToInsert(oRow, oColumn.ColumnName, Nothing)
                            If cListaCol.Trim <> "" Then cListaCol = cListaCol + ","
                            If cStrInsert.Trim <> "" Then cListaCol = cListaCol + cStrInsert
                        Next
                        ' Appends " values (...)" to the fixed column part, giving a statement
                        ' such as insert into T (ID,NAME) values (1,'x').
                        cCommand = cCommand + cFormaInsert + " values (" + cListaCol + ")"

                        ' This loop has no per-row Try, so a failing insert or callback ends the
                        ' whole copy through the outer Catch. Rows already written stay written,
                        ' and EndWriteORA is not raised.
                        ConORA.ExecuteNonQuery(cCommand, False)
                        n_rows_inserted += 1
                        RaiseEvent NewWriteORA(cTab, cQuery, ConMDB, ConORA, n_rows_inserted, n_rows)
                    End If
                Next

                RaiseEvent EndWriteORA(cTab, cQuery, ConMDB, ConORA, n_rows_inserted)
            End If
        Catch ex As Exception
            Errors.Add(ex)
            RaiseEvent InternalError(ex)
        End Try

    End Sub


End Class
