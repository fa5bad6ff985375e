' Turns one column value of a data row into SQL literal text that callers concatenate into insert,
' update or where clauses. The literal's form depends on the runtime type of the row's value, not
' on a declared column type. An optional Value is written in place of the row's value but keeps
' that form. Any failure yields the text null.
Imports Priradex

Public Class clsMDBtoORAcasting

    Public Function GetStringToInsert(ByVal Row As DataRow, ByVal ColumnName As String, Optional ByVal Value As Object = Nothing) As String

        Dim cValue As String = ""
        Dim oType As Type
        Dim oTypeCode As System.TypeCode
        Try
            ' A DBNull cell has runtime type DBNull, so missing values fall through to the null
            ' branch below.
            oType = Row(ColumnName).GetType()
            oTypeCode = System.Type.GetTypeCode(oType)
        Catch ex As Exception
            MsgBox(ex.ToString)
            oTypeCode = System.TypeCode.DBNull
        End Try

        Try
            Select Case oTypeCode
                Case System.TypeCode.Boolean
                    If Value Is Nothing Then
                        ' True becomes 1 and False 0; a supplied Value is used as its own text.
                        cValue = IIf(CBool(Row(ColumnName)), "1", "0")
                    Else
                        cValue = Value.ToString
                    End If
                Case System.TypeCode.Char, System.TypeCode.String
                    If Value Is Nothing Then
                        ' Trailing spaces are cut and single quotes doubled, so O'Brien followed
                        ' by spaces becomes 'O''Brien'.
                        cValue = "'" & Row(ColumnName).ToString.TrimEnd.Replace("'", "''") & "'"
                    Else
                        cValue = "'" & Value.ToString.TrimEnd.Replace("'", "''") & "'"
                    End If
                Case System.TypeCode.DateTime
                    If Value Is Nothing Then
                        cValue = "to_date('" & Format(Row(ColumnName), "dd-MM-yyyy HH.mm.ss") & "','DD-MM-YYYY HH24.MI.SS')"
                    Else
                        ' A supplied Value is inserted unchanged, so it must already be text in
                        ' the day-month-year hour.minute.second form that the to_date mask
                        ' expects.
                        cValue = "to_date('" & Value.ToString & "','DD-MM-YYYY HH24.MI.SS')"
                    End If
                Case System.TypeCode.SByte, System.TypeCode.Byte, System.TypeCode.Int16, System.TypeCode.UInt16, System.TypeCode.Int32, _
                     System.TypeCode.UInt32, System.TypeCode.Int64, System.TypeCode.UInt64, System.TypeCode.Single, System.TypeCode.Double, System.TypeCode.Decimal
                    If Value Is Nothing Then
                        ' A comma decimal separator becomes a point, so 3,5 is written 3.5.
                        cValue = Row(ColumnName).ToString.Replace(",", ".")
                    Else
                        cValue = Value.ToString.Replace(",", ".")
                    End If
                Case System.TypeCode.Empty, System.TypeCode.Object, System.TypeCode.DBNull
                    cValue = "null"
            End Select
        Catch ex As Exception
            cValue = "null"
        End Try

        Return cValue

    End Function

End Class
