' Copies one row from an OLE DB source into a target table, inserting it when no target row
' matches the key fields and otherwise updating only the columns whose text differs. The caller
' configures the instance first with key fields, fields to compare, and replacement values for
' inserts or updates, then calls Copy once per row. Literals come from clsMDBtoORAcasting, and the
' SQL is built by concatenation. Copy returns True when it sent a statement without error.
Imports Priradex
Imports Priradex.Data
Public Class clsRowFromOLEtoORA_NewAndUpdates
    Implements IRowFromOLE_ORA

    ''' <summary>
    ''' Each collection is keyed by field name, so adding the same name twice to one collection
    ''' raises an error.
    ''' </summary>
    Private FieldsKey As New Collection
    Private FieldsUpd As New Collection
    Private FieldsInsertEmpty As New Collection
    Private FieldsUpdateEmpty As New Collection

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Pairs a field name with replacement text that is passed as Value to GetStringToInsert. The
    ''' text therefore takes the form chosen by the row value's runtime type, and a DBNull cell
    ''' still yields null.
    ''' </summary>
    Private Class OneEmptyField
        Public FieldName As String
        Public EmptyValue As String
        Public Sub New(ByVal cFieldName As String, ByVal cEmptyValue As String)
            FieldName = cFieldName
            EmptyValue = cEmptyValue
        End Sub
    End Class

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

    Public Function Copy(ByVal oRow As DataRow, ByVal cTab As String, _
                          ByVal oConOLE As System.Data.OleDb.OleDbConnection, _
                          ByVal oConORA As Priradex.Data.IConnection, _
                          ByVal RecordNumber As Long, ByVal RecordCount As Long) As Boolean _
                          Implements IRowFromOLE_ORA.Copy

        Dim lRet As Boolean = False
        Dim lNewReg As Boolean = False
        Dim lUpdReg As Boolean = False
        Dim oTranslateMDBToORA As New clsMDBtoORAcasting
        Dim cField As String
        Dim cWhere As String = ""
        Dim orsORA As Priradex.Data.IRecordSet
        Dim cQuery As String = ""
        Dim cWhatFields As String = ""
        Dim cValue As String = ""
        Dim oColumn As System.Data.DataColumn
        Dim FieldsUpdNow As New Collection

        Try
            If FieldsKey.Count > 0 Then
                For Each cField In FieldsKey
                    If cWhere.Trim = "" Then
                        cWhere = " where "
                    Else
                        cWhere = cWhere & " and "
                    End If
                    ' With keys ID=5 and CODE="A" the clause becomes " where  ID = 5 and  CODE =
                    ' 'A'". A DBNull key value gives "= null", which in SQL matches no row, so the
                    ' row is treated as new.
                    cWhere = cWhere & " " & cField & " = " & oTranslateMDBToORA.GetStringToInsert(oRow, cField)
                Next
                orsORA = oConORA.ExecuteQuery("select * from " & cTab & " " & cWhere)
                ' No matching row means insert; otherwise the first matching row is compared field
                ' by field.
                If orsORA.EOF Then
                    lNewReg = True
                    lUpdReg = False
                Else
                    lNewReg = False 'Nos servirà para, si tiene que modificar algún campo a valor vacío, hacerlo o no.
                    ' With no compare list, every source column is checked, so each one must also
                    ' exist in the target query's fields.
                    If FieldsUpd.Count = 0 Then
                        For Each oColumn In oRow.Table.Columns
                            cField = oColumn.ColumnName

                            ' Values are compared as text, so any difference in text
                            ' representation counts as a change to send.
                            If oRow(cField).ToString <> orsORA.Fields(cField).Value.ToString Then
                                lUpdReg = True
                                FieldsUpdNow.Add(cField, cField)
                            End If
                        Next
                    Else
                        For Each cField In FieldsUpd
                            If oRow(cField).ToString <> orsORA.Fields(cField).Value.ToString Then
                                lUpdReg = True
                                FieldsUpdNow.Add(cField, cField)
                            End If
                        Next
                    End If
                End If
            Else
                ' Without key fields there is nothing to look up, so every call inserts.
                lNewReg = True
                lUpdReg = False
            End If

            If lNewReg Then
                cQuery = "insert into " & cTab & " "
                cWhatFields = ""
                ' Column names and values are produced in the same column order, which keeps each
                ' value aligned with its name.
                For Each oColumn In oRow.Table.Columns
                    If cWhatFields.Trim <> "" Then
                        cWhatFields = cWhatFields & ","
                    End If
                    cWhatFields = cWhatFields & oColumn.ColumnName.ToUpper.Trim
                Next
                cQuery = cQuery & "(" & cWhatFields & ")"
                cWhatFields = ""
                For Each oColumn In oRow.Table.Columns
                    ' Insert replacements apply to every new row, whatever the source value is.
                    If Not FieldsInsertEmpty.Contains(oColumn.ColumnName) Then
                        cValue = oTranslateMDBToORA.GetStringToInsert(oRow, oColumn.ColumnName)
                    Else
                        cValue = oTranslateMDBToORA.GetStringToInsert(oRow, oColumn.ColumnName, CType(FieldsInsertEmpty.Item(oColumn.ColumnName), OneEmptyField).EmptyValue)
                    End If
                    If cWhatFields.Trim <> "" Then
                        cWhatFields = cWhatFields & ","
                    End If
                    If cValue.Trim <> "" Then
                        cWhatFields = cWhatFields & cValue
                    End If
                Next
                cQuery = cQuery & " values (" & cWhatFields & ")"
                lRet = True
                oConORA.ExecuteNonQuery(cQuery, False)
            ElseIf lUpdReg Then
                cQuery = "update " & cTab & " set "
                cWhatFields = ""
                For Each oColumn In oRow.Table.Columns
                    If FieldsUpdNow.Contains(oColumn.ColumnName) Then
                        cValue = oColumn.ColumnName & " = " & oTranslateMDBToORA.GetStringToInsert(oRow, oColumn.ColumnName)
                        If cWhatFields.Trim <> "" Then
                            cWhatFields = cWhatFields & ","
                        End If
                        If cValue.Trim <> "" Then
                            cWhatFields = cWhatFields & cValue
                        End If
                    Else
                        ' Update replacements are added only to statements already being sent
                        ' because some field differed, and only for columns that did not differ.
                        If FieldsUpdateEmpty.Contains(oColumn.ColumnName) Then
                            cValue = oColumn.ColumnName & " = " & oTranslateMDBToORA.GetStringToInsert(oRow, oColumn.ColumnName, CType(FieldsUpdateEmpty.Item(oColumn.ColumnName), OneEmptyField).EmptyValue)
                            If cWhatFields.Trim <> "" Then
                                cWhatFields = cWhatFields & ","
                            End If
                            If cValue.Trim <> "" Then
                                cWhatFields = cWhatFields & cValue
                            End If
                        End If
                    End If
                Next
                If cWhatFields.Trim <> "" Then
                    cQuery = cQuery & cWhatFields & " " & cWhere
                    ' lRet is set before execution, and a failing statement lands in the handler,
                    ' which resets it to False.
                    lRet = True
                    oConORA.ExecuteNonQuery(cQuery, False)
                End If
            End If
        Catch ex As Exception
            lRet = False
            MsgBox(ex.ToString)
        End Try

        Return lRet

    End Function

End Class
