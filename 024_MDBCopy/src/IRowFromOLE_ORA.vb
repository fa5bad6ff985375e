' Defines one Boolean Copy call taking a DataRow, table name, OleDbConnection, IConnection and
' record counters.
Imports Priradex.Data

Public Interface IRowFromOLE_ORA

    Function Copy(ByVal oRow As DataRow, ByVal cTab As String, ByVal oConOLE As OleDb.OleDbConnection, ByVal oConORA As IConnection, ByVal RecordNumber As Long, ByVal RecordCount As Long) As Boolean


End Interface
