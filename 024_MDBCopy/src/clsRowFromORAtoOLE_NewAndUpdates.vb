' Copies one DataRow into a table of an OLE DB database. When no target row matches the configured
' key fields, the row is inserted; otherwise only the columns whose values differ are updated. The
' caller first registers key fields, optional fields to compare, and per-field substitute values
' for insert or update through the Add methods, then calls Copy once per row. Value formatting,
' comparison and assignment are left to clsORAtoMDBcasting. Inserts and updates each run in their
' own transaction on the OLE DB connection, and errors are rethrown to the caller.
Imports System.Data.OleDb

Public Class clsRowFromORAtoOLE_NewAndUpdates
    Implements IRowFromOLE_ORA

    ''' <summary>
    ''' Each collection is keyed by field name, so registering the same field twice throws from
    ''' Collection.Add.
    ''' </summary>
    Private FieldsKey As New Collection
    Private FieldsUpd As New Collection
    ''' <summary>
    ''' These hold OneEmptyField entries whose value is passed to clsORAtoMDBcasting for that field,
    ''' on insert or on update respectively.
    ''' </summary>
    Private FieldsInsertEmpty As New Collection
    Private FieldsUpdateEmpty As New Collection

    Public Sub New()
    End Sub

    Public Sub AddFieldKey(ByVal cField As String)
        FieldsKey.Add(cField, cField)
    End Sub

    Public Sub AddFieldUpd(ByVal cField As String)
        FieldsUpd.Add(cField, cField)
    End Sub

    Public Sub AddFieldInsertEmpty(ByVal cField As String, ByVal cValue As String)
        FieldsInsertEmpty.Add(New OneEmptyField(cField, cValue), cField)
    End Sub

    Public Sub AddFieldUpdateEmpty(ByVal cField As String, ByVal cValue As String)
        FieldsUpdateEmpty.Add(New OneEmptyField(cField, cValue), cField)
    End Sub

    ''' <summary>
    ''' Returns True when an insert or an update was done and False when the existing row already
    ''' matches; oConORA, RecordNumber and RecordCount are not read here.
    ''' </summary>
    Public Function Copy(ByVal oRow As System.Data.DataRow, ByVal cTab As String, ByVal oConOLE As System.Data.OleDb.OleDbConnection, ByVal oConORA As Priradex.Data.IConnection, RecordNumber As Long, RecordCount As Long) As Boolean Implements IRowFromOLE_ORA.Copy
        Dim bRis As Boolean = False
        Dim cField As String
        Dim oField As DataColumn
        Dim oTranCLOUD As OleDbTransaction
        Dim cQuery As String
        Dim oClscastings As New clsORAtoMDBcasting
        Dim oDa As OleDbDataAdapter
        Dim cWhereKey As String = ""
        Dim cSQLInsert As String = ""
        Dim cSQLInsertFields As String = ""
        Dim cSQLInsertValues As String = ""
        Dim lDoInsert As Boolean = False
        Dim lDoUpdate As Boolean = False
        Dim oColFieldsUpd As New Collection

        Dim oSchema As New DataTable(cTab)
        Try

            ' Without key fields there is no way to find an existing row, so the Else branch
            ' always inserts.
            If FieldsKey.Count > 0 Then
                If oConOLE.State <> ConnectionState.Open Then
                    oConOLE.Open()
                End If
                ' Loads the whole target table into oSchema, which is then handed to the casting
                ' helper when the key values are formatted.
                cQuery = "SELECT " & cTab.Trim.ToUpper & ".* FROM " & cTab.Trim.ToUpper
                oDa = New OleDbDataAdapter(New OleDbCommand(cQuery, oConOLE))
                oDa.Fill(oSchema)
                ' If the target table is empty, the key filter is never built and the row goes to
                ' the insert path with cWhereKey left empty.
                If oSchema.Rows.Count > 0 Then
                    For Each cField In FieldsKey
                        If cWhereKey.Trim = "" Then
                            cWhereKey = " where "
                        Else
                            cWhereKey = cWhereKey & " and "
                        End If
                        ' Example: keys ID and CODE give " where  ID = v1 and  CODE = v2", with
                        ' each value formatted by GetStringToInsert.
                        cWhereKey = cWhereKey & " " & cField & " = " & oClscastings.GetStringToInsert(oRow, oSchema, cField)
                    Next cField
                    ' Clearing only the rows keeps oSchema's columns, so it can be refilled with
                    ' just the rows matching the key.
                    oSchema.Rows.Clear()
                    oDa = New OleDbDataAdapter(New OleDbCommand("select * from " & cTab & " " & cWhereKey, oConOLE))
                    oDa.Fill(oSchema)
                End If
                If oSchema.Rows.Count = 0 Then
                    lDoInsert = True
                    lDoUpdate = False
                Else
                    lDoInsert = False
                    ' With no registered update fields, every column of the source row is
                    ' compared; otherwise only the registered ones are. Only the differing fields
                    ' are collected in oColFieldsUpd.
                    If FieldsUpd.Count = 0 Then
                        For Each oField In oRow.Table.Columns
                            cField = oField.ColumnName
                            ' Only the first matching row is compared, even when the key matches
                            ' several.
                            If oClscastings.CompareField(oRow, oSchema, oSchema.Rows(0), cField) = False Then
                                lDoUpdate = True
                                oColFieldsUpd.Add(cField, cField)
                            End If
                        Next
                    Else
                        For Each cField In FieldsUpd
                            If oClscastings.CompareField(oRow, oSchema, oSchema.Rows(0), cField) = False Then
                                lDoUpdate = True
                                oColFieldsUpd.Add(cField, cField)
                            End If
                        Next
                    End If
                End If
            Else
                ' This fill also gives oSchema the target columns that the insert below uses to
                ' build its new row.
                oDa = New OleDbDataAdapter(New OleDbCommand("select * from " & cTab, oConOLE))
                oDa.Fill(oSchema)
                lDoInsert = True
                lDoUpdate = False
            End If
            If lDoInsert Then
                'Inserisco
                cSQLInsert = "insert into " & cTab & " "
                cSQLInsertFields = ""
                ' The field list comes from the source row's columns, bracketed and upper-cased,
                ' so the target needs a column for each of them.
                For Each oField In oRow.Table.Columns
                    If cSQLInsertFields.Trim <> "" Then
                        cSQLInsertFields = cSQLInsertFields & ","
                    End If
                    cSQLInsertFields = cSQLInsertFields & "[" & oField.ColumnName.ToUpper.Trim & "]"
                Next
                cSQLInsert = cSQLInsert & "(" & cSQLInsertFields & ")"
                cSQLInsertFields = ""
                For Each oField In oRow.Table.Columns
                    ' Values follow the same column order as the field list, and a registered
                    ' insert substitute is passed as the extra argument.
                    If FieldsInsertEmpty.Contains(oField.ColumnName) = False Then
                        cSQLInsertValues = oClscastings.GetStringToInsert(oRow, oSchema, oField.ColumnName)
                    Else
                        cSQLInsertValues = oClscastings.GetStringToInsert(oRow, oSchema, oField.ColumnName, DirectCast(FieldsInsertEmpty.Item(oField.ColumnName), OneEmptyField).EmptyValue)
                    End If
                    If cSQLInsertFields.Trim <> "" Then
                        cSQLInsertFields = cSQLInsertFields & ","
                    End If
                    ' A blank value from the helper adds nothing after its comma, leaving that
                    ' position empty in the values list.
                    If cSQLInsertValues.Trim <> "" Then
                        cSQLInsertFields = cSQLInsertFields & cSQLInsertValues
                    End If
                Next
                cSQLInsert = cSQLInsert & " values (" & cSQLInsertFields & ")"
                oTranCLOUD = oConOLE.BeginTransaction
                Try
                    oDa = New OleDbDataAdapter(New OleDbCommand("select * from " & cTab, oConOLE, oTranCLOUD))
                    ' An Added row is needed for Update to run the hand-built InsertCommand; it is
                    ' filled only from source columns that also exist in the target.
                    Dim oDr As System.Data.DataRow = oSchema.NewRow
                    For Each oField In oSchema.Columns
                        If oRow.Table.Columns.Contains(oField.ColumnName) Then
                            If FieldsInsertEmpty.Contains(oField.ColumnName) = False Then
                                oClscastings.AssignField(oRow, oSchema, oDr, oField.ColumnName)
                            Else
                                oClscastings.AssignField(oRow, oSchema, oDr, oField.ColumnName, DirectCast(FieldsInsertEmpty.Item(oField.ColumnName), OneEmptyField).EmptyValue)
                            End If
                        End If
                    Next
                    oDa.InsertCommand = New OleDbCommand(cSQLInsert, oConOLE, oTranCLOUD)
                    oSchema.Rows.Add(oDr)
                    oDa.Update(oSchema)
                    oTranCLOUD.Commit()
                Catch ex As Exception
                    ' A failed insert is rolled back and passed to the caller.
                    oTranCLOUD.Rollback()
                    Throw
                End Try
            ElseIf lDoUpdate Then
                oTranCLOUD = oConOLE.BeginTransaction
                Try
                    'Aggiorno
                    For Each oField In oRow.Table.Columns
                        ' Each changed field gets its own UPDATE statement with the key filter,
                        ' sent by the adapter from the key lookup. The first row is modified
                        ' before each Update so that the adapter sees a changed row to apply the
                        ' command to.
                        If oColFieldsUpd.Contains(oField.ColumnName) Then
                            oClscastings.AssignField(oRow, oSchema, oSchema.Rows(0), oField.ColumnName)
                            cSQLInsert = "update " & cTab & " set [" & oField.ColumnName & "] = " & oClscastings.GetStringToInsert(oRow, oSchema, oField.ColumnName) & " " & cWhereKey
                            oDa.UpdateCommand = New OleDbCommand("update " & cTab & " set [" & oField.ColumnName & "] = " & oClscastings.GetStringToInsert(oRow, oSchema, oField.ColumnName) & " " & cWhereKey, oConOLE, oTranCLOUD)
                            oDa.Update(oSchema)
                        ElseIf FieldsUpdateEmpty.Contains(oField.ColumnName) Then
                            oClscastings.AssignField(oRow, oSchema, oSchema.Rows(0), oField.ColumnName, DirectCast(FieldsUpdateEmpty.Item(oField.ColumnName), OneEmptyField).EmptyValue)
                            cSQLInsert = "update " & cTab & " set [" & oField.ColumnName & "] = " & oClscastings.GetStringToInsert(oRow, oSchema, oField.ColumnName, DirectCast(FieldsUpdateEmpty.Item(oField.ColumnName), OneEmptyField).EmptyValue) & " " & cWhereKey
                            oDa.UpdateCommand = New OleDbCommand("update " & cTab & " set [" & oField.ColumnName & "] = " & oClscastings.GetStringToInsert(oRow, oSchema, oField.ColumnName, DirectCast(FieldsUpdateEmpty.Item(oField.ColumnName), OneEmptyField).EmptyValue) & " " & cWhereKey, oConOLE, oTranCLOUD)
                            oDa.Update(oSchema)
                        End If
                    Next
                    oTranCLOUD.Commit()
                Catch ex As Exception
                    oTranCLOUD.Rollback()
                    Throw
                End Try
            End If
            bRis = lDoInsert OrElse lDoUpdate

        Catch ex As Exception
            Throw ex
        End Try
        Return bRis
    End Function

    ''' <summary>
    ''' Pairs a field name with its substitute value; the collections store it under that name.
    ''' </summary>
    Private Class OneEmptyField
        Public FieldName As String
        Public EmptyValue As String

        Public Sub New(ByVal cFieldName As String, ByVal cEmptyValue As String)
            FieldName = cFieldName
            EmptyValue = cEmptyValue
        End Sub
    End Class

End Class
