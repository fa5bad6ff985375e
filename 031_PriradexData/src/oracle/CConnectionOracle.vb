' Wraps one OracleConnection behind IConnection and runs SQL text, stored-procedure calls and
' parameterized statements through it. Results come back as an affected-row count, as one column
' value captured through a RETURNING clause, or as a CRecordSetOracle filled by a data adapter.
' BeginTransaction, EndTransaction, RollBack and the execute methods called with Commit=True share
' the oTransaction field. Because of that, only one transaction can be open per instance at a
' time. When LogAllRequests is on, each traced call first writes its name and arguments through
' clsDatabaseLogger. Most methods rethrow failures as a plain Exception that keeps the message and
' the original as InnerException, while SaveStream reports failure through its Boolean result.
Imports System.Data.Common
Imports System.Data.OracleClient
Imports System.IO

Namespace oracle
    Public Class CConnectionOracle
        Implements IConnection
        ''' <summary>
        ''' Created in the constructor and kept for the object's whole lifetime; Close leaves it
        ''' reusable for a later Open, while Dispose releases it.
        ''' </summary>
        Private oConnection As OracleConnection
        ''' <summary>
        ''' Set by BeginTransaction and cleared by EndTransaction, RollBack and any execute that
        ''' commits it. Every command
        ''' created here passes it along, including a Nothing value.
        ''' </summary>
        Private oTransaction As OracleTransaction
        ''' <summary>
        ''' False by default, so no call is traced until a caller sets LogAllRequests.
        ''' </summary>
        Private lLogAllRequests As Boolean = False ' Variable to enable tracing all calls to the connection object
        'Variables used to store requests to the database in a file
        Const fPath As String = "c:\\evo_log\\"
        Const insertFile As String = "evo_sql_insert_command.txt"
        Const queryFile As String = "evo_sql_query_command.txt"
        Const exceptionFile As String = "evo_sql_exception.txt"
        ''' <summary>
        ''' Markers that frame each trace record: a start line, then each tag line followed by its
        ''' value lines, then the end line, so a reader can split a file back into records.
        ''' </summary>
        Const TAG_START_COMMAND As String = "@@@@@@@@@@START_RECORD@@@@@@@@@@"
        Const TAG_DATE As String = "*DATE*"
        Const TAG_QUERY As String = "*QUERY*"
        Const TAG_COMMIT As String = "*COMMIT*"
        Const TAG_PARAMETERS As String = "*PARAMETERS*"
        Const TAG_RETURNING As String = "*RETURNING*"
        Const TAG_END_COMMAND As String = "##########END_RECORD##########"
        ''' <summary>
        ''' Text prefix put in front of the counter to build the sequence number; with the counter
        ''' at 5 the text becomes 9095, which parses to 9095.
        ''' </summary>
        Const START_SEQUENCE As String = "909"
        ''' <summary>
        ''' While False, the register overload of ExecuteNonQuery returns 0 at once and writes
        ''' nothing.
        ''' </summary>
        Dim logEvoTransaction As Boolean = False
        ''' <summary>
        ''' Shared by every instance in the process, so records written from different connections
        ''' draw from one counter; only calls with register=True advance it.
        ''' </summary>
        Public Shared seq_nextval As Long = 0
        ''' <summary>
        ''' Culture name that a program sets for the connection layer (014 sets "en-US").
        ''' </summary>
        Public Shared Property CultureCode As String = ""

        ''' <summary>
        ''' Creates the connection with no connection string; one must be set through
        ''' ConnectionString or passed to Open(String) before opening, or Open throws.
        ''' </summary>
        Public Sub New()
            'instantiates a new connection object
            oConnection = New OracleConnection()
        End Sub

        ''' <summary>
        ''' Reads the live state of the underlying connection, which Open and Close compare against
        ''' to compute their results.
        ''' </summary>
        Public Overridable ReadOnly Property State() As ConnectionState Implements IConnection.State
            Get
                Return oConnection.State
            End Get
        End Property

        ''' <summary>
        ''' Reads and writes straight through to the OracleConnection, with no copy kept here.
        ''' </summary>
        Public Overridable Property ConnectionString() As String Implements IConnection.ConnectionString
            Get
                Return oConnection.ConnectionString
            End Get
            Set
                oConnection.ConnectionString = value
            End Set
        End Property

        ''' <summary>
        ''' Fixed at DefTipoDatabase.Oracle, identifying which IConnection implementation a caller
        ''' holds.
        ''' </summary>
        Public ReadOnly Property TipoDatabase() As DefTipoDatabase Implements IConnection.TipoDatabase
            Get
                Return DefTipoDatabase.Oracle
            End Get
        End Property

        ''' <summary>
        ''' Applies to every later call on this instance only; other instances keep their own
        ''' setting.
        ''' </summary>
        Public Property LogAllRequests As Boolean Implements IConnection.LogAllRequests
            Get
                Return lLogAllRequests
            End Get
            Set
                lLogAllRequests = value
            End Set
        End Property

        ' returns the connection object
        <System.Diagnostics.DebuggerStepThrough()>
        Public Overridable Function Conn() As Global.System.Object Implements IConnection.Conn
            ' Returns the raw OracleConnection typed as Object; SaveStream casts it back to build
            ' a command that does not carry oTransaction.
            Return oConnection
        End Function

        <System.Diagnostics.DebuggerStepThrough()>
        Public Overridable Function Open() As Boolean Implements IConnection.Open

            ' A blank or whitespace-only connection string is refused before any open attempt.
            If ConnectionString.Trim() <> "" Then
                Try
                    If LogAllRequests Then
                        clsDatabaseLogger.WriteRequest(Me, "Open()")
                    End If
                    Me.oConnection.Open()
                    ' True only when the connection really reached Open; a failure to connect
                    ' surfaces as the wrapping exception below rather than as False.
                    Open = (State = ConnectionState.Open)
                Catch ex As Exception
                    ' Rewraps with the same message and keeps the original as InnerException, the
                    ' pattern used throughout the class.
                    Throw New Exception(ex.Message, ex)
                End Try
            Else
                Throw New Exception("Connection string is null.")
            End If

        End Function

        <System.Diagnostics.DebuggerStepThrough()>
        Public Overridable Function Open(ByVal cConnectionString As String) As Boolean Implements IConnection.Open
            ' The string is stored before it is checked, so a blank value still replaces the
            ' previous connection string before the exception is thrown.
            ConnectionString = cConnectionString

            If ConnectionString.Trim() <> "" Then
                Try
                    If LogAllRequests Then
                        clsDatabaseLogger.WriteRequest(Me, "Open()")
                    End If
                    oConnection.Open()
                    Open = (State = ConnectionState.Open)
                Catch ex As Exception
                    Throw New Exception(ex.Message, ex)
                End Try
            Else
                Throw New Exception("Connection string is null.")
            End If

        End Function

        ''' <summary>
        ''' Copies each clsParameter into a new OracleParameter in list order, so the names must
        ''' match the placeholders in the SQL text. The OracleType is set only when a Type is given,
        ''' otherwise the provider infers it from the value. Type and Direction are converted by
        ''' number, so their values must line up with OracleType and ParameterDirection.
        ''' </summary>
        Private Sub AssignParameters(ByVal oCommand As OracleCommand, ByVal oParameters As clsParameters)
            Dim _oOraPar As OracleParameter

            For Each oParameter As clsParameter In oParameters.Parameters
                _oOraPar = New OracleParameter(oParameter.Name, oParameter.Value)
                If oParameter.Type IsNot Nothing Then
                    _oOraPar.OracleType = CInt(oParameter.Type)
                End If
                _oOraPar.Direction = CInt(oParameter.Direction)
                oCommand.Parameters.Add(_oOraPar)
            Next
        End Sub

        ''' <summary>
        ''' Runs after execution and copies Output and InputOutput values back by name into the
        ''' caller's clsParameters, so callers read results from the same objects they passed in;
        ''' Input and ReturnValue entries are left as they were.
        ''' </summary>
        Private Sub GetParameters(ByVal oCommand As OracleCommand, ByVal oParameters As clsParameters)

            For Each oParameter As clsParameter In oParameters.Parameters
                If oParameter.Direction = ParameterDirection.InputOutput Or oParameter.Direction = ParameterDirection.Output Then
                    oParameter.Value = oCommand.Parameters.Item(oParameter.Name).Value
                End If
            Next

        End Sub

        ''' <summary>
        ''' Returns the provider's affected-row count. With Commit=True and an open transaction,
        ''' that transaction is committed and cleared after the statement. With Commit=True and no
        ''' transaction, nothing extra is done and the provider's own commit behaviour applies.
        ''' </summary>
        Public Function ExecuteNonQuery(ByVal SqlQuery As String, Optional ByVal Commit As Boolean = False) As Integer Implements IConnection.ExecuteNonQuery

            Dim oCommand As OracleCommand
            Dim recordsAffected As Integer = 0

            Try
                If LogAllRequests Then
                    clsDatabaseLogger.WriteRequest(Me, "ExecuteNonQuery(SqlQuery, Commit) ")
                    clsDatabaseLogger.WriteRequest(Me, " SqlQuery " & SqlQuery)
                    clsDatabaseLogger.WriteRequest(Me, " Commit " & Commit.ToString)
                End If
                ' Both branches build and run the command the same way; they differ only in the
                ' commit and the Dispose that follow.
                If Commit = False Then
                    oCommand = New OracleCommand(SqlQuery, Me.oConnection, Me.oTransaction)
                    recordsAffected = oCommand.ExecuteNonQuery
                Else
                    oCommand = New OracleCommand(SqlQuery, Me.oConnection, Me.oTransaction)
                    recordsAffected = oCommand.ExecuteNonQuery
                    If Not Me.oTransaction Is Nothing Then
                        CommitTransaction()
                    End If
                    oCommand.Dispose()
                End If
                Return recordsAffected

            Catch ex As Exception
                Throw New Exception(ex.Message, ex)
            End Try
        End Function

        ''' <summary>
        ''' Converts by numeric value, so an IConnectionCommand member maps to the
        ''' System.Data.CommandType member with the same number; for example, a value of 4 becomes
        ''' CommandType.StoredProcedure.
        ''' </summary>
        Private Function GetOraComType(ByVal CommandType As IConnectionCommand) As CommandType
            Dim iCommandType As Integer = CommandType
            For Each value As Integer In System.Enum.GetValues(GetType(System.Data.CommandType))
            Next
            Return iCommandType
        End Function

        ''' <summary>
        ''' Same flow as the text overload, but it sets CommandType first, so SqlQuery can name a
        ''' stored procedure; the enum is assigned by implicit numeric conversion.
        ''' </summary>
        Public Function ExecuteNonQuery(ByVal SqlQuery As String, ByVal CommandType As IConnectionCommand, Optional ByVal Commit As Boolean = False) As Integer Implements IConnection.ExecuteNonQuery

            Dim oCommand As OracleCommand
            Dim recordsAffected As Integer = 0

            Try
                If LogAllRequests Then
                    clsDatabaseLogger.WriteRequest(Me, "ExecuteNonQuery(SqlQuery, Commit) ")
                    clsDatabaseLogger.WriteRequest(Me, " SqlQuery " & SqlQuery)
                    clsDatabaseLogger.WriteRequest(Me, " Commit " & Commit.ToString)
                End If
                If Commit = False Then
                    oCommand = New OracleCommand(SqlQuery, Me.oConnection, Me.oTransaction)
                    oCommand.CommandType = CommandType
                    recordsAffected = oCommand.ExecuteNonQuery
                Else
                    oCommand = New OracleCommand(SqlQuery, Me.oConnection, Me.oTransaction)
                    oCommand.CommandType = CommandType
                    recordsAffected = oCommand.ExecuteNonQuery
                    If Not Me.oTransaction Is Nothing Then
                        CommitTransaction()
                    End If
                    oCommand.Dispose()
                End If
                Return recordsAffected
            Catch ex As Exception
                Throw New Exception(ex.Message, ex)
            End Try
        End Function


        ''' <summary>
        ''' Appends a RETURNING clause so the database hands back one column of the affected row
        ''' through an Int32 output parameter. For example, "insert into T (A) values (1)" with
        ''' cFieldReturn "ID" runs as "insert into T (A) values (1) returning ID into
        ''' :X_Param_To_Return". SqlQuery must therefore be a DML statement that can take a
        ''' RETURNING clause and has none of its own.
        ''' </summary>
        Public Function ExecuteNonQuery(ByVal SqlQuery As String, ByVal cFieldReturn As String, Optional ByVal Commit As Boolean = False) As Decimal Implements IConnection.ExecuteNonQuery

            Dim oCommand As OracleCommand
            ' Held as Double and widened to the Decimal return type; Int32 output values pass
            ' through without loss.
            Dim dReturn As Double = 0

            ' Starts True, so the Commit=False path always reads the output value.
            Dim bResult As Boolean = True

            Try
                If LogAllRequests Then
                    clsDatabaseLogger.WriteRequest(Me, "ExecuteNonQuery(SqlQuery, cFieldReturn, Commit)")
                    clsDatabaseLogger.WriteRequest(Me, " SqlQuery " & SqlQuery)
                    clsDatabaseLogger.WriteRequest(Me, " cFieldReturn " & cFieldReturn)
                    clsDatabaseLogger.WriteRequest(Me, " Commit " & Commit.ToString)
                End If
                If Commit = False Then
                    ' The bind name is fixed, so SqlQuery and any caller parameters must not use
                    ' X_Param_To_Return themselves.
                    oCommand = New OracleCommand(SqlQuery & " returning " & cFieldReturn & " into :X_Param_To_Return", Me.oConnection, Me.oTransaction)
                    oCommand.Parameters.Add("X_Param_To_Return", OracleType.Int32).Direction = ParameterDirection.Output
                    oCommand.ExecuteNonQuery()

                Else
                    oCommand = New OracleCommand(SqlQuery & " returning " & cFieldReturn & " into :X_Param_To_Return", Me.oConnection, Me.oTransaction)
                    oCommand.Parameters.Add("X_Param_To_Return", OracleType.Int32).Direction = ParameterDirection.Output
                    oCommand.ExecuteNonQuery()
                    ' With no transaction object, a separate COMMIT statement is sent through
                    ' Commit. Commit either returns True or throws, so the value is read whenever
                    ' execution gets past this point.
                    If Me.oTransaction Is Nothing Then
                        bResult = Me.Commit
                    Else
                        ' The transaction is committed and oTransaction is cleared here, so a
                        ' new transaction can be started afterwards.
                        CommitTransaction()
                        bResult = True
                    End If
                    oCommand.Dispose()
                End If

                If bResult Then
                    ' If the output comes back as DBNull, CDbl throws and the wrapping exception
                    ' below reports it.
                    dReturn = CDbl(oCommand.Parameters.Item("X_Param_To_Return").Value)
                End If
                Return dReturn
            Catch ex As Exception
                Throw New Exception(ex.Message, ex)
            End Try

        End Function

        ''' <summary>
        ''' Same RETURNING flow, with the caller's CommandType applied before the fixed output
        ''' parameter is added.
        ''' </summary>
        Public Function ExecuteNonQuery(ByVal SqlQuery As String, ByVal cFieldReturn As String, ByVal CommandType As IConnectionCommand, Optional ByVal Commit As Boolean = False) As Decimal Implements IConnection.ExecuteNonQuery

            Dim oCommand As OracleCommand
            Dim dReturn As Double = 0

            Dim bResult As Boolean = True

            Try
                If LogAllRequests Then
                    clsDatabaseLogger.WriteRequest(Me, "ExecuteNonQuery(SqlQuery, cFieldReturn, Commit)")
                    clsDatabaseLogger.WriteRequest(Me, " SqlQuery " & SqlQuery)
                    clsDatabaseLogger.WriteRequest(Me, " cFieldReturn " & cFieldReturn)
                    clsDatabaseLogger.WriteRequest(Me, " Commit " & Commit.ToString)
                End If
                If Commit = False Then
                    oCommand = New OracleCommand(SqlQuery & " returning " & cFieldReturn & " into :X_Param_To_Return", Me.oConnection, Me.oTransaction)
                    oCommand.CommandType = CommandType
                    oCommand.Parameters.Add("X_Param_To_Return", OracleType.Int32).Direction = ParameterDirection.Output
                    oCommand.ExecuteNonQuery()

                Else
                    oCommand = New OracleCommand(SqlQuery & " returning " & cFieldReturn & " into :X_Param_To_Return", Me.oConnection, Me.oTransaction)
                    oCommand.CommandType = CommandType
                    oCommand.Parameters.Add("X_Param_To_Return", OracleType.Int32).Direction = ParameterDirection.Output
                    oCommand.ExecuteNonQuery()
                    If Me.oTransaction Is Nothing Then
                        bResult = Me.Commit
                    Else
                        CommitTransaction()
                        bResult = True
                    End If
                    oCommand.Dispose()
                End If

                If bResult Then
                    dReturn = CDbl(oCommand.Parameters.Item("X_Param_To_Return").Value)
                End If
                Return dReturn
            Catch ex As Exception
                Throw New Exception(ex.Message, ex)
            End Try
        End Function

        ''' <summary>
        ''' RETURNING flow with caller parameters. They are bound first and the fixed output
        ''' parameter is added after them. This overload does not copy Output values back into
        ''' Parameters.
        ''' </summary>
        Public Function ExecuteNonQuery(ByVal SqlQuery As String, ByVal cFieldReturn As String, ByVal Parameters As clsParameters, Optional ByVal Commit As Boolean = False) As Decimal Implements IConnection.ExecuteNonQuery

            Dim oCommand As OracleCommand
            Dim dReturn As Double = 0

            Dim bResult As Boolean = True

            Try
                If LogAllRequests Then
                    clsDatabaseLogger.WriteRequest(Me, "ExecuteNonQuery(SqlQuery, cFieldReturn, Commit)")
                    clsDatabaseLogger.WriteRequest(Me, " SqlQuery " & SqlQuery)
                    clsDatabaseLogger.WriteRequest(Me, " cFieldReturn " & cFieldReturn)
                    clsDatabaseLogger.WriteRequest(Me, " Commit " & Commit.ToString)
                End If
                If Commit = False Then
                    oCommand = New OracleCommand(SqlQuery & " returning " & cFieldReturn & " into :X_Param_To_Return", Me.oConnection, Me.oTransaction)
                    Me.AssignParameters(oCommand, Parameters)
                    oCommand.Parameters.Add("X_Param_To_Return", OracleType.Int32).Direction = ParameterDirection.Output
                    oCommand.ExecuteNonQuery()
                Else

                    oCommand = New OracleCommand(SqlQuery & " returning " & cFieldReturn & " into :X_Param_To_Return", Me.oConnection, Me.oTransaction)
                    Me.AssignParameters(oCommand, Parameters)
                    oCommand.Parameters.Add("X_Param_To_Return", OracleType.Int32).Direction = ParameterDirection.Output
                    oCommand.ExecuteNonQuery()
                    If Me.oTransaction Is Nothing Then
                        bResult = Me.Commit
                    Else
                        CommitTransaction()
                        bResult = True
                    End If
                    oCommand.Dispose()
                End If

                If bResult Then
                    dReturn = CDbl(oCommand.Parameters.Item("X_Param_To_Return").Value)
                End If
                Return dReturn
            Catch ex As Exception
                Throw New Exception(ex.Message, ex)
            End Try

        End Function

        ''' <summary>
        ''' Fullest RETURNING variant: it applies CommandType and the caller's parameters, and after
        ''' execution it copies Output and InputOutput values back into Parameters before any
        ''' commit.
        ''' </summary>
        Public Function ExecuteNonQuery(ByVal SqlQuery As String, ByVal cFieldReturn As String, ByVal Parameters As clsParameters, ByVal CommandType As IConnectionCommand, Optional ByVal Commit As Boolean = False) As Decimal Implements IConnection.ExecuteNonQuery

            Dim oCommand As OracleCommand
            Dim dReturn As Double = 0

            Dim bResult As Boolean = True

            Try
                If LogAllRequests Then
                    clsDatabaseLogger.WriteRequest(Me, " ExecuteNonQuery(SqlQuery, cFieldReturn, Commit)")
                    clsDatabaseLogger.WriteRequest(Me, " SqlQuery " & SqlQuery)
                    clsDatabaseLogger.WriteRequest(Me, " cFieldReturn " & cFieldReturn)
                    clsDatabaseLogger.WriteRequest(Me, " Commit " & Commit.ToString)
                End If
                If Commit = False Then
                    oCommand = New OracleCommand(SqlQuery & " returning " & cFieldReturn & " into :X_Param_To_Return", Me.oConnection, Me.oTransaction)
                    oCommand.CommandType = CommandType
                    Me.AssignParameters(oCommand, Parameters)
                    oCommand.Parameters.Add("X_Param_To_Return", OracleType.Int32).Direction = ParameterDirection.Output
                    oCommand.ExecuteNonQuery()
                    ' Copied back right after execution, so Parameters already reflects the
                    ' statement even if a later commit throws the wrapping exception.
                    Me.GetParameters(oCommand, Parameters)
                Else
                    oCommand = New OracleCommand(SqlQuery & " returning " & cFieldReturn & " into :X_Param_To_Return", Me.oConnection, Me.oTransaction)
                    oCommand.CommandType = CommandType
                    Me.AssignParameters(oCommand, Parameters)
                    oCommand.Parameters.Add("X_Param_To_Return", OracleType.Int32).Direction = ParameterDirection.Output
                    oCommand.ExecuteNonQuery()
                    Me.GetParameters(oCommand, Parameters)
                    If Me.oTransaction Is Nothing Then
                        bResult = Me.Commit
                    Else
                        CommitTransaction()
                        bResult = True
                    End If
                    oCommand.Dispose()
                End If

                If bResult Then
                    dReturn = CDbl(oCommand.Parameters.Item("X_Param_To_Return").Value)
                End If
                Return dReturn
            Catch ex As Exception
                Throw New Exception(ex.Message, ex)
            End Try

        End Function

        ''' <summary>
        ''' Parameterized statement that returns the affected-row count; unlike the overload that
        ''' also takes CommandType, it does not write Output values back into Parameters.
        ''' </summary>
        Public Function ExecuteNonQuery(ByVal SqlQuery As String, ByVal Parameters As clsParameters, Optional ByVal Commit As Boolean = False) As Integer Implements IConnection.ExecuteNonQuery

            Dim oCommand As OracleCommand
            Dim recordsAffected As Integer = 0

            Try
                If LogAllRequests Then
                    clsDatabaseLogger.WriteRequest(Me, "ExecuteNonQuery(SqlQuery, Commit) ")
                    clsDatabaseLogger.WriteRequest(Me, " SqlQuery " & SqlQuery)
                    clsDatabaseLogger.WriteRequest(Me, " Commit " & Commit.ToString)
                End If
                If Commit = False Then
                    oCommand = New OracleCommand(SqlQuery, Me.oConnection, Me.oTransaction)
                    Me.AssignParameters(oCommand, Parameters)
                    recordsAffected = oCommand.ExecuteNonQuery
                Else

                    oCommand = New OracleCommand(SqlQuery, Me.oConnection, Me.oTransaction)
                    Me.AssignParameters(oCommand, Parameters)
                    recordsAffected = oCommand.ExecuteNonQuery
                    If Not Me.oTransaction Is Nothing Then
                        CommitTransaction()
                    End If
                    oCommand.Dispose()
                End If

                Return recordsAffected
            Catch ex As Exception
                Throw New Exception(ex.Message, ex)
            End Try

        End Function


        ''' <summary>
        ''' Parameterized statement with an explicit CommandType; after the call, Output and
        ''' InputOutput values are written back into Parameters, which suits stored procedures.
        ''' </summary>
        Public Function ExecuteNonQuery(ByVal SqlQuery As String, ByVal Parameters As clsParameters, ByVal CommandType As IConnectionCommand, Optional ByVal Commit As Boolean = False) As Integer Implements IConnection.ExecuteNonQuery

            Dim oCommand As OracleCommand
            Dim recordsAffected As Integer = 0

            Try
                If LogAllRequests Then
                    clsDatabaseLogger.WriteRequest(Me, "ExecuteNonQuery(SqlQuery, Commit) ")
                    clsDatabaseLogger.WriteRequest(Me, " SqlQuery " & SqlQuery)
                    clsDatabaseLogger.WriteRequest(Me, " Commit " & Commit.ToString)
                End If

                If Commit = False Then
                    oCommand = New OracleCommand(SqlQuery, Me.oConnection, Me.oTransaction)
                    oCommand.CommandType = CommandType
                    Me.AssignParameters(oCommand, Parameters)
                    recordsAffected = oCommand.ExecuteNonQuery
                    Me.GetParameters(oCommand, Parameters)
                Else
                    oCommand = New OracleCommand(SqlQuery, Me.oConnection, Me.oTransaction)
                    oCommand.CommandType = CommandType
                    Me.AssignParameters(oCommand, Parameters)
                    recordsAffected = oCommand.ExecuteNonQuery
                    Me.GetParameters(oCommand, Parameters)
                    If Not Me.oTransaction Is Nothing Then
                        CommitTransaction()
                    End If
                    oCommand.Dispose()
                End If
                Return recordsAffected
            Catch ex As Exception
                Throw New Exception(ex.Message, ex)
            End Try

        End Function

        ''' <summary>
        ''' Writes one framed record describing a statement to a day-stamped trace file and never
        ''' runs the statement. With register=True it advances the shared counter and uses the
        ''' insert file; otherwise it uses the query file and reuses the current counter. It returns
        ''' the prefixed sequence number. Any failure inside the Try is caught and its message
        ''' appended to that day's exception file.
        ''' </summary>
        <System.Diagnostics.DebuggerStepThrough()>
        Public Function ExecuteNonQuery(ByVal register As Boolean, ByVal SqlQuery As String, ByVal cFieldReturn As String, ByVal Parameters As clsParameters, Optional ByVal Commit As Boolean = False) As Decimal
            If logEvoTransaction = False Then
                Return 0
            End If
            If register Then
                seq_nextval += 1
            End If
            Dim seq As Long = seq_nextval
            Try
                ' With the counter at 41 and register=True, the counter becomes 42, the text
                ' "90942" parses to 90942, and that number is logged and returned. Once the
                ' counter reaches seven digits, the prefixed text exceeds Integer range and Parse
                ' throws. The message then goes to the exception file and the unprefixed counter
                ' is returned.
                seq = Integer.Parse(START_SEQUENCE & seq.ToString)
                Dim streamWriter As StreamWriter
                ' The register flag keeps insert records and query records in separate daily
                ' files; passing True to StreamWriter appends to a file that already exists.
                If (register) Then
                    streamWriter = New StreamWriter(fPath & Date.Now.ToString("yyyyMMdd") & "_" & insertFile, True)
                Else
                    streamWriter = New StreamWriter(fPath & Date.Now.ToString("yyyyMMdd") & "_" & queryFile, True)
                End If

                streamWriter.WriteLine(TAG_START_COMMAND)
                streamWriter.WriteLine(TAG_DATE)
                streamWriter.WriteLine(Date.Now)
                streamWriter.WriteLine(TAG_QUERY)
                streamWriter.WriteLine(SqlQuery)
                streamWriter.WriteLine(TAG_COMMIT)
                streamWriter.WriteLine(Commit)
                ' The RETURNING tag is followed by the field name and then by the sequence number
                ' on its own line; an empty cFieldReturn leaves the whole block out.
                If cFieldReturn <> "" Then
                    streamWriter.WriteLine(TAG_RETURNING)
                    streamWriter.WriteLine(cFieldReturn)
                    streamWriter.WriteLine(seq)
                End If
                ' The count line comes before the name#value lines, so a reader knows how many
                ' lines to consume; a value that itself holds '#' is written as it stands.
                If (Parameters.Parameters.Count <> 0) Then
                    streamWriter.WriteLine(TAG_PARAMETERS)
                    streamWriter.WriteLine(Parameters.Parameters.Count)
                    For i As Integer = 0 To Parameters.Parameters.Count - 1
                        streamWriter.WriteLine(Parameters.Parameters.Item(i).Name & "#" & Parameters.Parameters.Item(i).Value)
                    Next
                End If
                streamWriter.WriteLine(TAG_END_COMMAND)
                streamWriter.Close()
            Catch ex As Exception
                Dim streamWriter As New StreamWriter(fPath & Date.Now.ToString("yyyyMMdd") & "_" & exceptionFile, True)
                streamWriter.Write(ex.Message)
                streamWriter.WriteLine()
                streamWriter.Close()
            End Try
            Return seq
        End Function

        ''' <summary>
        ''' Fills a CRecordSetOracle, which is passed to Fill as the DataTable, with the result
        ''' rows. MoveFirst is called only when HasRows reports rows. An empty result returns an
        ''' empty record set rather than Nothing.
        ''' </summary>
        <System.Diagnostics.DebuggerStepThrough()>
        Public Overridable Function ExecuteQuery(ByVal SqlQuery As String) As DataTable Implements IConnection.ExecuteQuery

            Dim oDataSet As DataSet
            Dim oRecordSet As CRecordSetOracle
            Dim oDataAdapter As OracleDataAdapter

            oDataSet = New DataSet()
            oRecordSet = New CRecordSetOracle()

            Try
                If LogAllRequests Then
                    clsDatabaseLogger.WriteRequest(Me, "ExecuteQuery(SqlQuery)")
                    clsDatabaseLogger.WriteRequest(Me, " SqlQuery " & SqlQuery)
                End If
                ' The command carries oTransaction, so the query sees uncommitted changes made
                ' earlier in the same transaction.
                oDataAdapter = New OracleDataAdapter(New OracleCommand(SqlQuery, Me.oConnection, Me.oTransaction))
                oDataAdapter.Fill(oRecordSet)
                If oRecordSet.HasRows Then
                    oRecordSet.MoveFirst()
                End If

                Return oRecordSet
            Catch ex As Exception
                Throw New Exception(ex.Message, ex)
            End Try

        End Function

        ''' <summary>
        ''' Same as the text query, with the caller's parameters bound first; Output values are not
        ''' copied back.
        ''' </summary>
        <System.Diagnostics.DebuggerStepThrough()>
        Public Function ExecuteQuery(ByVal SqlQuery As String, ByVal Parameters As clsParameters) As DataTable Implements IConnection.ExecuteQuery

            Dim oDataSet As DataSet
            Dim oRecordSet As CRecordSetOracle
            Dim oDataAdapter As OracleDataAdapter
            Dim _oOraComm As OracleCommand

            oDataSet = New DataSet()
            oRecordSet = New CRecordSetOracle()

            Try
                If LogAllRequests Then
                    clsDatabaseLogger.WriteRequest(Me, "ExecuteQuery(SqlQuery)")
                    clsDatabaseLogger.WriteRequest(Me, " SqlQuery " & SqlQuery)
                End If
                _oOraComm = New OracleCommand(SqlQuery, Me.oConnection, Me.oTransaction)
                Me.AssignParameters(_oOraComm, Parameters)
                oDataAdapter = New OracleDataAdapter(_oOraComm)

                oDataAdapter.Fill(oRecordSet)
                If oRecordSet.HasRows Then
                    oRecordSet.MoveFirst()
                End If

                Return oRecordSet
            Catch ex As Exception
                Throw New Exception(ex.Message, ex)
            End Try
        End Function

        ''' <summary>
        ''' Allows only one transaction per instance: a second call before EndTransaction or
        ''' RollBack throws rather than nesting.
        ''' </summary>
        <System.Diagnostics.DebuggerStepThrough()>
        Public Overridable Function BeginTransaction() As Boolean Implements IConnection.BeginTransaction
            If Me.oTransaction Is Nothing Then
                Try
                    If LogAllRequests Then
                        clsDatabaseLogger.WriteRequest(Me, "BeginTransaction()")
                    End If
                    ' Returns True on success. Failure is signalled only by an exception.
                    Me.oTransaction = Me.oConnection.BeginTransaction()
                    BeginTransaction = True
                Catch ex As Exception
                    Throw New Exception(ex.Message, ex)
                End Try
            Else
                Throw New Exception("Transaction already in progress.")
            End If

        End Function

        ''' <summary>
        ''' Commits oTransaction, disposes it and clears the field.
        ''' </summary>
        Private Sub CommitTransaction()
            ' Callers test oTransaction for Nothing before calling; with no transaction open, this
            ' line throws a NullReferenceException.
            Me.oTransaction.Commit()
            Me.oTransaction.Dispose()
            ' Clearing the field lets BeginTransaction start again and makes later commands run
            ' without a transaction.
            Me.oTransaction = Nothing
        End Sub

        <System.Diagnostics.DebuggerStepThrough()>
        Public Overridable Function EndTransaction() As Boolean Implements IConnection.EndTransaction
            If Not Me.oTransaction Is Nothing Then
                Try
                    If LogAllRequests Then
                        clsDatabaseLogger.WriteRequest(Me, "EndTransaction()")
                    End If
                    Me.CommitTransaction()
                    EndTransaction = True
                Catch ex As Exception
                    Throw New Exception(ex.Message, ex)
                End Try
            Else
                Throw New Exception("No active transaction.")
            End If

        End Function

        <System.Diagnostics.DebuggerStepThrough()>
        Public Function Commit() As Boolean Implements IConnection.Commit
            Dim oCommand As OracleCommand
            Dim lResult As Boolean = False

            Try
                If LogAllRequests Then
                    clsDatabaseLogger.WriteRequest(Me, "Commit()")
                End If
                oCommand = New OracleCommand("commit", Me.oConnection)
                oCommand.ExecuteNonQuery()
                lResult = True
            Catch ex As Exception
                lResult = False
                Throw New Exception(ex.Message, ex)
            End Try

            Return lResult

        End Function

        <System.Diagnostics.DebuggerStepThrough()>
        Public Overridable Function RollBack() As Boolean Implements IConnection.RollBack
            If Not Me.oTransaction Is Nothing Then
                Try
                    If LogAllRequests Then
                        clsDatabaseLogger.WriteRequest(Me, "RollBack()")
                    End If
                    Me.oTransaction.Rollback()
                    Me.oTransaction.Dispose()
                    Me.oTransaction = Nothing
                    RollBack = True
                Catch ex As Exception
                    Throw New Exception(ex.Message, ex)
                End Try
            Else
                Throw New Exception("No active transaction.")
            End If

        End Function

        <System.Diagnostics.DebuggerStepThrough()>
        Public Overridable Function Close() As Boolean Implements IConnection.Close

            Try
                If LogAllRequests Then
                    clsDatabaseLogger.WriteRequest(Me, "Close()")
                End If
                Me.oConnection.Close()
                OracleConnection.ClearPool(oConnection)
                Return Me.oConnection.State = ConnectionState.Closed
            Catch ex As Exception
                Throw New Exception(ex.Message, ex)
            End Try

        End Function

        <System.Diagnostics.DebuggerStepThrough()>
        Public Overridable Function Close(ByVal ClearPool As Boolean) As Boolean Implements IConnection.Close

            Try
                If LogAllRequests Then
                    clsDatabaseLogger.WriteRequest(Me, "Close()")
                End If
                Me.oConnection.Close()
                If ClearPool Then
                    OracleConnection.ClearPool(oConnection)
                End If
                Return Me.oConnection.State = ConnectionState.Closed
            Catch ex As Exception
                Throw New Exception(ex.Message, ex)
            End Try

        End Function

        <System.Diagnostics.DebuggerStepThrough()>
        Public Function TransactionInProgress() As Boolean Implements IConnection.TransactionInProgress

        End Function

        ''' <summary>
        ''' Writes the whole MemoryStream into one BLOB column of the row matched by cWhere. Every
        ''' failure is swallowed by the outer handler and the result is then False; it is True
        ''' only when the write has been committed.
        ''' </summary>
        <System.Diagnostics.DebuggerStepThrough()>
        Public Function SaveStream(ByVal cTable As String, ByVal cFieldBlob As String, ByVal cWhere As String, ByVal oStream As MemoryStream) As Boolean Implements IConnection.SaveStream

            Dim cQuery As String
            Dim oCommand As OracleCommand
            Dim oLob As OracleLob
            Dim oDataReader As OracleDataReader = Nothing


            Try
                ' Reset position for writing of LOB
                oStream.Position = 0

                cQuery = ""

                If LogAllRequests Then
                    clsDatabaseLogger.WriteRequest(Me, "SaveStream(cTable, cFieldBlob, cWhere, oStream)")
                    clsDatabaseLogger.WriteRequest(Me, " cTable " & cTable)
                    clsDatabaseLogger.WriteRequest(Me, " cFieldBlob " & cFieldBlob)
                    clsDatabaseLogger.WriteRequest(Me, " cWhere " & cWhere)
                    clsDatabaseLogger.WriteRequest(Me, " oStream...")
                End If

                ' Resets the column to an empty BLOB first, so the write below starting at offset
                ' 0 replaces the old contents completely. cTable, cFieldBlob and cWhere are pasted
                ' into the SQL text as given.
                cQuery = "update " & cTable & " set " & cFieldBlob & " = empty_blob() where " & cWhere   ' Empty the LOB
                If LogAllRequests Then
                    clsDatabaseLogger.WriteRequest(Me, " cQuery (1) " & cQuery)
                End If
                ' Goes through the shared ExecuteNonQuery, so this update runs inside oTransaction
                ' when one is open.
                Me.ExecuteNonQuery(cQuery)
                Me.ExecuteNonQuery("COMMIT")
                ' FOR UPDATE locks the row and, inside the transaction started below, yields a LOB
                ' locator that can be written.
                cQuery = "select " & cFieldBlob & " from " & cTable & " where " & cWhere & " for update"    ' Get LOB Field

                ' Built without oTransaction, because this method opens its own transaction for
                ' the LOB write. If a transaction is already open through BeginTransaction, the
                ' provider refuses a second one and the method ends with False.
                oCommand = New OracleCommand(cQuery, CType(Me.Conn(), OracleConnection))

                If LogAllRequests Then
                    clsDatabaseLogger.WriteRequest(Me, " cQuery (2) " & cQuery)
                End If

                Try
                    oCommand.Transaction = oCommand.Connection.BeginTransaction

                    ' If cWhere matches no row, Read returns False and GetOracleLob throws, so the
                    ' write is rolled back and the result is False.
                    oDataReader = oCommand.ExecuteReader(CommandBehavior.SingleResult)

                    oDataReader.Read()                               ' Object data reader must have at least 1 row

                    oLob = oDataReader.GetOracleLob(0)               ' Not null value - get OracleLob
                    oLob.Position = 0

                    ' Now write the BLOB to the Database
                    oStream.Position = 0
                    ' ToArray copies the stream's whole contents whatever its Position, and Length
                    ' bytes are written from offset 0 of that array.
                    oLob.Write(oStream.ToArray, 0, CInt(oStream.Length))
                    ' Commit the transaction
                    oCommand.Transaction.Commit()
                    ' Set only after the commit succeeds; every earlier exception leaves the
                    ' function's default value, False.
                    SaveStream = True
                Catch ex As Exception
                    ' Undoes the partial LOB write; an exception raised here falls through to the
                    ' outer handler, which also leaves the result False.
                    oCommand.Transaction.Rollback()
                Finally
                    ' The reader is disposed before the command on every path; it is still Nothing
                    ' when the failure happened before ExecuteReader.
                    If oDataReader IsNot Nothing Then
                        oDataReader.Dispose()
                    End If
                    oCommand.Dispose()
                End Try

            Catch ex As Exception

            End Try


        End Function


        Public Sub Dispose() Implements IConnection.Dispose
            ' Disposes any open transaction before the connection; disposing a transaction that
            ' was never committed rolls it back.
            If Me.oTransaction IsNot Nothing Then
                Me.oTransaction.Dispose()
                Me.oTransaction = Nothing
            End If
            Me.oConnection.Dispose()
        End Sub

        ''' <summary>
        ''' Exposes the current transaction, Nothing when none is open, so other code can attach its
        ''' own commands to it.
        ''' </summary>
        Public Function GetOtransaction() As System.Data.Common.DbTransaction Implements IConnection.GetOtransaction
            Return oTransaction
        End Function

    End Class
End Namespace
