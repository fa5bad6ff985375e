' Propagates rows from a source database to a branch database, keeping a per-branch record of each
' run. clsRow_Prp holds one row's column values against its clsTable_Prp definition. It renders
' them as aligned text, builds parameterised lookup queries on the target connection, and compares
' the row with the fetched record to decide between insert and update. clsPropagazione drives a
' whole run: Propaga opens a run record, loads the branch connection and table list, executes the
' propagation, closes the target connection and stamps the run's end. IdPropagazione is shared by
' the opening and closing steps, so they must run in that order.
Imports System.Text

Imports System.Security.Cryptography
Imports Priradex.Data
Imports Priradex.Data.sqlClient
Imports System.Data.OleDb
Imports ClassiArticolo.basUtility

Partial Public Module mdlPropagazione

    Partial Public Class clsRow_Prp

        ''' <summary>
        ''' Table definition that drives column order and search columns; every method iterating
        ''' Table.Columns assumes it is set.
        ''' </summary>
        Public Table As clsTable_Prp
        Public Values As SortedList 'Elenco delle colonne presenti nella query

        ''' <summary>
        ''' Builds both strings through ToStringTitlesAndValues and keeps only the header part, so
        ''' the header widths always match ToStringColumnValues for the same row.
        ''' </summary>
        Public Function ToStringColumnNames() As String
            Dim cTitle As String = ""
            Dim cValues As String = ""

            ToStringTitlesAndValues(cTitle, cValues)

            Return cTitle

        End Function

        ''' <summary>
        ''' Keeps only the values part of ToStringTitlesAndValues, column-aligned with
        ''' ToStringColumnNames.
        ''' </summary>
        Public Function ToStringColumnValues() As String
            Dim cTitle As String = ""
            Dim cValues As String = ""

            ToStringTitlesAndValues(cTitle, cValues)

            Return cValues

        End Function

        ''' <summary>
        ''' Produces a header line and a values line whose fields have equal widths, one field per
        ''' column in Table.Columns order, each field taken from the row's entry that GetColumn
        ''' returns for that name.
        ''' </summary>
        Public Sub ToStringTitlesAndValues(ByRef cTitle As String, ByRef cValues As String)
            Dim de As DictionaryEntry
            Dim dc As clsColumn_Prp
            Dim dcr As clsColumnRow_Prp
            Dim cColumnToPrint As String
            Dim cValue As String

            cTitle = ""
            cValues = ""

            For Each de In Table.Columns
                dc = de.Value
                dcr = GetColumn(dc.ColumnName)
                cColumnToPrint = dc.ColumnName
                cValue = ""

                ' A missing value, or one whose ToString throws, prints as an empty field instead
                ' of failing the whole line.
                If (dcr.Value Is Nothing) Then
                    cValue = ""

                Else
                    Try

                        cValue = dcr.Value.ToString()

                    Catch ex As Exception
                        cValue = ""

                    End Try
                End If

                ' Pads the shorter of name and value to the longer one's width. For example,
                ' column CODICE (6 chars) with value "12" gives "12    ", while a value of 10
                ' chars pads the name to 10 instead.
                If ((cValue.Length < cColumnToPrint.Length)) Then
                    cValue = cValue.PadRight(cColumnToPrint.Length)

                ElseIf ((cValue.Length > cColumnToPrint.Length)) Then
                    cColumnToPrint = cColumnToPrint.PadRight(cValue.Length)

                End If

                ' The "|" separator is added only once the text so far is not empty.
                cTitle = cTitle & IIf(cTitle = "", "", "|") & cColumnToPrint
                cValues = cValues & IIf(cValues = "", "", "|") & cValue

            Next

        End Sub

        ''' <summary>
        ''' Looks up the target record matching this row. Only columns returned by
        ''' Table.GetSearchColumns are used, or every column when that list is empty. Returns
        ''' Nothing when no condition was built.
        ''' </summary>
        Private Function StandardSearchRecordSetTarget(Connection As IConnection) As IRecordSet
            Dim sBuff As New StringBuilder
            Dim cmd As clsParameters = New clsParameters()
            Dim sLista As SortedList
            Dim ds As IRecordSet = Nothing
            Dim de As DictionaryEntry
            Dim dc As clsColumn_Prp
            Dim dcr As clsColumnRow_Prp

            ' The search list is compared by column object (ContainsValue), not by name, so it
            ' must hold the same clsColumn_Prp instances as Table.Columns.
            sLista = Table.GetSearchColumns()


            For Each de In Table.Columns
                dc = de.Value
                dcr = GetColumn(dc.ColumnName)

                ' With search columns, e.g. A only among A and B, the text becomes "select * from
                ' T where  A = :pA". DBNull turns into "A IS NULL", because an equality test never
                ' matches NULL in SQL.
                If sLista.Count > 0 Then

                    If sLista.ContainsValue(dc) Then
                        If sBuff.ToString.Trim = "" Then
                            sBuff.Append("select * from " & Table.TableName & " where ")
                        Else
                            sBuff.Append(" and ")
                        End If
                        dcr = GetColumn(dc.ColumnName)
                        If DBNull.Value.Equals(dcr.Value) Then
                            sBuff.Append(" " & dc.ColumnName & " IS NULL")
                        Else
                            sBuff.Append(" " & dc.ColumnName & " = :p" & dc.ColumnName)
                            cmd.Add(":p" & dc.ColumnName, dcr.Value)
                        End If
                    End If
                Else

                    ' No search columns defined: every column of the table becomes a condition,
                    ' joined with " and ".
                    If sBuff.ToString.Trim = "" Then
                        sBuff.Append("select * from " & Table.TableName & " where ")

                    Else
                        sBuff.Append(" and ")
                    End If
                    If DBNull.Value.Equals(dcr.Value) Then
                        sBuff.Append(" " & dc.ColumnName & " IS NULL")
                    Else
                        sBuff.Append(" " & dc.ColumnName & " = :p" & dc.ColumnName)
                        cmd.Add(":p" & dc.ColumnName, dcr.Value)
                    End If

                End If

            Next

            ' An empty buffer means no column qualified, so no query runs and the caller receives
            ' Nothing.
            If sBuff.ToString().Trim = "" Then

            Else
                ' Each parameter is named ":p" plus the column name, matching the placeholder
                ' appended for that column.
                ds = Connection.ExecuteQuery(sBuff.ToString(), cmd)

            End If

            Return ds

        End Function

        ''' <summary>
        ''' Builds the lookup from branch-decoding columns only. It uses a column only when its
        ''' UseDecodeFiliale reads "TABLE.COLUMN" with TABLE equal to this table's name and COLUMN
        ''' equal to the column's own name. Returns Nothing when none qualifies.
        ''' </summary>
        Private Function DecodeSearchRecordSetTarget(Connection As IConnection) As IRecordSet
            Dim sBuff As New StringBuilder
            Dim cmd As clsParameters = New clsParameters()
            Dim sLista As SortedList
            Dim ds As IRecordSet = Nothing
            Dim de As DictionaryEntry
            Dim dc As clsColumn_Prp
            Dim dcr As clsColumnRow_Prp

            sLista = Table.GetSearchColumns()


            For Each de In Table.Columns
                dc = de.Value
                dcr = Nothing

                ' The table part is compared case-insensitively. The column part is upper-cased
                ' and compared with ColumnName as stored, so it matches only when ColumnName is
                ' already upper case.
                If (dc.UseDecodeFiliale.Trim <> "") _
                    AndAlso (dc.UseDecodeFiliale.Contains(".")) _
                    AndAlso (dc.UseDecodeFiliale.Split(".")(0).Trim.ToUpper = Table.TableName.Trim.ToUpper) _
                    AndAlso (dc.UseDecodeFiliale.Split(".")(1).Trim.ToUpper = dc.ColumnName) _
                     Then


                    If sBuff.ToString.Trim = "" Then
                        sBuff.Append("select * from " & Table.TableName & " where ")

                    Else
                        sBuff.Append(" and ")
                    End If

                    dcr = GetColumn(dc.ColumnName)
                    ' Same rule as the standard search: DBNull becomes IS NULL and any other value
                    ' becomes a bound ":p" parameter.
                    If DBNull.Value.Equals(dcr.Value) Then
                        sBuff.Append(" " & dc.ColumnName & " IS NULL ")
                    Else
                        sBuff.Append(" " & dc.ColumnName & " = :p" & dc.ColumnName)
                        cmd.Add(":p" & dc.ColumnName, dcr.Value)
                    End If

                End If

            Next

            If sBuff.ToString().Trim = "" Then

            Else

                ds = Connection.ExecuteQuery(sBuff.ToString(), cmd)


            End If

            Return ds

        End Function

        ''' <summary>
        ''' Compares this row with the record fetched from the target and reports Insert (no
        ''' record), Update (some compared column differs) or None. UpdateColumns receives each
        ''' changed column's name with the record's current value, not the row's new value.
        ''' </summary>
        Private Function StandardCheckOperation(ByVal oRS As IRecordSet, ByRef nTipoOperazione As DefTipoOperazioneRiga_Prp, ByRef UpdateColumns As SortedList) As Exception
            Dim oExit As Exception = Nothing
            Dim iDict As System.Collections.IDictionaryEnumerator
            Dim d1 As System.Collections.DictionaryEntry
            Dim d As System.Collections.DictionaryEntry
            Dim dc As clsColumnRow_Prp
            Dim dcr As clsColumnRow_Prp
            Dim xb As Long
            Dim l2 As SortedList = New SortedList()

            ' Outputs are reset first, so a caller that gets an exception back still sees the
            ' state reached before the failure.
            nTipoOperazione = DefTipoOperazioneRiga_Prp.None
            UpdateColumns = New SortedList

            Try

                If (oRS.EOF) Then
                    nTipoOperazione = DefTipoOperazioneRiga_Prp.Insert

                Else
                    ' First pass over Values. Columns flagged NoCompareForUpdate are skipped.
                    ' Columns with a UseThisForUpdate name are deferred to the second pass through
                    ' l2. Every other column is compared directly.
                    iDict = Values.GetEnumerator()
                    While iDict.MoveNext()
                        d = iDict.Current
                        dc = d.Value
                        If dc.NoCompareForUpdate = False Then
                            ' A DBNull row value against a non-null field, or the reverse, counts
                            ' as a change whatever the column type.
                            If DBNull.Value.Equals(dc.Value) Then
                                If oRS.Fields(dc.ColumnName).IsNull = False Then
                                    nTipoOperazione = DefTipoOperazioneRiga_Prp.Update
                                    If UpdateColumns.ContainsKey(dc.ColumnName) = False Then
                                        UpdateColumns.Add(dc.ColumnName, oRS.Fields(dc.ColumnName).Value)
                                    End If
                                End If
                            Else

                                If oRS.Fields(dc.ColumnName).IsNull Then
                                    'Se non è null allora lo modifico
                                    nTipoOperazione = DefTipoOperazioneRiga_Prp.Update
                                    If UpdateColumns.ContainsKey(dc.ColumnName) = False Then
                                        UpdateColumns.Add(dc.ColumnName, oRS.Fields(dc.ColumnName).Value)
                                    End If

                                Else
                                    ' An empty UseThisForUpdate means the column decides for
                                    ' itself. Otherwise the named column decides whether this one
                                    ' is written, and the decision is made in the second pass.
                                    If dc.UseThisForUpdate.Trim = "" Then


                                        If dc.Type = DefTipoDato_Prp.Blob Then
                                            'Comparazione dei dati binari byte per byte
                                            xb = 0
                                            ' Blobs of different lengths differ without a byte compare.
                                            Dim lBlobDiverso As Boolean = dc.Value.Length <> oRS.Fields(dc.ColumnName).Value.Length
                                            If Not lBlobDiverso Then
                                                For Each b1 As Byte In dc.Value
                                                    If b1 <> oRS.Fields(dc.ColumnName).Value(xb) Then
                                                        lBlobDiverso = True
                                                        Exit For
                                                    End If
                                                    xb = xb + 1

                                                Next
                                            End If
                                            If lBlobDiverso Then
                                                nTipoOperazione = DefTipoOperazioneRiga_Prp.Update
                                                If UpdateColumns.ContainsKey(dc.ColumnName) = False Then
                                                    UpdateColumns.Add(dc.ColumnName, oRS.Fields(dc.ColumnName).Value)
                                                End If
                                            End If
                                        Else

                                            ' Non-blob values use Equals, so a difference in
                                            ' stored type (for instance an integer against a
                                            ' decimal) also counts as a change.
                                            If dc.Value.Equals(oRS.Fields(dc.ColumnName).Value) = False Then
                                                'Se il valore è diverso allora modifico il record
                                                nTipoOperazione = DefTipoOperazioneRiga_Prp.Update
                                                If UpdateColumns.ContainsKey(dc.ColumnName) = False Then
                                                    UpdateColumns.Add(dc.ColumnName, oRS.Fields(dc.ColumnName).Value)
                                                End If


                                            End If
                                        End If
                                    Else

                                        ' l2 is keyed by the controlling column's name. Only the
                                        ' first dependent is stored, which is enough because the
                                        ' second pass finds dependents by scanning Values again.
                                        If l2.ContainsKey(dc.UseThisForUpdate) = False Then
                                            l2.Add(dc.UseThisForUpdate, dc)
                                        End If


                                    End If

                                End If

                            End If
                        End If

                    End While

                    ' Second pass: each column named as a controller is compared. When it differs,
                    ' every column whose UseThisForUpdate names it is added to UpdateColumns; the
                    ' controller itself is added only if it names itself.
                    If l2.Count > 0 Then
                        iDict = Values.GetEnumerator()
                        While iDict.MoveNext()
                            d = iDict.Current
                            dc = d.Value

                            If l2.ContainsKey(dc.ColumnName) = True Then
                                If DBNull.Value.Equals(dc.Value) Then
                                    If oRS.Fields(dc.ColumnName).IsNull = False Then
                                        nTipoOperazione = DefTipoOperazioneRiga_Prp.Update
                                        For Each d1 In Values
                                            dcr = d1.Value
                                            If dcr.UseThisForUpdate = dc.ColumnName Then
                                                If UpdateColumns.ContainsKey(dcr.ColumnName) = False Then
                                                    UpdateColumns.Add(dcr.ColumnName, oRS.Fields(dcr.ColumnName).Value)

                                                End If

                                            End If

                                        Next
                                    End If
                                Else

                                    If oRS.Fields(dc.ColumnName).IsNull Then
                                        'Se non è null allora lo modifico
                                        nTipoOperazione = DefTipoOperazioneRiga_Prp.Update
                                        For Each d1 In Values
                                            dcr = d1.Value
                                            If dcr.UseThisForUpdate = dc.ColumnName Then
                                                If UpdateColumns.ContainsKey(dcr.ColumnName) = False Then
                                                    UpdateColumns.Add(dcr.ColumnName, oRS.Fields(dcr.ColumnName).Value)

                                                End If

                                            End If

                                        Next

                                    Else
                                        If dc.UseThisForUpdate.Trim = "" Then


                                            ' In this pass a blob controller is compared byte by
                                            ' byte with no length check. A date controller counts
                                            ' as changed only when the row's date is later than
                                            ' the stored one, so an older row never overwrites a
                                            ' newer record.
                                            If dc.Type = DefTipoDato_Prp.Blob Then
                                                'Comparazione dei dati binari byte per byte
                                                xb = 0
                                                For Each b1 As Byte In dc.Value
                                                    If b1 <> oRS.Fields(dc.ColumnName).Value(xb) Then
                                                        nTipoOperazione = DefTipoOperazioneRiga_Prp.Update
                                                        For Each db1 As DictionaryEntry In Values
                                                            dcr = db1.Value
                                                            If dcr.UseThisForUpdate = dc.ColumnName Then
                                                                If UpdateColumns.ContainsKey(dcr.ColumnName) = False Then
                                                                    UpdateColumns.Add(dcr.ColumnName, oRS.Fields(dcr.ColumnName).Value)

                                                                End If

                                                            End If

                                                        Next

                                                        Exit For
                                                    End If
                                                    xb = xb + 1

                                                Next
                                            ElseIf dc.Type = DefTipoDato_Prp.DateAndTime Then
                                                'Se la data da modificare è maggiore della modificare allora la modifico
                                                If dc.Value > oRS.Fields(dc.ColumnName).Value Then
                                                    'Se il valore è diverso allora modifico il record
                                                    nTipoOperazione = DefTipoOperazioneRiga_Prp.Update
                                                    For Each d1 In Values
                                                        dcr = d1.Value
                                                        If dcr.UseThisForUpdate = dc.ColumnName Then
                                                            If UpdateColumns.ContainsKey(dcr.ColumnName) = False Then
                                                                UpdateColumns.Add(dcr.ColumnName, oRS.Fields(dcr.ColumnName).Value)

                                                            End If

                                                        End If

                                                    Next

                                                End If
                                            Else

                                                If dc.Value.Equals(oRS.Fields(dc.ColumnName).Value) = False Then
                                                    'Se il valore è diverso allora modifico il record
                                                    nTipoOperazione = DefTipoOperazioneRiga_Prp.Update
                                                    For Each d1 In Values
                                                        dcr = d1.Value
                                                        If dcr.UseThisForUpdate = dc.ColumnName Then
                                                            If UpdateColumns.ContainsKey(dcr.ColumnName) = False Then
                                                                UpdateColumns.Add(dcr.ColumnName, oRS.Fields(dcr.ColumnName).Value)

                                                            End If

                                                        End If

                                                    Next


                                                End If
                                            End If
                                        Else

                                        End If

                                    End If

                                End If

                            End If

                        End While

                    End If

                End If


            Catch ex As Exception
                ' Failures are returned rather than raised, leaving the caller to decide whether
                ' the row's outcome is usable.
                oExit = ex
            End Try

            Return oExit
        End Function

        ''' <summary>
        ''' Returns the subset of Values whose UseDecodeFiliale is not blank, under the same keys.
        ''' </summary>
        Public Function GetDecodeFilialeValues() As SortedList
            Dim d1 As DictionaryEntry
            Dim oRet As SortedList = New SortedList()

            For Each d1 In Values
                If DirectCast(d1.Value, clsColumnRow_Prp).UseDecodeFiliale.Trim <> "" Then
                    oRet.Add(d1.Key, d1.Value)
                End If
            Next

            Return oRet
        End Function

        ''' <summary>
        ''' Renders "COL = value" pairs joined by ", ". Nothing prints as NULL, while DBNull prints
        ''' as an empty value because DBNull.ToString returns an empty string.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim cExit As String = ""
            Dim dc As clsColumnRow_Prp
            Dim d As DictionaryEntry

            For Each d In Values
                dc = d.Value
                cExit = cExit & IIf(cExit.Trim = "", "", ", ") & dc.ColumnName & " = " & If(dc.Value Is Nothing, "NULL", dc.Value.ToString())
            Next

            Return cExit
        End Function

    End Class

    Partial Public Class clsPropagazione

        ''' <summary>
        ''' Table list kept for the run.
        ''' </summary>
        Public Tables As SortedList = New SortedList

        ''' <summary>
        ''' Branch identifier. It is bound as :pIDANAGRAFICA both in the run list and in the cleanup
        ''' query.
        ''' </summary>
        Public IdFiliale As Long = 0

        ''' <summary>
        ''' Name used as the prefix of the run's log file.
        ''' </summary>
        Public TnsNameTargetConnection As String = ""
        ''' <summary>
        ''' Current run id. 0 means no run is open, and FineIdPropagazione then skips its update.
        ''' </summary>
        Public IdPropagazione As Long = 0
        ''' <summary>
        ''' Set by Propaga when a run starts.
        ''' </summary>
        Public StartTime As DateTime = Nothing

        ''' <summary>
        ''' Binds the source connection and branch, and resets the optimizer's progress counters
        ''' before any run.
        ''' </summary>
        Public Sub New(SourceConnection As IConnection, nIdFiliale As Long)

            Me.SourceConnection = SourceConnection
            Optimizer = New clsOptiomizer_Prp(Me)
            IdFiliale = nIdFiliale
            ' Counter length and starting values used by the optimizer's progress output.
            Optimizer.MacroContatoreLen = 7
            Optimizer.MacroContatore = 0
            Optimizer.MacroOperazione = ""

        End Sub

        ''' <summary>
        ''' Opens a run on the source connection. It first purges earlier error-free details for
        ''' this branch, then draws a new id from seq_idpropagazione and inserts the run row. Errors
        ''' in either block are swallowed, so a failed id fetch leaves IdPropagazione at 0.
        ''' </summary>
        Private Sub CreateIdPropagazione()
            Dim line As String = ""
            Dim rs As IRecordSet = Nothing
            Dim val As clsParameters

            IdPropagazione = 0

            ' The cleanup query (Oracle MINUS) keeps only the branch's runs whose details have no
            ' error at all. Runs with any errored detail are left intact.
            Optimizer.SendOutput("Eliminazione dettagli propagazioni precedenti...", Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, True)

            Try
                'Prima rimuovo eventuali dettagli propagazione per 
                'questo filiale che non rientrano nella prossima 
                'propagazione
                line = "SELECT DISTINCT DETTAGLIO_PROPAGAZIONI.IDPROPAGAZIONE FROM LISTA_PROPAGAZIONI, DETTAGLIO_PROPAGAZIONI WHERE LISTA_PROPAGAZIONI.IDANAGRAFICA = :pIDANAGRAFICA AND LISTA_PROPAGAZIONI.IDPROPAGAZIONE = DETTAGLIO_PROPAGAZIONI.IDPROPAGAZIONE AND DETTAGLIO_PROPAGAZIONI.ERRORE IS NULL MINUS SELECT DISTINCT DETTAGLIO_PROPAGAZIONI.IDPROPAGAZIONE FROM LISTA_PROPAGAZIONI, DETTAGLIO_PROPAGAZIONI WHERE LISTA_PROPAGAZIONI.IDANAGRAFICA = :pIDANAGRAFICA AND LISTA_PROPAGAZIONI.IDPROPAGAZIONE = DETTAGLIO_PROPAGAZIONI.IDPROPAGAZIONE AND DETTAGLIO_PROPAGAZIONI.ERRORE IS NOT NULL order by IDPROPAGAZIONE"

                ' The same parameter serves both occurrences of :pIDANAGRAFICA in the query.
                val = New clsParameters(":pIDANAGRAFICA", IdFiliale)

                rs = SourceConnection.ExecuteQuery(line, val)

                ' Progress is reported as the current record pointer against the total record
                ' count.
                While rs.EOF = False

                    Optimizer.SendOutput("Eliminazione dettagli propagazioni precedenti " & rs.RecordPointer.ToString & " di " & rs.RecordCount.ToString, Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, True)

                    ' Only detail rows without an error are deleted.
                    line = "delete from dettaglio_propagazioni where idpropagazione = :pIDPROPAGAZIONE and ERRORE is null"

                    SourceConnection.ExecuteNonQuery(line, New clsParameters(":pIDPROPAGAZIONE", rs.Fields("idpropagazione").Value), True)

                    rs.MoveNext()
                End While

                rs.Close()

            Catch ex As Exception

            End Try

            ' Id creation runs even when the cleanup failed, since it sits in its own Try block.
            Try

                ' Oracle sequence read through dual, giving one row with the next value.
                line = "select seq_idpropagazione.nextval as idpropagazione from dual"
                rs = SourceConnection.ExecuteQuery(line)
                IdPropagazione = rs.Fields("idpropagazione").Value
                rs.Close()


                ' The run row starts with stato 0, inizio at the database's sysdate and fine null
                ' until FineIdPropagazione fills it.
                If IdPropagazione > 0 Then
                    line = "insert into lista_propagazioni (idpropagazione, idanagrafica, stato, inizio, fine) values (:pIDPROPAGAZIONE, :pIDANAGRAFICA, 0, sysdate, null)"
                    Dim val1 As clsParameters = New clsParameters()

                    val1.Add(":pIDPROPAGAZIONE", IdPropagazione)
                    val1.Add(":pIDANAGRAFICA", IdFiliale)

                    SourceConnection.ExecuteNonQuery(line, val1, True)

                End If

            Catch ex As Exception

            End Try

        End Sub

        ''' <summary>
        ''' Closes the run by setting fine to the database time, then clears IdPropagazione even
        ''' when the update failed, so a later call cannot stamp the same run twice.
        ''' </summary>
        Private Sub FineIdPropagazione()
            Dim line As String = ""

            Try


                line = ""
                If IdPropagazione > 0 Then
                    line = "update lista_propagazioni set fine = sysdate where idpropagazione = :pIDPROPAGAZIONE"
                    Dim val1 As clsParameters = New clsParameters()

                    val1.Add(":pIDPROPAGAZIONE", IdPropagazione)

                    SourceConnection.ExecuteNonQuery(line, val1, True)

                End If

            Catch ex As Exception

            End Try

            IdPropagazione = 0

        End Sub

        ''' <summary>
        ''' Runs one propagation: open run record, branch connection, table list, propagation, end
        ''' stamp. Returns False when any stage reports failure. FineIdPropagazione runs on every
        ''' path, including a failed connection init.
        ''' </summary>
        Public Function Propaga() As Boolean
            Dim bOk As Boolean

            ' StartTime is taken before the run record exists, so it precedes the database's
            ' inizio stamp.
            StartTime = Date.Now

            CreateIdPropagazione()

            'Carica le condizioni di filiale per la propagazione corrente
            bOk = InitConnectionFiliale()

            'Se inizializza bene la connessione verso la filiale
            If bOk = True Then

                Try

                    ' Log file sits in the application directory and is named from
                    ' TnsNameTargetConnection plus year_month_day_hour_minute_second. A failure
                    ' here is ignored and leaves cFileLog unchanged.
                    Optimizer.cFileLog = My.Application.Info.DirectoryPath & "\" & TnsNameTargetConnection & "_" & Date.Now.Year.ToString("0000") & "_" & Date.Now.Month.ToString("00") & "_" & Date.Now.Day.ToString("00") & "_" & Date.Now.Hour.ToString("00") & "_" & Date.Now.Minute.ToString("00") & "_" & Date.Now.Second.ToString("00") & ".log"

                Catch ex As Exception

                End Try

                Try

                    'Carica la lista delle tabelle da verificare
                    bOk = InitListTables()

                    '----------------------------------------------------------
                    'ECCO IL PUNTO DOVE ESEGUE LA PROPAGAZIONE
                    '----------------------------------------------------------
                    'Dopo aver caricato tutto ciò che ho bisogno propago verso
                    'il database della filiale
                    If bOk = True Then
                        ' Propagation runs only when the table list loaded. The target connection
                        ' is closed either way.
                        bOk = EseguiPropagazione()
                    End If
                    '----------------------------------------------------------

                Catch ex As Exception
                    Optimizer.SendOutput("Errore generico di propagazione.", ex, clsOptiomizer_Prp.DefLevelMessage.Info, True)

                Finally
                    Try
                        ' Reached only after InitConnectionFiliale succeeded, so the target
                        ' connection is closed and disposed whether or not the propagation itself
                        ' succeeded.
                        TargetConnection.Close()
                        TargetConnection.Dispose()
                    Catch ex As Exception
                        Optimizer.SendOutput("Errore generico di propagazione.", ex, clsOptiomizer_Prp.DefLevelMessage.Info, True)
                    End Try
                End Try

            End If

            ' On failure the optimizer's Working flag is cleared here; on success it is left as
            ' EseguiPropagazione set it.
            If bOk = False Then
                Optimizer.Working = False
            End If

            ' Always called last, so the run row gets its end time even when the propagation
            ' failed.
            FineIdPropagazione()

            Return bOk
        End Function

    End Class

End Module
