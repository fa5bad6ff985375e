' Entry points and table model for copying head-office data to branch databases.
' PropagazioneGenerale opens the propagation window. PropagaDatProssimoInventario copies the
' stock-count lock date directly to each enabled branch. For table propagation, clsTable_Prp reads
' a branch table's columns from the Oracle dictionary, and clsRow_Prp takes one head-office row;
' its Valid method writes that row to the branch, translating ids through DECODE_FILIALE with
' clsDecodeFilialeAllTabs_Prt as the run's cache. Every step reports through the run's
' clsOptiomizer_Prp, which raises events for the window and appends lines to a log file.
Imports System.IO
Imports System.Text
Imports Priradex.Data

Partial Public Module mdlPropagazione

    ''' <summary>
    ''' Shows the branch propagation window on the given head-office connection.
    ''' </summary>
    Public Sub PropagazioneGenerale(ByVal oCon As IConnection, Optional ByVal CanIconize As Boolean = False)
        ' ShowDialog blocks until the window closes, so the form is disposed only after the whole
        ' run ends.
        Dim oFrm As New frmPropagazioneGenerale(oCon, CanIconize)
        oFrm.ShowDialog()
        oFrm.Dispose()
    End Sub

    ''' <summary>
    ''' Copies the head-office INVENTARIO_DATA_LOCK (the date before which no stock count may be
    ''' made) to every enabled branch: the branch row is deleted and, when the head office has one,
    ''' written again with the same value. A branch that cannot be reached is skipped.
    ''' </summary>
    Public Sub PropagaDatProssimoInventario(ByVal oConnection As IConnection)
        Dim oValore As Object = Nothing
        ' Only the first row is taken. oValore stays Nothing when the head office has no lock
        ' date.
        Dim rs As IRecordSet = oConnection.ExecuteQuery("select VALORE from PROPRIETA_GENERALI where PROPRIETA = 'INVENTARIO_DATA_LOCK'")
        If Not rs.EOF Then oValore = rs.Fields("valore").Value
        rs.Close()

        ' Branches without a TNS name cannot be reached, so the query leaves them out.
        rs = oConnection.ExecuteQuery("select TNS_NAME from FILIALI where ENABLED = 1 and TNS_NAME is not null")
        While Not rs.EOF
            Dim oTarget As New Priradex.Data.oracle.CConnectionOracle()
            Try
                ' Each branch gets its own Oracle connection, built from its TNS name.
                oTarget.ConnectionString = "user=evolution;password=YOUR_PASSWORD;data source=" & rs.Fields("tns_name").Value.ToString & ";"
                oTarget.Open()
                If oTarget.State = ConnectionState.Open Then
                    ' The delete runs even when the head office has no value, so the branch loses
                    ' a lock date that the head office lacks.
                    oTarget.ExecuteNonQuery("delete from PROPRIETA_GENERALI where PROPRIETA = 'INVENTARIO_DATA_LOCK'", True)
                    ' A NULL VALORE is treated like a missing row: the branch ends up with no lock
                    ' row.
                    If oValore IsNot Nothing AndAlso Not DBNull.Value.Equals(oValore) Then
                        oTarget.ExecuteNonQuery("insert into PROPRIETA_GENERALI (PROPRIETA, VALORE, INSERTED, UPDATED) values ('INVENTARIO_DATA_LOCK', :pVALORE, SYSDATE, SYSDATE)", New clsParameters(":pVALORE", oValore), True)
                    End If
                    oTarget.Close()
                End If
            Catch ex As Exception
                ' A branch that fails to connect or write is reported only to the debug output,
                ' and the loop goes on with the next branch.
                Debug.WriteLine("PropagaDatProssimoInventario " & rs.Fields("tns_name").Value.ToString & ": " & ex.Message)
            End Try
            ' Disposed on every path, including after an error, before moving to the next branch.
            oTarget.Dispose()
            rs.MoveNext()
        End While
        rs.Close()
    End Sub

    ''' <summary>
    ''' Keyboards go to branches per zone (TASTIERE_FILIALI overrides, ZONE_LOCALE zones) when
    ''' the zone table exists and at least one zone is defined.
    ''' </summary>
    Private Function PropagazioneTastiereZoneFilialiAbilitata(ByVal Connection As IConnection) As Boolean
        Dim bRet As Boolean = False
        Try
            ' The table is looked up in USER_TABLES first, so a schema without it gives False
            ' rather than a failing count.
            Dim rs As IRecordSet = Connection.ExecuteQuery("SELECT TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = 'TASTIERE_FILIALI'")
            bRet = Not rs.EOF
            rs.Close()
            If bRet Then
                rs = Connection.ExecuteQuery("SELECT COUNT(*) AS N FROM ZONE_LOCALE")
                ' At least one ZONE_LOCALE row is needed. An error in either query, such as
                ' ZONE_LOCALE not existing, also gives False.
                bRet = (Not rs.EOF) AndAlso rs.Fields("n").Value > 0
                rs.Close()
            End If
        Catch ex As Exception
            bRet = False
        End Try
        Return bRet
    End Function

    ''' <summary>
    ''' Progress and log of one propagation run. Every message raises Output for the window;
    ''' messages sent with WriteLog (and every error) are also appended to cFileLog when set.
    ''' </summary>
    Public Class clsOptiomizer_Prp

        ''' <summary>
        ''' Write marks a change on the branch: any message sent at this level sets WriteSomething.
        ''' </summary>
        Public Enum DefLevelMessage
            Debug = 0
            Info = 1
            Write = 2
        End Enum

        ''' <summary>
        ''' Counter and Length are passed as they stand when the event is raised, so callers update
        ''' them before sending if the window is to show progress.
        ''' </summary>
        Public Event Output(ByVal oPropagazione As clsPropagazione, ByVal cMessage As String, ByVal oError As Exception, ByVal Counter As Long, ByVal Length As Long, ByVal Level As DefLevelMessage)
        Public Event OutputImage(ByVal oPropagazione As clsPropagazione, ByVal cMessage As String, ByVal oError As Exception, ByVal Counter As Long, ByVal Length As Long, ByVal Level As DefLevelMessage, ByVal oImage As Image)

        Public Counter As Long = 0
        Public Length As Long = 0
        Public MacroContatore As Long = 0
        Public MacroContatoreLen As Long = 0
        Public MacroOperazione As String = ""
        Public CurrentTable As String = ""
        Public TableRecordPoint As Long = 0
        Public TableRecordCounter As Long = 0
        Public cFileLog As String = ""
        Public Working As Boolean = False
        ''' <summary>True once anything was written to the branch.</summary>
        Public WriteSomething As Boolean = False

        ''' <summary>
        ''' The run that owns this object. It is passed back with every event so a handler can tell
        ''' runs apart.
        ''' </summary>
        Private oPropagazione As clsPropagazione
        ''' <summary>
        ''' Serialises appends to the log file when several threads share this instance.
        ''' </summary>
        Private ReadOnly oLockLog As New Object

        Public Sub New(ByVal oPropagazione As clsPropagazione)
            Me.oPropagazione = oPropagazione
        End Sub

        Public Sub SendOutput(ByVal cMessage As String, ByVal oError As Exception, ByVal Level As DefLevelMessage, ByVal WriteLog As Boolean)
            If Level = DefLevelMessage.Write Then WriteSomething = True
            ' Errors are always logged to file, whatever WriteLog says.
            If WriteLog OrElse oError IsNot Nothing Then WriteFileLog(cMessage, oError)
            RaiseEvent Output(oPropagazione, cMessage, oError, Counter, Length, Level)
        End Sub

        Public Sub SendOutputImage(ByVal cMessage As String, ByVal oError As Exception, ByVal Level As DefLevelMessage, ByVal oImage As Image, ByVal WriteLog As Boolean)
            If Level = DefLevelMessage.Write Then WriteSomething = True
            If WriteLog OrElse oError IsNot Nothing Then WriteFileLog(cMessage, oError)
            RaiseEvent OutputImage(oPropagazione, cMessage, oError, Counter, Length, Level, oImage)
        End Sub

        ''' <summary>
        ''' A write on the branch: the window shows the message, the log gets the SQL and its
        ''' parameters.
        ''' </summary>
        Public Sub SendOutputWriteDatabaseTarget(ByVal cMessage As String, ByVal cSQL As String, ByVal oParameters As clsParameters, ByVal WriteLog As Boolean)
            WriteSomething = True
            If WriteLog Then
                ' The log line is the message, then the SQL, then each parameter as name=value,
                ' separated by " | ". Example: "Inserimento ARTICOLI | insert into ... |
                ' :pCODICE=A1 | :pNOTE=NULL". A DBNull value prints as an empty string; only
                ' Nothing prints NULL.
                Dim sb As New StringBuilder(cMessage & " | " & cSQL)
                If oParameters IsNot Nothing Then
                    For Each p As clsParameter In oParameters
                        sb.Append(" | " & p.Name & "=" & If(p.Value Is Nothing, "NULL", p.Value.ToString))
                    Next
                End If
                WriteFileLog(sb.ToString, Nothing)
            End If
            ' The window always gets the plain message at Write level, with no SQL.
            RaiseEvent Output(oPropagazione, cMessage, Nothing, Counter, Length, DefLevelMessage.Write)
        End Sub

        Private Sub WriteFileLog(ByVal cMessage As String, ByVal oError As Exception)
            ' A blank cFileLog turns file logging off.
            If cFileLog.Trim = "" Then Exit Sub
            ' Any failure while writing the log is swallowed here, so logging cannot stop a
            ' propagation.
            Try
                SyncLock oLockLog
                    ' Each line holds a timestamp, the current table in brackets, the message and,
                    ' for an error, its full ToString text including the stack trace.
                    File.AppendAllText(cFileLog, Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & " [" & CurrentTable & "] " & cMessage & If(oError Is Nothing, "", " " & oError.ToString) & vbCrLf)
                End SyncLock
            Catch ex As Exception
            End Try
        End Sub

    End Class

    ''' <summary>
    ''' One column of a branch table and how it is propagated: Search marks the columns that find
    ''' the branch row, UseDecodeFiliale ("TABLE.COLUMN") maps ids through DECODE_FILIALE,
    ''' SequenceName gives new branch ids, NoCompareForUpdate and UseThisForUpdate steer the
    ''' change check, IsBlobImage shows the blob as an image while copying.
    ''' </summary>
    Public Class clsColumn_Prp
        ''' <summary>
        ''' Stored trimmed and in upper case, matching Oracle dictionary names and the keys of
        ''' clsTable_Prp.Columns.
        ''' </summary>
        Public ColumnName As String = ""
        Public Type As DefTipoDato_Prp = DefTipoDato_Prp.None
        Public Search As Boolean = False
        Public NoCompareForUpdate As Boolean = False
        Public SequenceName As String = ""
        ''' <summary>
        ''' A value that does not split into exactly two parts on "." (an empty one included) means
        ''' the column is not decoded.
        ''' </summary>
        Public UseDecodeFiliale As String = ""
        Public UseThisForUpdate As String = ""
        Public IsBlobImage As Boolean = False

        Public Sub New(ByVal ColumnName As String, ByVal Type As DefTipoDato_Prp)
            Me.ColumnName = ColumnName.Trim.ToUpper
            Me.Type = Type
        End Sub
    End Class

    ''' <summary>
    ''' A column of one source row: the column settings plus the value read.
    ''' </summary>
    Public Class clsColumnRow_Prp
        Inherits clsColumn_Prp
        Public Value As Object = Nothing

        Public Sub New(ByVal Column As clsColumn_Prp, ByVal Value As Object)
            ' The base constructor normalises the name again. Every setting is copied, so changing
            ' this row column leaves the table's column untouched.
            MyBase.New(Column.ColumnName, Column.Type)
            Search = Column.Search
            NoCompareForUpdate = Column.NoCompareForUpdate
            SequenceName = Column.SequenceName
            UseDecodeFiliale = Column.UseDecodeFiliale
            UseThisForUpdate = Column.UseThisForUpdate
            IsBlobImage = Column.IsBlobImage
            Me.Value = Value
        End Sub
    End Class

    ''' <summary>
    ''' The DECODE_FILIALE mappings (head-office id to branch id) read so far, per "TABLE.COLUMN".
    ''' </summary>
    Public Class clsDecodeFilialeAllTabs_Prt
        ''' <summary>
        ''' The key is "TABLE.COLUMN" in upper case; the value maps head-office id to branch id.
        ''' Load and GetIdFiliale cache only ids that have a branch id.
        ''' </summary>
        Private ReadOnly oTables As New Dictionary(Of String, Dictionary(Of Long, Long))

        Private Function GetTable(ByVal TableName As String, ByVal ColumnName As String) As Dictionary(Of Long, Long)
            Dim cKey As String = TableName.Trim.ToUpper & "." & ColumnName.Trim.ToUpper
            ' An unknown key gets an empty map, so callers always receive a dictionary.
            If Not oTables.ContainsKey(cKey) Then oTables.Add(cKey, New Dictionary(Of Long, Long))
            Return oTables(cKey)
        End Function

        ''' <summary>Reloads the mapped ids of one table column from the branch.</summary>
        Public Sub Load(ByVal Connection As IConnection, ByVal TableName As String, ByVal ColumnName As String)
            Dim oMap As Dictionary(Of Long, Long) = GetTable(TableName, ColumnName)
            ' The map is cleared first, so mappings removed from the branch since the last load
            ' also disappear from the cache.
            oMap.Clear()
            Dim oPar As New clsParameters(":pTABLE_NAME", TableName.Trim.ToUpper)
            oPar.Add(":pCOLUMN_NAME", ColumnName.Trim.ToUpper)
            Dim rs As IRecordSet = Connection.ExecuteQuery("select IDSOURCE, IDFILIALE from DECODE_FILIALE where TABLE_NAME = :pTABLE_NAME and COLUMN_NAME = :pCOLUMN_NAME and IDSOURCE is not null and IDFILIALE is not null", oPar)
            While Not rs.EOF
                ' If IDSOURCE is repeated, the last IDFILIALE read wins.
                oMap(CLng(rs.Fields("idsource").Value)) = CLng(rs.Fields("idfiliale").Value)
                rs.MoveNext()
            End While
            rs.Close()
        End Sub

        ''' <summary>The branch id of a head-office id, or -1 when it has none yet.</summary>
        Public Function GetIdFiliale(ByVal Connection As IConnection, ByVal TableName As String, ByVal ColumnName As String, ByVal IdSource As Long) As Long
            Dim oMap As Dictionary(Of Long, Long) = GetTable(TableName, ColumnName)
            ' A cached id is returned without a query.
            If oMap.ContainsKey(IdSource) Then Return oMap(IdSource)
            Dim nId As Long = clsTable_Prp.GetDecodeFiliale(Connection, TableName, ColumnName, IdSource)
            ' A miss (-1) is not cached, so a mapping created later on the branch is found on the
            ' next call.
            If nId >= 0 Then oMap(IdSource) = nId
            Return nId
        End Function

        ''' <summary>Stores a mapping in DECODE_FILIALE and here.</summary>
        Public Sub SetIdFiliale(ByVal Connection As IConnection, ByVal TableName As String, ByVal ColumnName As String, ByVal IdSource As Long, ByVal IdFiliale As Long)
            Dim oPar As New clsParameters(":pTABLE_NAME", TableName.Trim.ToUpper)
            oPar.Add(":pCOLUMN_NAME", ColumnName.Trim.ToUpper)
            oPar.Add(":pIDSOURCE", IdSource)
            oPar.Add(":pIDFILIALE", IdFiliale)
            ' The update runs first. When it reports no rows changed, the mapping row does not
            ' exist yet and is inserted. Example: IdSource 15 mapped to 42 updates 0 rows, so the
            ' row (TABLE, COLUMN, 15, 42) is inserted.
            If Connection.ExecuteNonQuery("update DECODE_FILIALE set IDFILIALE = :pIDFILIALE where TABLE_NAME = :pTABLE_NAME and COLUMN_NAME = :pCOLUMN_NAME and IDSOURCE = :pIDSOURCE", oPar, True) = 0 Then
                Connection.ExecuteNonQuery("insert into DECODE_FILIALE (TABLE_NAME, COLUMN_NAME, IDSOURCE, IDFILIALE) values (:pTABLE_NAME, :pCOLUMN_NAME, :pIDSOURCE, :pIDFILIALE)", oPar, True)
            End If
            ' The cache is updated only after the branch write, so a write that throws leaves the
            ' cache as it was.
            GetTable(TableName, ColumnName)(IdSource) = IdFiliale
        End Sub
    End Class

    ''' <summary>
    ''' A branch table to propagate: its columns as the branch has them (USER_TAB_COLUMNS), read
    ''' with "select * from TABLE" on the head office or with QueryReadData.
    ''' </summary>
    Public Class clsTable_Prp
        ''' <summary>
        ''' Upper case, because Oracle stores unquoted names that way in USER_TAB_COLUMNS.
        ''' </summary>
        Public TableName As String = ""
        Public DeleteBefore As Boolean = False
        Public QueryReadData As String = ""
        ''' <summary>clsColumn_Prp by COLUMN_NAME.</summary>
        Public Columns As New SortedList

        Private oConnection As IConnection
        Private oPropagazione As clsPropagazione

        Public Sub New(ByVal TableName As String, ByVal Connection As IConnection, ByVal Propagazione As clsPropagazione)
            Me.TableName = TableName.Trim.ToUpper
            Me.oConnection = Connection
            Me.oPropagazione = Propagazione
            ' The columns come from the connection given here, so they describe the table as it
            ' exists on that database.
            Dim rs As IRecordSet = Connection.ExecuteQuery("select COLUMN_NAME, DATA_TYPE from USER_TAB_COLUMNS where TABLE_NAME = :pTABLE_NAME order by COLUMN_ID", New clsParameters(":pTABLE_NAME", Me.TableName))
            While Not rs.EOF
                Dim oCol As New clsColumn_Prp(rs.Fields("column_name").Value.ToString, GetTipoDato(rs.Fields("data_type").Value.ToString))
                ' Columns is sorted by name, so the COLUMN_ID order of the query is lost. A
                ' repeated name replaces the earlier entry.
                Columns(oCol.ColumnName) = oCol
                rs.MoveNext()
            End While
            rs.Close()
        End Sub

        Private Shared Function GetTipoDato(ByVal DataType As String) As DefTipoDato_Prp
            ' The checks run in order and the first match wins: "LONG RAW" gives Blob,
            ' "TIMESTAMP(6)" gives DateAndTime, "NUMBER" gives Number, and "CHAR" or anything
            ' unmatched gives VarChar2.
            DataType = DataType.ToUpper
            If DataType.Contains("BLOB") OrElse DataType.Contains("RAW") OrElse DataType.Contains("BINARY") Then Return DefTipoDato_Prp.Blob
            If DataType.Contains("DATE") OrElse DataType.Contains("TIME") Then Return DefTipoDato_Prp.DateAndTime
            If DataType.Contains("NUMBER") OrElse DataType.Contains("DEC") OrElse DataType.Contains("INT") OrElse DataType.Contains("FLOAT") OrElse DataType.Contains("DOUBLE") Then Return DefTipoDato_Prp.Number
            Return DefTipoDato_Prp.VarChar2
        End Function

        ''' <summary>
        ''' The column by name. A name the branch table lacks gives a column outside Columns, so
        ''' settings made on it have no effect.
        ''' </summary>
        Public Function GetColumn(ByVal ColumnName As String) As clsColumn_Prp
            Dim cKey As String = ColumnName.Trim.ToUpper
            If Columns.ContainsKey(cKey) Then Return Columns(cKey)
            Return New clsColumn_Prp(cKey, DefTipoDato_Prp.None)
        End Function

        Public Function GetSearchColumns() As SortedList
            ' A new list holding the same column objects, keyed by name. It is empty when no
            ' column has Search set.
            Dim oRet As New SortedList
            For Each de As DictionaryEntry In Columns
                If DirectCast(de.Value, clsColumn_Prp).Search Then oRet.Add(de.Key, de.Value)
            Next
            Return oRet
        End Function

        ''' <summary>
        ''' The primary key columns by constraint name, each a list of column names by position.
        ''' Empty when the table has none or the dictionary cannot be read.
        ''' </summary>
        Public Function GetPrimaryKeyColumns() As SortedList
            Dim oRet As New SortedList
            Try
                ' Joins constraints with their columns, for constraint type "P" only, on the
                ' connection given to the constructor.
                Dim rs As IRecordSet = oConnection.ExecuteQuery("select C.CONSTRAINT_NAME, K.COLUMN_NAME, K.POSITION from USER_CONSTRAINTS C, USER_CONS_COLUMNS K where C.TABLE_NAME = :pTABLE_NAME and C.CONSTRAINT_TYPE = 'P' and K.CONSTRAINT_NAME = C.CONSTRAINT_NAME and K.TABLE_NAME = C.TABLE_NAME order by K.POSITION", New clsParameters(":pTABLE_NAME", TableName))
                While Not rs.EOF
                    Dim cName As String = rs.Fields("constraint_name").Value.ToString
                    If Not oRet.ContainsKey(cName) Then oRet.Add(cName, New SortedList)
                    ' Keyed by POSITION, so each inner list holds the column names in key order.
                    DirectCast(oRet(cName), SortedList).Add(CLng(rs.Fields("position").Value), rs.Fields("column_name").Value.ToString)
                    rs.MoveNext()
                End While
                rs.Close()
            Catch ex As Exception
                ' A failure part way through drops what was already read, so callers get all of it
                ' or nothing.
                oRet.Clear()
            End Try
            Return oRet
        End Function

        ''' <summary>
        ''' True when the rows of this table are themselves mapped, that is a column decodes through
        ''' this table and column ("ARTICOLI.IDARTICOLO" on ARTICOLI).
        ''' </summary>
        Public ReadOnly Property IsTableDecodeFiliale() As Boolean
            Get
                ' Columns is scanned on every call; nothing is cached.
                Return GetOwnDecodeColumns().Count > 0
            End Get
        End Property

        Friend Function IsOwnDecode(ByVal Column As clsColumn_Prp) As Boolean
            ' Example: "ARTICOLI.IDARTICOLO" on column IDARTICOLO of ARTICOLI is own. The same
            ' text on a column of another table is not, and neither is an empty setting, which
            ' splits into one part.
            Dim a() As String = Column.UseDecodeFiliale.Split("."c)
            Return a.Length = 2 AndAlso a(0).Trim.ToUpper = TableName AndAlso a(1).Trim.ToUpper = Column.ColumnName
        End Function

        Private Function GetOwnDecodeColumns() As List(Of clsColumn_Prp)
            Dim oRet As New List(Of clsColumn_Prp)
            For Each de As DictionaryEntry In Columns
                If IsOwnDecode(de.Value) Then oRet.Add(de.Value)
            Next
            Return oRet
        End Function

        ''' <summary>
        ''' Adds a DECODE_FILIALE row, with no branch id yet, for every head-office id read that has
        ''' none. Existing mappings are kept.
        ''' </summary>
        Public Sub CreateDecodeFiliale(ByVal Connection As IConnection, ByVal RsSource As IRecordSet, ByVal Propagazione As clsPropagazione)
            For Each oCol As clsColumn_Prp In GetOwnDecodeColumns()
                ' Starts with every head-office id already in DECODE_FILIALE for this column,
                ' mapped or not, so none is inserted twice.
                Dim oDone As New HashSet(Of Long)
                Dim oParCol As New clsParameters(":pTABLE_NAME", TableName)
                oParCol.Add(":pCOLUMN_NAME", oCol.ColumnName)
                Dim rs As IRecordSet = Connection.ExecuteQuery("select IDSOURCE from DECODE_FILIALE where TABLE_NAME = :pTABLE_NAME and COLUMN_NAME = :pCOLUMN_NAME", oParCol)
                While Not rs.EOF
                    ' Rows with a null IDSOURCE are skipped.
                    If Not rs.Fields("idsource").IsNull Then oDone.Add(CLng(rs.Fields("idsource").Value))
                    rs.MoveNext()
                End While
                rs.Close()
                ' The read is rewound for each own-decode column and left at EOF afterwards, so a
                ' caller reusing it must move back to the first row.
                If RsSource.RecordCount > 0 Then RsSource.MoveFirst()
                While Not RsSource.EOF
                    If Not RsSource.Fields(oCol.ColumnName).IsNull Then
                        Dim nId As Long = CLng(RsSource.Fields(oCol.ColumnName).Value)
                        ' HashSet.Add returns False for an id already seen, which also stops a
                        ' value repeated in the read from being inserted twice.
                        If oDone.Add(nId) Then
                            Dim oPar As New clsParameters(":pTABLE_NAME", TableName)
                            oPar.Add(":pCOLUMN_NAME", oCol.ColumnName)
                            oPar.Add(":pIDSOURCE", nId)
                            ' Sent with WriteLog False: the window shows it, but the log file does
                            ' not get it.
                            Propagazione.Optimizer.SendOutputWriteDatabaseTarget("Creazione decodifica " & TableName & " " & nId.ToString, "insert into DECODE_FILIALE", oPar, False)
                            ' IDFILIALE is left NULL. GetDecodeFiliale and Load treat such rows as
                            ' unmapped until Valid stores the branch id.
                            Connection.ExecuteNonQuery("insert into DECODE_FILIALE (TABLE_NAME, COLUMN_NAME, IDSOURCE, IDFILIALE) values (:pTABLE_NAME, :pCOLUMN_NAME, :pIDSOURCE, NULL)", oPar, True)
                        End If
                    End If
                    RsSource.MoveNext()
                End While
            Next
        End Sub

        ''' <summary>Rereads this table's mappings into the run's decode cache.</summary>
        Public Sub InitDecodeFiliale(ByVal Connection As IConnection, ByVal DecodeTables As clsDecodeFilialeAllTabs_Prt)
            For Each oCol As clsColumn_Prp In GetOwnDecodeColumns()
                ' Load clears and refills the cache of each own column from the connection given.
                DecodeTables.Load(Connection, TableName, oCol.ColumnName)
            Next
        End Sub

        ''' <summary>
        ''' The branch id that DECODE_FILIALE gives for a head-office id, or -1 when there is no
        ''' mapping or it has no branch id yet.
        ''' </summary>
        Public Shared Function GetDecodeFiliale(ByVal Connection As IConnection, ByVal TableName As String, ByVal ColumnName As String, ByVal IdSource As Long) As Long
            Dim nRet As Long = -1
            Dim oPar As New clsParameters(":pTABLE_NAME", TableName.Trim.ToUpper)
            oPar.Add(":pCOLUMN_NAME", ColumnName.Trim.ToUpper)
            oPar.Add(":pIDSOURCE", IdSource)
            Dim rs As IRecordSet = Connection.ExecuteQuery("select IDFILIALE from DECODE_FILIALE where TABLE_NAME = :pTABLE_NAME and COLUMN_NAME = :pCOLUMN_NAME and IDSOURCE = :pIDSOURCE", oPar)
            ' No row and a NULL IDFILIALE both give -1.
            If Not rs.EOF AndAlso Not rs.Fields("idfiliale").IsNull Then nRet = CLng(rs.Fields("idfiliale").Value)
            rs.Close()
            Return nRet
        End Function
    End Class

    Partial Public Class clsRow_Prp

        Private oPropagazione As clsPropagazione

        ''' <summary>
        ''' Takes the current row of the read. Table columns that the read does not return are
        ''' dropped from the table, so the branch keeps its own values for them.
        ''' </summary>
        Public Sub New(ByVal Table As clsTable_Prp, ByVal rs As IRecordSet, ByVal Propagazione As clsPropagazione)
            Me.Table = Table
            Me.oPropagazione = Propagazione
            Values = New SortedList
            ' The returned column list is known only when the read is a DataTable. Otherwise
            ' oReturned is Nothing, and every table column is kept and read.
            Dim oReturned As DataColumnCollection = TryCast(rs, DataTable)?.Columns
            ' The loop runs over a copy because columns are removed from Table.Columns inside it.
            ' The removal changes the shared table object, so later rows and GetSearchColumns no
            ' longer see those columns.
            For Each oCol As clsColumn_Prp In New ArrayList(Table.Columns.Values)
                If oReturned IsNot Nothing AndAlso Not oReturned.Contains(oCol.ColumnName) Then
                    Table.Columns.Remove(oCol.ColumnName)
                Else
                    ' Each value is wrapped with a copy of its column settings, under the same
                    ' upper-case name.
                    Values.Add(oCol.ColumnName, New clsColumnRow_Prp(oCol, rs.Fields(oCol.ColumnName).Value))
                End If
            Next
        End Sub

        Public Function GetColumn(ByVal ColumnName As String) As clsColumnRow_Prp
            ' The name is normalised like the keys. For a name not in Values, the non-generic
            ' SortedList returns Nothing.
            Return Values(ColumnName.Trim.ToUpper)
        End Function

        ''' <summary>
        ''' Writes this row to the branch: decoded ids are mapped to branch ids, the branch row is
        ''' found (by the mapped key, else by the search columns, else by every column) and then
        ''' inserted, updated in the changed columns, or left alone. The table's own key gets a
        ''' branch id from its sequence, or from the branch's insert (RETURNING), and the mapping
        ''' is stored. Any error is returned, not thrown.
        ''' </summary>
        Public Function Valid(ByVal Connection As IConnection, ByVal Propagazione As clsPropagazione, ByVal DecodeTables As clsDecodeFilialeAllTabs_Prt) As Exception
            Dim oRS As IRecordSet = Nothing
            Try
                Dim oKey As clsColumnRow_Prp = Nothing
                Dim nIdSource As Long = 0
                ' -1 means the branch id of this row's own key is not known yet.
                Dim nIdKey As Long = -1

                ' First pass: each decoded id becomes its branch id before the search, so the
                ' branch row is sought with branch values.
                For Each de As DictionaryEntry In GetDecodeFilialeValues()
                    Dim dc As clsColumnRow_Prp = de.Value
                    Dim a() As String = dc.UseDecodeFiliale.Split("."c)
                    ' Columns with no valid "TABLE.COLUMN" setting, or with a null value, keep
                    ' their head-office value.
                    If a.Length <> 2 OrElse dc.Value Is Nothing OrElse DBNull.Value.Equals(dc.Value) Then Continue For
                    Dim nId As Long = DecodeTables.GetIdFiliale(Connection, a(0), a(1), CLng(dc.Value))
                    ' The first own-decode column with a value becomes the row key, and nIdSource
                    ' keeps the head-office id for storing the mapping later. Example: IDARTICOLO
                    ' 15 mapped to 42 sets Value to 42, nIdSource to 15 and nIdKey to 42.
                    If Table.IsOwnDecode(dc) AndAlso oKey Is Nothing Then
                        oKey = dc
                        nIdSource = CLng(dc.Value)
                        nIdKey = nId
                        ' ChangeType keeps the .NET type read from the head office, so the value's
                        ' type does not change when it is mapped.
                        If nId >= 0 Then dc.Value = Convert.ChangeType(nId, dc.Value.GetType)
                    ElseIf nId >= 0 Then
                        dc.Value = Convert.ChangeType(nId, dc.Value.GetType)
                    Else
                        ' A foreign id with no mapping is written unchanged. The debug message is
                        ' not written to the log file.
                        Propagazione.Optimizer.SendOutput("Decodifica assente " & dc.UseDecodeFiliale & " " & dc.Value.ToString & ", valore copiato", Nothing, clsOptiomizer_Prp.DefLevelMessage.Debug, False)
                    End If
                Next

                Dim bByKey As Boolean = False
                ' The search by mapped key is possible only when the key already has a branch id.
                If oKey IsNot Nothing AndAlso nIdKey >= 0 Then
                    oRS = DecodeSearchRecordSetTarget(Connection)
                    bByKey = oRS IsNot Nothing AndAlso Not oRS.EOF
                End If
                If Not bByKey Then
                    ' The key search found nothing, so its recordset is closed before the fallback
                    ' search replaces it.
                    If oRS IsNot Nothing Then oRS.Close()
                    oRS = StandardSearchRecordSetTarget(Connection)
                    ' When the fallback search gives no recordset, the row ends with no error and
                    ' no write.
                    If oRS Is Nothing Then Return Nothing
                    ' A row found without the mapping is the branch row of this id.
                    If oKey IsNot Nothing AndAlso Not oRS.EOF AndAlso Not oRS.Fields(oKey.ColumnName).IsNull Then
                        oKey.Value = oRS.Fields(oKey.ColumnName).Value
                        ' nIdKey now holds the branch's own id, and it is stored as the mapping at
                        ' the end. Example: head-office id 15 is unmapped, the search finds a
                        ' branch row with key 77, so 15 -> 77 is saved.
                        nIdKey = CLng(oKey.Value)
                        bByKey = True
                    End If
                End If

                Dim nTipo As DefTipoOperazioneRiga_Prp
                Dim oUpdate As SortedList = Nothing
                ' nTipo and oUpdate are filled from the check against the found row. In the update
                ' case, oUpdate's keys name the columns to set.
                Dim oErr As Exception = StandardCheckOperation(oRS, nTipo, oUpdate)
                ' The recordset is closed and cleared before any write, so the catch block does
                ' not close it twice.
                oRS.Close()
                oRS = Nothing
                If oErr IsNot Nothing Then Return oErr

                Select Case nTipo
                    Case DefTipoOperazioneRiga_Prp.Insert
                        Dim bReturning As Boolean = False
                        ' A new own key needs a branch id: it comes from the sequence when one is
                        ' set, otherwise from the insert itself.
                        If oKey IsNot Nothing AndAlso nIdKey < 0 Then
                            If oKey.SequenceName.Trim <> "" Then
                                Dim rsSeq As IRecordSet = Connection.ExecuteQuery("select " & oKey.SequenceName & ".NEXTVAL as ID from DUAL")
                                nIdKey = CLng(rsSeq.Fields("id").Value)
                                rsSeq.Close()
                                ' Example: NEXTVAL 1001 gives nIdKey 1001, and the key column is
                                ' inserted as 1001.
                                oKey.Value = Convert.ChangeType(nIdKey, oKey.Value.GetType)
                            Else
                                bReturning = True
                            End If
                        End If
                        Dim cCols As New StringBuilder
                        Dim cPars As New StringBuilder
                        Dim oPar As New clsParameters
                        For Each de As DictionaryEntry In Values
                            Dim dc As clsColumnRow_Prp = de.Value
                            ' With RETURNING, the key column is left out of the insert and its
                            ' value comes back from the call.
                            If bReturning AndAlso dc Is oKey Then Continue For
                            cCols.Append(If(cCols.Length = 0, "", ", ") & dc.ColumnName)
                            ' Parameters are named :p plus the column name, for example :pCODICE.
                            cPars.Append(If(cPars.Length = 0, "", ", ") & ":p" & dc.ColumnName)
                            oPar.Add(":p" & dc.ColumnName, dc.Value)
                        Next
                        Dim cSQL As String = "insert into " & Table.TableName & " (" & cCols.ToString & ") values (" & cPars.ToString & ")"
                        ' Logged before executing, so a failing insert still leaves its SQL in the
                        ' log.
                        Propagazione.Optimizer.SendOutputWriteDatabaseTarget("Inserimento " & Table.TableName, cSQL, oPar, True)
                        If bReturning Then
                            ' This overload takes the key column name, and its return value is
                            ' taken as the new branch id.
                            nIdKey = CLng(Connection.ExecuteNonQuery(cSQL, oKey.ColumnName, oPar, True))
                        Else
                            Connection.ExecuteNonQuery(cSQL, oPar, True)
                        End If
                        ' Images are shown only after the insert has succeeded.
                        SendImages(Values, Propagazione)

                    Case DefTipoOperazioneRiga_Prp.Update
                        Dim cSet As New StringBuilder
                        Dim oPar As New clsParameters
                        Dim oChanged As New SortedList
                        ' Only the columns listed in oUpdate go into the SET clause.
                        For Each de As DictionaryEntry In oUpdate
                            Dim dc As clsColumnRow_Prp = GetColumn(de.Key)
                            cSet.Append(If(cSet.Length = 0, "", ", ") & dc.ColumnName & " = :p" & dc.ColumnName)
                            oPar.Add(":p" & dc.ColumnName, dc.Value)
                            oChanged.Add(dc.ColumnName, dc)
                        Next
                        Dim cWhere As New StringBuilder
                        Dim oSearch As SortedList = Table.GetSearchColumns()
                        ' WHERE uses the key alone when the row was found by key; otherwise the
                        ' search columns; or every column when none has Search. Example: found by
                        ' key 42 gives "where IDARTICOLO = :wIDARTICOLO".
                        For Each de As DictionaryEntry In Values
                            Dim dc As clsColumnRow_Prp = de.Value
                            If bByKey Then
                                If dc IsNot oKey Then Continue For
                            ElseIf oSearch.Count > 0 AndAlso Not oSearch.ContainsKey(dc.ColumnName) Then
                                Continue For
                            End If
                            cWhere.Append(If(cWhere.Length = 0, "", " and "))
                            ' Null values are compared with IS NULL, because "= NULL" never
                            ' matches in SQL.
                            If DBNull.Value.Equals(dc.Value) Then
                                cWhere.Append(dc.ColumnName & " IS NULL")
                            Else
                                cWhere.Append(dc.ColumnName & " = :w" & dc.ColumnName)
                                ' The :w prefix keeps WHERE parameter names apart from the :p
                                ' names used in SET.
                                oPar.Add(":w" & dc.ColumnName, dc.Value)
                            End If
                        Next
                        Dim cSQL As String = "update " & Table.TableName & " set " & cSet.ToString & " where " & cWhere.ToString
                        Propagazione.Optimizer.SendOutputWriteDatabaseTarget("Aggiornamento " & Table.TableName, cSQL, oPar, True)
                        Connection.ExecuteNonQuery(cSQL, oPar, True)
                        ' Only images in changed columns are shown.
                        SendImages(oChanged, Propagazione)

                    Case Else
                        ' An unchanged row is reported only at Debug level and is not written to
                        ' the log file.
                        Propagazione.Optimizer.SendOutput(Table.TableName & " invariato: " & ToString(), Nothing, clsOptiomizer_Prp.DefLevelMessage.Debug, False)
                End Select

                ' This runs after an insert, an update, or no change at all, so a key found by
                ' search still gets its mapping stored.
                If oKey IsNot Nothing AndAlso nIdKey >= 0 Then
                    ' Writes only when the stored mapping differs, which avoids a DECODE_FILIALE
                    ' write for every row.
                    If DecodeTables.GetIdFiliale(Connection, Table.TableName, oKey.ColumnName, nIdSource) <> nIdKey Then
                        DecodeTables.SetIdFiliale(Connection, Table.TableName, oKey.ColumnName, nIdSource, nIdKey)
                    End If
                End If
                Return Nothing

            Catch ex As Exception
                ' The search recordset may still be open when the error happened before the check.
                If oRS IsNot Nothing Then
                    Try
                        oRS.Close()
                    Catch
                    End Try
                End If
                ' The error is written to the log file (WriteLog True) and returned to the caller
                ' instead of thrown.
                Propagazione.Optimizer.SendOutput("Errore propagazione " & Table.TableName & ": " & ToString(), ex, clsOptiomizer_Prp.DefLevelMessage.Info, True)
                Return ex
            End Try
        End Function

        Private Sub SendImages(ByVal oColumns As SortedList, ByVal Propagazione As clsPropagazione)
            For Each de As DictionaryEntry In oColumns
                Dim dc As clsColumnRow_Prp = de.Value
                ' Only byte-array values can be shown. A blob that is not a readable image is
                ' skipped silently.
                If dc.IsBlobImage AndAlso TypeOf dc.Value Is Byte() Then
                    Try
                        Propagazione.Optimizer.SendOutputImage("Immagine " & Table.TableName, Nothing, clsOptiomizer_Prp.DefLevelMessage.Write, Image.FromStream(New MemoryStream(DirectCast(dc.Value, Byte()))), False)
                    Catch ex As Exception
                    End Try
                End If
            Next
        End Sub

    End Class

End Module
