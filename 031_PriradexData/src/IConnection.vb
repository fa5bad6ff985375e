' Declares the contracts the data layer is written against. IConnection opens and closes a
' connection, runs queries that return a DataTable, runs non-queries that return a count or a
' Decimal, and drives transactions. IRecordSet and IFieldParameter walk a result row by row
' through a movable pointer and read one cell at a time. Query parameters travel as clsParameters
' collections, and IConnectionCommand tells a command how to read its text.
Imports System.data
Imports System.data.oledb
Imports System.IO

''' <summary>
''' Conn returns Object, so callers must cast what it gives back before using it.
''' </summary>
Public Interface IConnection

    '*******************************************************************************
    ReadOnly Property State As ConnectionState
    Property ConnectionString As String
    ReadOnly Property TipoDatabase As Priradex.Data.DefTipoDatabase
    Property LogAllRequests As Boolean

    '*******************************************************************************

    ' gestione connessione
    Function Conn() As Object
    Function Open() As Boolean

    Function Open(ByVal cConnectionString As String) As Boolean

    Function Close() As Boolean
    ' estende deontracting come nella vecchia connectionClass
    Function Close(ByVal ClearPool As Boolean) As Boolean

    'gestione Recordset
    Function ExecuteQuery(ByVal SqlQuery As String) As System.Data.DataTable
    Function ExecuteQuery(ByVal SqlQuery As String, ByVal Parameters As clsParameters) As System.Data.DataTable

    ''' <summary>
    ''' The type of the second argument picks the overload. A clsParameters or IConnectionCommand
    ''' gives one of these Integer forms, while a String is taken as cFieldReturn and picks the
    ''' Decimal forms below. Commit is optional in every form and defaults to False.
    ''' </summary>
    Function ExecuteNonQuery(ByVal SqlQuery As String, Optional ByVal Commit As Boolean = False) As Integer
    Function ExecuteNonQuery(ByVal SqlQuery As String, ByVal CommandType As Priradex.Data.IConnectionCommand, Optional ByVal Commit As Boolean = False) As Integer
    Function ExecuteNonQuery(ByVal SqlQuery As String, ByVal Parameters As clsParameters, Optional ByVal Commit As Boolean = False) As Integer
    Function ExecuteNonQuery(ByVal SqlQuery As String, ByVal Parameters As clsParameters, ByVal CommandType As Priradex.Data.IConnectionCommand, Optional ByVal Commit As Boolean = False) As Integer

    ''' <summary>
    ''' These forms take a field name and return Decimal rather than Integer. Commit stays optional
    ''' and last, after any parameters and command type.
    ''' </summary>
    Function ExecuteNonQuery(ByVal SqlQuery As String, ByVal cFieldReturn As String, Optional ByVal Commit As Boolean = False) As Decimal
    Function ExecuteNonQuery(ByVal SqlQuery As String, ByVal cFieldReturn As String, ByVal CommandType As Priradex.Data.IConnectionCommand, Optional ByVal Commit As Boolean = False) As Decimal
    Function ExecuteNonQuery(ByVal SqlQuery As String, ByVal cFieldReturn As String, ByVal Parameters As clsParameters, Optional ByVal Commit As Boolean = False) As Decimal
    Function ExecuteNonQuery(ByVal SqlQuery As String, ByVal cFieldReturn As String, ByVal Parameters As clsParameters, ByVal CommandType As Priradex.Data.IConnectionCommand, Optional ByVal Commit As Boolean = False) As Decimal

    'gestione transazioni
    Function BeginTransaction() As Boolean
    Function EndTransaction() As Boolean
    Function RollBack() As Boolean
    Function Commit() As Boolean
    Sub Dispose()

    Function TransactionInProgress() As Boolean
    Function SaveStream(ByVal cTable As String, ByVal cFieldBlob As String, ByVal cWhere As String, ByVal oStream As MemoryStream) As Boolean
    Function GetOtransaction() As System.Data.Common.DbTransaction
End Interface

''' <summary>
''' Holds one cell value plus a null flag; record sets hand these out from Fields.
''' </summary>
Public Interface IFieldParameter
    Property Value() As Object
    Property IsNull() As Boolean
End Interface
''' <summary>
''' A cursor over rows. RecordPointer is the current row index and RecordCount is the number of
''' rows. Fields reads the row at the pointer, so it needs the pointer below RecordCount.
''' </summary>
Public Interface IRecordSet

    ReadOnly Property HasRows() As Boolean
    ReadOnly Property EOF() As Boolean
    ReadOnly Property BOF() As Boolean

    ''' <summary>
    ''' RecordCount and RecordPointer are both Decimal, so implementations convert the pointer with
    ''' CInt before indexing rows.
    ''' </summary>
    ReadOnly Property RecordCount() As Decimal
    Property RecordPointer() As Decimal

    ReadOnly Property CurrentDataSet() As DataSet
    ReadOnly Property CurrentDataRows() As DataRowCollection
    Function MoveFirst() As Boolean
    Function MoveLast() As Boolean
    Function MoveNext() As Boolean
    Function MovePrevius() As Boolean
    Function Fields(ByVal FieldName As String) As IFieldParameter
    Function Fields(ByVal FieldNumber As Integer) As IFieldParameter
    Function Close() As Boolean
End Interface

''' <summary>
''' The numbers match System.Data.CommandType (Text 1, StoredProcedure 4, TableDirect 512), so a
''' value keeps its meaning when converted to that enum.
''' </summary>
Public Enum IConnectionCommand As Integer
    '
    ' Summary:
    '     A stored procedure name.
    StoredProcedure = 4
    '
    ' Summary:
    '     The name of a base table or view. All of the rows and columns are returned.
    TableDirect = 512
    '
    ' Summary:
    '     A SQL text command.
    Text = 1
End Enum
