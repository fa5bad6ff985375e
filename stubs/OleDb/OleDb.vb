' Stand-in for System.Data.OleDb with the Jet/Access provider, which Mono does not implement.
' Only the members that 024 MDBCopy calls. Each .mdb named by "data source=" in the connection
' string is an SQLite database file on this machine (Microsoft.Data.Sqlite); like Jet, a missing
' file can't be opened. Access SQL is handed on as is ([names] and true/false work in SQLite) except
' #date# literals, which become 'yyyy-MM-dd HH:mm:ss' text. Column types come from the declared
' types (DATETIME, INTEGER, TEXT, ...). The sources are compiled into the part that uses them, so
' they take the place of the framework's types of the same names.
Imports Microsoft.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbException
        Inherits System.Data.Common.DbException
        Public Sub New(ByVal Message As String, Optional ByVal Inner As Exception = Nothing)
            MyBase.New(Message, Inner)
        End Sub
    End Class

    Public NotInheritable Class OleDbConnection
        Implements IDisposable

        Private ReadOnly cConnectionString As String
        Private ReadOnly cFile As String = ""
        Friend Sqlite As SqliteConnection

        Public Sub New(ByVal ConnectionString As String)
            cConnectionString = ConnectionString
            For Each cPart As String In ConnectionString.Split(";"c)
                Dim nEq As Integer = cPart.IndexOf("="c)
                If nEq > 0 AndAlso cPart.Substring(0, nEq).Trim.ToLower = "data source" Then
                    cFile = cPart.Substring(nEq + 1).Trim
                End If
            Next
        End Sub

        Public ReadOnly Property ConnectionString() As String
            Get
                Return cConnectionString
            End Get
        End Property

        Public ReadOnly Property DataSource() As String
            Get
                Return cFile
            End Get
        End Property

        Public ReadOnly Property State() As ConnectionState
            Get
                If Sqlite Is Nothing Then Return ConnectionState.Closed
                Return Sqlite.State
            End Get
        End Property

        Public Sub Open()
            ' An open connection returns here silently, whereas the framework's
            ' OleDbConnection.Open throws InvalidOperationException when the connection is already
            ' open.
            If State = ConnectionState.Open Then Return
            If cFile = "" OrElse Not IO.File.Exists(cFile) Then
                Throw New OleDbException("Could not find file '" & cFile & "'.")
            End If
            Try
                Sqlite = New SqliteConnection("Data Source=" & cFile & ";Mode=ReadWrite;Pooling=False")
                Sqlite.Open()
            Catch ex As SqliteException
                Sqlite = Nothing
                Throw New OleDbException(ex.Message, ex)
            End Try
        End Sub

        Public Sub Close()
            If Sqlite IsNot Nothing Then
                Sqlite.Close()
                Sqlite.Dispose()
                Sqlite = Nothing
            End If
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

        Public Function BeginTransaction() As OleDbTransaction
            If State <> ConnectionState.Open Then Throw New InvalidOperationException("The connection is not open.")
            Return New OleDbTransaction(Me, Sqlite.BeginTransaction())
        End Function

    End Class

    Public NotInheritable Class OleDbTransaction
        Implements IDisposable

        Friend ReadOnly Connection As OleDbConnection
        Friend Tx As SqliteTransaction

        Friend Sub New(ByVal Connection As OleDbConnection, ByVal Tx As SqliteTransaction)
            Me.Connection = Connection
            Me.Tx = Tx
        End Sub

        Public Sub Commit()
            Tx.Commit()
        End Sub

        Public Sub Rollback()
            Tx.Rollback()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Tx.Dispose()
        End Sub

    End Class

    Public NotInheritable Class OleDbCommand
        Implements IDisposable

        Public Property CommandText As String
        Public Property Connection As OleDbConnection
        Public Property Transaction As OleDbTransaction

        Public Sub New(ByVal CommandText As String, ByVal Connection As OleDbConnection)
            Me.CommandText = CommandText
            Me.Connection = Connection
        End Sub

        Public Sub New(ByVal CommandText As String, ByVal Connection As OleDbConnection, ByVal Transaction As OleDbTransaction)
            Me.New(CommandText, Connection)
            Me.Transaction = Transaction
        End Sub

        Private Function MakeCommand() As SqliteCommand
            If Connection Is Nothing OrElse Connection.State <> ConnectionState.Open Then
                Throw New InvalidOperationException("The connection is not open.")
            End If
            Dim oCmd As SqliteCommand = Connection.Sqlite.CreateCommand()
            oCmd.CommandText = ToSqlite(CommandText)
            If Transaction IsNot Nothing Then oCmd.Transaction = Transaction.Tx
            Return oCmd
        End Function

        Public Function ExecuteNonQuery() As Integer
            Try
                Using oCmd As SqliteCommand = MakeCommand()
                    Return oCmd.ExecuteNonQuery()
                End Using
            Catch ex As SqliteException
                Throw New OleDbException(ex.Message, ex)
            End Try
        End Function

        ''' <summary>
        ''' Adds the result columns missing from the table (typed from the declared column types)
        ''' and the rows, which are left unchanged. Returns the number of rows read.
        ''' </summary>
        Friend Function Fill(ByVal Table As DataTable) As Integer
            Dim nRows As Integer = 0
            Try
                Using oCmd As SqliteCommand = MakeCommand()
                    Using oRd As SqliteDataReader = oCmd.ExecuteReader()
                        Dim aTypes(oRd.FieldCount - 1) As Type
                        For i As Integer = 0 To oRd.FieldCount - 1
                            aTypes(i) = TypeOfDeclared(oRd.GetDataTypeName(i))
                            If Not Table.Columns.Contains(oRd.GetName(i)) Then
                                Table.Columns.Add(oRd.GetName(i), aTypes(i))
                            End If
                        Next
                        ' Each result row is always added as a new row, so if a row with the same
                        ' primary key is already in the table this stub throws
                        ' ConstraintException, whereas the framework's Fill refreshes that row.
                        While oRd.Read()
                            Dim oRow As DataRow = Table.NewRow()
                            For i As Integer = 0 To oRd.FieldCount - 1
                                If Not oRd.IsDBNull(i) Then
                                    Dim oCol As DataColumn = Table.Columns(oRd.GetName(i))
                                    If oCol.DataType Is GetType(DateTime) Then
                                        oRow(oCol) = DateTime.Parse(oRd.GetString(i), Globalization.CultureInfo.InvariantCulture)
                                    Else
                                        oRow(oCol) = Convert.ChangeType(oRd.GetValue(i), oCol.DataType, Globalization.CultureInfo.InvariantCulture)
                                    End If
                                End If
                            Next
                            Table.Rows.Add(oRow)
                            nRows += 1
                        End While
                    End Using
                End Using
            Catch ex As SqliteException
                Throw New OleDbException(ex.Message, ex)
            End Try
            ' Accepting the whole table also accepts rows that were added or changed before the
            ' fill, whereas the framework accepts only the rows it loads.
            Table.AcceptChanges()
            Return nRows
        End Function

        Private Shared Function TypeOfDeclared(ByVal cDeclared As String) As Type
            Dim c As String = If(cDeclared, "").ToUpper
            If c.Contains("DATE") OrElse c.Contains("TIME") Then Return GetType(DateTime)
            If c.Contains("BIT") OrElse c.Contains("YESNO") OrElse c.Contains("BOOL") OrElse c.Contains("LOGICAL") Then Return GetType(Boolean)
            If c.Contains("CURRENCY") OrElse c.Contains("MONEY") OrElse c.Contains("DECIMAL") OrElse c.Contains("NUMERIC") Then Return GetType(Decimal)
            If c.Contains("DOUBLE") OrElse c.Contains("FLOAT") OrElse c.Contains("REAL") Then Return GetType(Double)
            If c.Contains("SINGLE") Then Return GetType(Single)
            If c.Contains("INT") OrElse c.Contains("LONG") OrElse c.Contains("COUNTER") OrElse c.Contains("BYTE") OrElse c.Contains("SHORT") Then Return GetType(Integer)
            If c.Contains("BINARY") OrElse c.Contains("BLOB") OrElse c.Contains("OLE") Then Return GetType(Byte())
            Return GetType(String)
        End Function

        ''' <summary>
        ''' Turns Access #date# literals outside quoted strings into SQLite text dates, e.g.
        ''' #25-12-2024 15.30.00# into '2024-12-25 15:30:00'.
        ''' </summary>
        Friend Shared Function ToSqlite(ByVal cSql As String) As String
            Dim sb As New Text.StringBuilder
            Dim lQuoted As Boolean = False
            Dim i As Integer = 0
            While i < cSql.Length
                Dim ch As Char = cSql(i)
                If ch = "'"c Then
                    lQuoted = Not lQuoted
                ElseIf ch = "#"c AndAlso Not lQuoted Then
                    Dim nEnd As Integer = cSql.IndexOf("#"c, i + 1)
                    If nEnd > i Then
                        ' A date that ParseExact can't read throws FormatException, which the
                        ' SqliteException handlers do not catch, whereas the provider reports a
                        ' bad date literal as OleDbException.
                        Dim dValue As DateTime = DateTime.ParseExact(cSql.Substring(i + 1, nEnd - i - 1).Trim, New String() {"dd-MM-yyyy HH.mm.ss", "dd-MM-yyyy H.mm.ss", "dd-MM-yyyy", "MM/dd/yyyy HH:mm:ss", "MM/dd/yyyy", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd"}, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None)
                        sb.Append("'" & dValue.ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "'")
                        i = nEnd + 1
                        Continue While
                    End If
                End If
                sb.Append(ch)
                i += 1
            End While
            Return sb.ToString
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

    End Class

    Public NotInheritable Class OleDbDataAdapter
        Implements IDisposable

        Public Property SelectCommand As OleDbCommand
        Public Property InsertCommand As OleDbCommand
        Public Property UpdateCommand As OleDbCommand
        Public Property DeleteCommand As OleDbCommand

        Public Sub New(ByVal SelectCommand As OleDbCommand)
            Me.SelectCommand = SelectCommand
        End Sub

        Public Function Fill(ByVal Table As DataTable) As Integer
            Return SelectCommand.Fill(Table)
        End Function

        ''' <summary>
        ''' Runs InsertCommand for each added row, UpdateCommand for each modified row and
        ''' DeleteCommand for each deleted row, then accepts the row. As with the framework, a
        ''' command that changes no record raises DBConcurrencyException.
        ''' </summary>
        Public Function Update(ByVal Table As DataTable) As Integer
            Dim nDone As Integer = 0
            For Each oRow As DataRow In Table.Rows.Cast(Of DataRow).ToList()
                Dim oCmd As OleDbCommand = Nothing
                Select Case oRow.RowState
                    Case DataRowState.Added : oCmd = InsertCommand
                    Case DataRowState.Modified : oCmd = UpdateCommand
                    Case DataRowState.Deleted : oCmd = DeleteCommand
                    Case Else : Continue For
                End Select
                If oCmd Is Nothing Then
                    Throw New InvalidOperationException("Update requires a valid command for a " & oRow.RowState.ToString & " row.")
                End If
                ' The command text runs unchanged for every row, with no values of the row bound,
                ' unlike the framework adapter, which fills the command's parameters from the
                ' row's columns.
                If oCmd.ExecuteNonQuery() = 0 Then
                    Throw New DBConcurrencyException("Concurrency violation: the command affected 0 of the expected 1 records.")
                End If
                oRow.AcceptChanges()
                nDone += 1
            Next
            Return nDone
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

    End Class

End Namespace
