Imports System.IO


Namespace XML
    ''' <summary>
    ''' An IConnection over a folder. ConnectionString holds the root directory path, not a provider
    ''' connection string.
    ''' </summary>
    Public Class XMLConnection
        Implements IConnection


        Private cXmlRootPath As String = ""
        Private lLogAllRequests As Boolean = False
        Function BeginTransaction() As Boolean Implements IConnection.BeginTransaction
            Return True
        End Function

        Function Close() As Boolean Implements IConnection.Close
            Return True
        End Function

        Function Close(ByVal ClearPool As Boolean) As Boolean Implements IConnection.Close
            Return True
        End Function

        Function Commit() As Boolean Implements IConnection.Commit
            Return True
        End Function

        Function Conn() As Object Implements IConnection.Conn
            Return Nothing
        End Function

        Public Property ConnectionString As String Implements IConnection.ConnectionString
            Get
                Return cXmlRootPath
            End Get
            Set(value As String)
                cXmlRootPath = value
            End Set
        End Property

        ''' <summary>
        ''' Always Xml, regardless of the configured path.
        ''' </summary>
        ReadOnly Property TipoDatabase As Priradex.Data.DefTipoDatabase Implements IConnection.TipoDatabase
            Get
                Return DefTipoDatabase.Xml
            End Get
        End Property

        ''' <summary>
        ''' This class only stores the flag; no member shown here reads it.
        ''' </summary>
        Public Property LogAllRequests As Boolean Implements IConnection.LogAllRequests
            Get
                Return lLogAllRequests
            End Get
            Set(value As Boolean)
                lLogAllRequests = value
            End Set
        End Property

        Function EndTransaction() As Boolean Implements IConnection.EndTransaction
            Return True
        End Function

        Function ExecuteNonQuery(SqlQuery As String, Optional Commit As Boolean = False) As Integer Implements IConnection.ExecuteNonQuery
            Return Nothing
        End Function

        Function ExecuteNonQuery(SqlQuery As String, CommandType As Priradex.Data.IConnectionCommand, Optional Commit As Boolean = False) As Integer Implements IConnection.ExecuteNonQuery
            Return Nothing
        End Function

        Function ExecuteNonQuery(SqlQuery As String, cFieldReturn As String, Optional Commit As Boolean = False) As Decimal Implements IConnection.ExecuteNonQuery
            Return 0

        End Function


        Function ExecuteNonQuery(SqlQuery As String, cFieldReturn As String, CommandType As Priradex.Data.IConnectionCommand, Optional Commit As Boolean = False) As Decimal Implements IConnection.ExecuteNonQuery
            Return 0

        End Function
        Public Function ExecuteQuery(SqlQuery As String) As System.Data.DataTable Implements IConnection.ExecuteQuery

            Dim orecordset As New DataSet

            Return Nothing
        End Function

        Function SqlInterpreter(SqlQuery As String) As System.Collections.SortedList

            Dim cSqllevato As String = ""

            Return New SortedList
        End Function

        Function SplitQuery(SqlQuery As String, SqlWord As String) As SortedList
            Dim orecordset As New SortedList
            Dim aValuesList() As String
            If (SqlQuery.ToUpper().Contains(SqlWord.ToUpper())) Then

                aValuesList = SqlQuery.ToUpper().Split(CStr(SqlWord.ToUpper()))

            End If

            Return orecordset
        End Function

        Function Open() As Boolean Implements IConnection.Open
            Dim cMode As String = ""
            Dim lCheckFile As Boolean = False
            Dim nCount As Integer = 0
            Dim oDirectoryInfo As DirectoryInfo


            Dim lCheckDir As Boolean = False
            ' Open succeeds only when the root directory exists and a DirectoryInfo can be built
            ' for it.
            lCheckDir = System.IO.Directory.Exists(cXmlRootPath)
            ' The result starts as False, so any path that does not confirm the directory reports
            ' failure.
            Open = False

            If (lCheckDir = True) Then

                Try
                    lCheckDir = False
                    oDirectoryInfo = New DirectoryInfo(cXmlRootPath)
                    lCheckDir = True

                Catch ex As Exception
                    lCheckDir = False

                End Try


            End If
            Open = lCheckDir
        End Function
        Function Open(ByVal cConnectionString As String) As Boolean Implements IConnection.Open
            ' The new path is stored before the check and stays set even when Open returns False.
            ConnectionString = cConnectionString
            Return Open()

        End Function

        Function RollBack() As Boolean Implements IConnection.RollBack
            Return True
        End Function

        Function SaveStream(cTable As String, cFieldBlob As String, cWhere As String, oStream As MemoryStream) As Boolean Implements IConnection.SaveStream
            Return True
        End Function

        ''' <summary>
        ''' State is recomputed from the file system on every read; no open flag is kept. It turns
        ''' Closed as soon as the directory disappears, even after a successful Open.
        ''' </summary>
        Public ReadOnly Property State As ConnectionState Implements IConnection.State

            Get
                Dim lCheckDir As Boolean = False
                lCheckDir = System.IO.Directory.Exists(cXmlRootPath)

                Dim oReturnState As ConnectionState = ConnectionState.Closed

                If (lCheckDir = True) Then

                    Try
                        lCheckDir = False
                        Dim oDirectoryInfo = New DirectoryInfo(cXmlRootPath)
                        lCheckDir = True

                    Catch ex As Exception
                        lCheckDir = False
                    End Try


                End If
                If (lCheckDir = True) Then
                    oReturnState = ConnectionState.Open
                Else
                    oReturnState = ConnectionState.Closed
                End If

                Return oReturnState
            End Get
        End Property

        Function TransactionInProgress() As Boolean Implements IConnection.TransactionInProgress
            Return True
        End Function


        Public Function ExecuteQuery(SqlQuery As String, Parameters As clsParameters) As DataTable Implements IConnection.ExecuteQuery

        End Function

        Public Function ExecuteNonQuery1(SqlQuery As String, cFieldReturn As String, Parameters As clsParameters, Optional Commit As Boolean = False) As Decimal Implements IConnection.ExecuteNonQuery

        End Function

        Function ExecuteNonQuery1(SqlQuery As String, Parameters As clsParameters, Optional Commit As Boolean = False) As Integer Implements IConnection.ExecuteNonQuery

        End Function


        Public Function ExecuteNonQuery(SqlQuery As String, cFieldReturn As String, Parameters As clsParameters, CommandType As Priradex.Data.IConnectionCommand, Optional Commit As Boolean = False) As Decimal Implements IConnection.ExecuteNonQuery

        End Function

        Function ExecuteNonQuery1(SqlQuery As String, Parameters As clsParameters, CommandType As Priradex.Data.IConnectionCommand, Optional Commit As Boolean = False) As Integer Implements IConnection.ExecuteNonQuery

        End Function


        Public Sub Dispose() Implements IConnection.Dispose

        End Sub

        Public Function GetOtransaction() As System.Data.Common.DbTransaction Implements IConnection.GetOtransaction

            Return Nothing
        End Function



    End Class
End Namespace
