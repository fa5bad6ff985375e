' Runs a small subset of Oracle-style SQL against a folder of XML files, each holding one table,
' and exposes it through the IConnection interface. A statement first goes through MapQuery, which
' inlines bound parameters and rewrites Oracle tokens into DataTable expression syntax.
' SqlInterpreter then splits it into named parts, and LoadTable reads the table's file.
' ExecuteQuery filters and projects the rows into a record set, while ExecuteStatement applies
' INSERT, UPDATE or DELETE and rewrites the whole file. Every call reloads the file from disk, so
' nothing is cached between calls; the only state kept is the root path and the logging flag.
Imports System.IO


Namespace XML
    ''' <summary>
    ''' An IConnection over a folder. ConnectionString holds the root directory path, not a provider
    ''' connection string.
    ''' </summary>
    Public Class XMLConnection
        Implements IConnection


        ''' <summary>
        ''' Root folder that every table file is combined with; it stays empty until
        ''' ConnectionString or Open(path) sets it, and Path.Combine with an empty root yields a
        ''' path relative to the working directory.
        ''' </summary>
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

        ''' <summary>
        ''' Overloads without Parameters pass Nothing, so MapQuery leaves any :name placeholder in
        ''' the text exactly as written.
        ''' </summary>
        Function ExecuteNonQuery(SqlQuery As String, Optional Commit As Boolean = False) As Integer Implements IConnection.ExecuteNonQuery
            Return ExecuteStatement(SqlQuery, Nothing, "")
        End Function

        Function ExecuteNonQuery(SqlQuery As String, CommandType As Priradex.Data.IConnectionCommand, Optional Commit As Boolean = False) As Integer Implements IConnection.ExecuteNonQuery
            Return ExecuteStatement(SqlQuery, Nothing, "")
        End Function

        ''' <summary>
        ''' With cFieldReturn the result is that column of the first row inserted or updated, for
        ''' example the key produced by a NEXTVAL value.
        ''' </summary>
        Function ExecuteNonQuery(SqlQuery As String, cFieldReturn As String, Optional Commit As Boolean = False) As Decimal Implements IConnection.ExecuteNonQuery
            Return ExecuteStatement(SqlQuery, Nothing, cFieldReturn)

        End Function


        Function ExecuteNonQuery(SqlQuery As String, cFieldReturn As String, CommandType As Priradex.Data.IConnectionCommand, Optional Commit As Boolean = False) As Decimal Implements IConnection.ExecuteNonQuery
            Return ExecuteStatement(SqlQuery, Nothing, cFieldReturn)

        End Function
        Public Function ExecuteQuery(SqlQuery As String) As System.Data.DataTable Implements IConnection.ExecuteQuery

            ' Same path as the parameterised overload, with no values to bind.
            Return ExecuteQuery(SqlQuery, Nothing)
        End Function

        ''' <summary>
        ''' Splits the plain forms the offline till sends (SELECT cols FROM t [WHERE ..] [ORDER BY ..],
        ''' INSERT INTO t (cols) VALUES (..), UPDATE t SET .. [WHERE ..], DELETE FROM t [WHERE ..], COMMIT)
        ''' into COMMAND, TABLE, FIELDS, VALUES, SET, WHERE and ORDER. Any other SQL throws.
        ''' </summary>
        Function SqlInterpreter(SqlQuery As String) As System.Collections.SortedList

            Dim oQuery As New SortedList
            ' The table name admits word characters, $, # and dots, so schema-qualified names such
            ' as evolution.ARTICOLI match.
            Dim cTable As String = "(?<TABLE>[\w$#.]+)"
            ' The lazy WHERE body, together with the pattern anchored at both ends, stops just
            ' before ORDER BY: "SELECT A, B FROM x.ART WHERE Q = 1 ORDER BY A" gives FIELDS "A,
            ' B", TABLE "ART", WHERE "Q = 1" and ORDER "A".
            Dim cWhere As String = "(\s+WHERE\s+(?<WHERE>.+?))?"
            For Each cPattern As String In New String() {"SELECT\s+(?<FIELDS>.+?)\s+FROM\s+" & cTable & cWhere & "(\s+ORDER\s+BY\s+(?<ORDER>.+?))?",
                                                         "INSERT\s+INTO\s+" & cTable & "\s*\((?<FIELDS>.+?)\)\s*VALUES\s*\((?<VALUES>.*)\)",
                                                         "UPDATE\s+" & cTable & "\s+SET\s+(?<SET>.+?)" & cWhere,
                                                         "DELETE\s+(FROM\s+)?" & cTable & cWhere, "COMMIT"}
                ' The patterns are tried in order and the first full-string match wins; a trailing
                ' semicolon is accepted, and Singleline lets a statement span several lines.
                Dim oMatch = Text.RegularExpressions.Regex.Match(SqlQuery, "^\s*" & cPattern & "\s*;?\s*$", Text.RegularExpressions.RegexOptions.IgnoreCase Or Text.RegularExpressions.RegexOptions.Singleline)
                If oMatch.Success Then
                    ' Every pattern begins with a six-letter keyword, so the first six characters
                    ' of the pattern name the command: SELECT, INSERT, UPDATE, DELETE or COMMIT.
                    oQuery("COMMAND") = cPattern.Substring(0, 6)
                    For Each cGroup As String In New String() {"TABLE", "FIELDS", "VALUES", "SET", "WHERE", "ORDER"}
                        ' Groups that did not take part in the match are left out of the list, so
                        ' later lookups for them return Nothing; ExecuteQuery and ExecuteStatement
                        ' then select all rows and keep the default order.
                        If oMatch.Groups(cGroup).Success Then oQuery(cGroup) = oMatch.Groups(cGroup).Value.Trim
                    Next
                    ' A schema prefix (evolution.ARTICOLI) names the same file.
                    If oQuery.ContainsKey("TABLE") Then oQuery("TABLE") = oQuery("TABLE").Substring(oQuery("TABLE").LastIndexOf(".") + 1).ToUpper
                    Return oQuery
                End If
            Next
            Throw New Exception("XMLConnection: SQL not handled offline: " & SqlQuery)
        End Function

        ''' <summary>
        ''' Splits SqlQuery at each SqlWord found outside quotes and parentheses; the trimmed pieces
        ''' are keyed by their position from 0.
        ''' </summary>
        Function SplitQuery(SqlQuery As String, SqlWord As String) As SortedList
            Dim orecordset As New SortedList
            Dim nStart As Integer = 0
            Dim nDepth As Integer = 0
            Dim lQuote As Boolean = False
            For i As Integer = 0 To SqlQuery.Length - 1
                Select Case SqlQuery(i)
                    ' A doubled quote toggles the flag twice, so 'O''Neil' still counts as one
                    ' quoted span.
                    Case "'"c : lQuote = Not lQuote
                    ' Tracking parenthesis depth keeps commas inside function calls together: "A,
                    ' ISNULL(B,0), 'x,y'" splits into "A", "ISNULL(B,0)" and "'x,y'".
                    Case "("c : If Not lQuote Then nDepth += 1
                    Case ")"c : If Not lQuote Then nDepth -= 1
                End Select
                ' The i >= nStart test skips the characters of a separator that has just been
                ' consumed, and the comparison ignores case.
                If Not lQuote AndAlso nDepth = 0 AndAlso i >= nStart AndAlso String.Compare(SqlQuery, i, SqlWord, 0, SqlWord.Length, True) = 0 Then
                    orecordset.Add(orecordset.Count, SqlQuery.Substring(nStart, i - nStart).Trim)
                    nStart = i + SqlWord.Length
                End If
            Next
            ' The text after the last separator is always added, so an input with no separator, or
            ' an empty one, gives a single entry keyed 0.
            orecordset.Add(orecordset.Count, SqlQuery.Substring(nStart).Trim)

            Return orecordset
        End Function

        ''' <summary>
        ''' Puts the bound values in place of :name and turns the Oracle words into DataTable
        ''' expression syntax (NVL, SYSDATE, !=, ||); quoted text is left alone.
        ''' </summary>
        Private Function MapQuery(SqlQuery As String, Parameters As clsParameters) As String
            ' Quoted literals come first in the alternation, so their contents are matched whole
            ' and returned unchanged: "ID = :id AND N != 'a!=b'" with id 5 becomes "ID = 5 AND N
            ' <> 'a!=b'".
            Return Text.RegularExpressions.Regex.Replace(SqlQuery, "'(?:[^']|'')*'|\bNVL\s*\(|\bSYSDATE\b|!=|\|\||:(\w+)",
                Function(oMatch)
                    ' Removing spaces lets "NVL (" match the same case as "NVL(".
                    Select Case oMatch.Value.ToUpper.Replace(" ", "")
                        Case "NVL(" : Return "ISNULL("
                        ' SYSDATE becomes the current local time, written as a # date literal.
                        Case "SYSDATE" : Return SqlLiteral(DateTime.Now)
                        Case "!=" : Return "<>"
                        Case "||" : Return "+"
                    End Select
                    ' Names are compared without leading colons and without regard to case, and
                    ' the first matching parameter wins; a name with no match is left as written.
                    If oMatch.Groups(1).Success AndAlso Parameters IsNot Nothing Then
                        For Each oParameter As clsParameter In Parameters
                            If oParameter.Name.TrimStart(":"c).ToUpper = oMatch.Groups(1).Value.ToUpper Then Return SqlLiteral(oParameter.Value)
                        Next
                    End If
                    Return oMatch.Value
                End Function, Text.RegularExpressions.RegexOptions.IgnoreCase)
        End Function

        ''' <summary>
        ''' Formats a value as a DataTable expression literal: NULL, a quoted string with inner
        ''' quotes doubled, #MM/dd/yyyy HH:mm:ss#, or an invariant number, so 3.5 stays "3.5"
        ''' whatever the machine culture.
        ''' </summary>
        Private Function SqlLiteral(oValue As Object) As String
            If oValue Is Nothing OrElse IsDBNull(oValue) Then Return "NULL"
            If TypeOf oValue Is String OrElse TypeOf oValue Is Char Then Return "'" & oValue.ToString.Replace("'", "''") & "'"
            If TypeOf oValue Is Date Then Return "#" & CDate(oValue).ToString("MM/dd/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "#"
            Return Convert.ToString(oValue, Globalization.CultureInfo.InvariantCulture)
        End Function

        ''' <summary>
        ''' One file a table, &lt;root&gt;\&lt;TABLE&gt;.XML, as DataTable.WriteXml writes it with its
        ''' schema. DUAL is one row without columns.
        ''' </summary>
        Private Function LoadTable(cTable As String) As DataTable
            Dim oTable As New DataTable(cTable)
            ' DUAL gets one empty row, so a constant SELECT from DUAL returns exactly one row.
            If cTable = "DUAL" Then
                oTable.Rows.Add()
            Else
                Dim oDataSet As New DataSet
                oDataSet.ReadXml(Path.Combine(cXmlRootPath, cTable & ".XML"))
                ' Only the file's first table is used; a file that yields no table leaves the
                ' empty table named after cTable.
                If oDataSet.Tables.Count > 0 Then oTable = oDataSet.Tables(0)
            End If
            ' Makes string comparisons in later Select and Compute calls case-sensitive.
            oTable.CaseSensitive = True
            Return oTable
        End Function

        ''' <summary>
        ''' Runs an INSERT, UPDATE or DELETE on the table's file and writes the file back. Returns the
        ''' rows affected or, given cFieldReturn, that field of the first row inserted or updated.
        ''' </summary>
        Private Function ExecuteStatement(SqlQuery As String, Parameters As clsParameters, cFieldReturn As String) As Decimal
            Try
                ' Parameters are inlined as literals before parsing, so the interpreter only ever
                ' sees plain SQL text.
                Dim oQuery As SortedList = SqlInterpreter(MapQuery(SqlQuery, Parameters))
                ' COMMIT and SELECT write no file and report 0.
                If oQuery("COMMAND") = "COMMIT" OrElse oQuery("COMMAND") = "SELECT" Then Return 0
                Dim oTable As DataTable = LoadTable(oQuery("TABLE"))
                ' A missing WHERE passes Nothing, which selects every row; INSERT replaces this
                ' array with its new row below.
                Dim oRows() As DataRow = oTable.Select(oQuery("WHERE"))
                Select Case oQuery("COMMAND")
                    Case "INSERT"
                        ' Fields and values are paired by position after splitting at top-level
                        ' commas.
                        Dim oFields As SortedList = SplitQuery(oQuery("FIELDS"), ",")
                        Dim oValues As SortedList = SplitQuery(oQuery("VALUES"), ",")
                        oRows = New DataRow() {oTable.NewRow}
                        For i As Integer = 0 To oFields.Count - 1
                            ' A sequence has no file offline: NEXTVAL gives the column's highest value plus one.
                            If oValues(i).ToUpper.EndsWith(".NEXTVAL") Then oValues(i) = SqlLiteral(If(IsDBNull(oTable.Compute("MAX(" & oFields(i) & ")", Nothing)), 0, oTable.Compute("MAX(" & oFields(i) & ")", Nothing)) + 1)
                            ' Each value is evaluated as a DataTable expression without a row, so
                            ' literals and constant expressions work.
                            oRows(0)(oFields(i)) = oTable.Compute(oValues(i), Nothing)
                        Next
                        oTable.Rows.Add(oRows(0))
                    Case "UPDATE"
                        For Each cSet As String In SplitQuery(oQuery("SET"), ",").Values
                            Dim cField As String = cSet.Substring(0, cSet.IndexOf("=")).Trim
                            ' A temporary expression column, typed like the target, evaluates the
                            ' right-hand side per row, so it can use the row's other columns, as
                            ' in QTA = QTA + 1.
                            Dim oColumn As DataColumn = oTable.Columns.Add("", oTable.Columns(cField).DataType, cSet.Substring(cSet.IndexOf("=") + 1))
                            ' ToList reads every new value before the column is removed and before
                            ' any row is changed. Because SET items run one after another, "A = B,
                            ' B = A" leaves both columns holding B's old value.
                            Dim oNewValues = oRows.Select(Function(oRow) oRow(oColumn)).ToList
                            oTable.Columns.Remove(oColumn)
                            For i As Integer = 0 To oRows.Length - 1
                                oRows(i)(cField) = oNewValues(i)
                            Next
                        Next
                    Case "DELETE"
                        For Each oRow As DataRow In oRows
                            ' Delete only marks the row; AcceptChanges below removes it and leaves
                            ' it Detached.
                            oRow.Delete()
                        Next
                End Select
                ' Accepting changes clears row states, so the file holds plain current rows rather
                ' than pending changes.
                oTable.AcceptChanges()
                ' The schema is written with the data so the next LoadTable gets back the same
                ' column types.
                oTable.WriteXml(Path.Combine(cXmlRootPath, oQuery("TABLE") & ".XML"), XmlWriteMode.WriteSchema)
                ' Rows affected: 1 for INSERT, and the number of rows matched for UPDATE or
                ' DELETE.
                If cFieldReturn = "" Then Return oRows.Length
                ' After DELETE the row is Detached, so asking for a field returns 0 instead of
                ' reading a removed row.
                If oRows.Length = 0 OrElse oRows(0).RowState = DataRowState.Detached OrElse IsDBNull(oRows(0)(cFieldReturn)) Then Return 0
                Return CDec(oRows(0)(cFieldReturn))
            Catch ex As Exception
                ' The error is rethrown with the same message and the original kept as the inner
                ' exception.
                Throw New Exception(ex.Message, ex)
            End Try
        End Function

        ''' <summary>
        ''' Loads no table; files are read on each query.
        ''' </summary>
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


        ''' <summary>
        ''' SELECT on one table file: a CRecordSetOracle with the chosen columns (plain names, or an
        ''' expression with its alias) of the rows that pass WHERE, in ORDER BY order.
        ''' </summary>
        Public Function ExecuteQuery(SqlQuery As String, Parameters As clsParameters) As DataTable Implements IConnection.ExecuteQuery
            Try
                Dim oQuery As SortedList = SqlInterpreter(MapQuery(SqlQuery, Parameters))
                Dim oTable As DataTable = LoadTable(oQuery("TABLE"))
                ' The result is named after the loaded table.
                Dim oRecordSet As New oracle.CRecordSetOracle
                oRecordSet.TableName = oTable.TableName
                ' Holds, for each output column in order, the DataColumn that supplies it, so each
                ' row array built below lines up with the record set's columns.
                Dim oSource As New List(Of DataColumn)
                For Each cField As String In SplitQuery(oQuery("FIELDS"), ",").Values
                    ' "*" expands to every column in file order, keeping names and types.
                    If cField = "*" Then
                        For Each oColumn As DataColumn In oTable.Columns
                            oSource.Add(oColumn)
                            oRecordSet.Columns.Add(oColumn.ColumnName, oColumn.DataType)
                        Next
                    Else
                        ' Splits off a trailing alias with optional AS, for example "PREZZO*2 AS
                        ' TOT" gives expression "PREZZO*2" and alias "TOT", while "CODICE" gives
                        ' the expression alone.
                        Dim oField = Text.RegularExpressions.Regex.Match(cField, "^(?<E>.+?)(\s+(AS\s+)?(?<A>\w+))?$", Text.RegularExpressions.RegexOptions.IgnoreCase Or Text.RegularExpressions.RegexOptions.Singleline)
                        Dim cExpr As String = oField.Groups("E").Value
                        ' An existing column is reused; otherwise an Object-typed expression
                        ' column is added to the loaded copy, which is never written back.
                        oSource.Add(If(oTable.Columns.Contains(cExpr), oTable.Columns(cExpr), oTable.Columns.Add("", GetType(Object), cExpr)))
                        ' The output name is the alias, else the column's own name, else the whole
                        ' field text.
                        oRecordSet.Columns.Add(If(oField.Groups("A").Success, oField.Groups("A").Value, If(oTable.Columns.Contains(cExpr), oTable.Columns(cExpr).ColumnName, cField)), oSource.Last.DataType)
                    End If
                Next
                ' Filters with WHERE and sorts with ORDER BY in one call; Nothing for either keeps
                ' all rows or the default order.
                For Each oRow As DataRow In oTable.Select(oQuery("WHERE"), oQuery("ORDER"))
                    oRecordSet.Rows.Add(oSource.Select(Function(oColumn) oRow(oColumn)).ToArray)
                Next
                ' The cursor is moved only when there are rows to point at.
                If oRecordSet.HasRows Then
                    oRecordSet.MoveFirst()
                End If
                Return oRecordSet
            Catch ex As Exception
                Throw New Exception(ex.Message, ex)
            End Try
        End Function

        ''' <summary>
        ''' Parameterised overloads pass their values on to MapQuery through ExecuteStatement.
        ''' </summary>
        Public Function ExecuteNonQuery1(SqlQuery As String, cFieldReturn As String, Parameters As clsParameters, Optional Commit As Boolean = False) As Decimal Implements IConnection.ExecuteNonQuery
            Return ExecuteStatement(SqlQuery, Parameters, cFieldReturn)
        End Function

        Function ExecuteNonQuery1(SqlQuery As String, Parameters As clsParameters, Optional Commit As Boolean = False) As Integer Implements IConnection.ExecuteNonQuery
            Return ExecuteStatement(SqlQuery, Parameters, "")
        End Function


        Public Function ExecuteNonQuery(SqlQuery As String, cFieldReturn As String, Parameters As clsParameters, CommandType As Priradex.Data.IConnectionCommand, Optional Commit As Boolean = False) As Decimal Implements IConnection.ExecuteNonQuery
            Return ExecuteStatement(SqlQuery, Parameters, cFieldReturn)
        End Function

        Function ExecuteNonQuery1(SqlQuery As String, Parameters As clsParameters, CommandType As Priradex.Data.IConnectionCommand, Optional Commit As Boolean = False) As Integer Implements IConnection.ExecuteNonQuery
            Return ExecuteStatement(SqlQuery, Parameters, "")
        End Function


        ''' <summary>
        ''' No file stays open between calls, so nothing is released here.
        ''' </summary>
        Public Sub Dispose() Implements IConnection.Dispose

        End Sub

        Public Function GetOtransaction() As System.Data.Common.DbTransaction Implements IConnection.GetOtransaction

            Return Nothing
        End Function



    End Class
End Namespace
