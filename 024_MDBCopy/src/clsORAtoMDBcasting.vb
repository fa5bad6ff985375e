''' <summary>
''' Moves values in the opposite direction, from a source row into a second table whose column types
''' drive every decision. The string builder gives literals with #-delimited dates and true/false
''' flags. AssignField writes typed values directly into a target row. CompareField tells whether a
''' target row already holds the source row's value. All three members look up the target column's
''' DataType and treat a failed lookup like a DBNull type, so an unknown column name is shown in a
''' message box.
''' </summary>
Public Class clsORAtoMDBcasting

    ''' <summary>
    ''' The literal's form comes from the declared type of TabRowsMdb's column, so a source value of
    ''' another runtime type is converted by that column's type.
    ''' </summary>
    Public Function GetStringToInsert(ByVal Row As DataRow, ByVal TabRowsMdb As DataTable, ByVal ColumnName As String, Optional ByVal Value As Object = Nothing) As String

        Dim cValue As String = ""
        Dim oType As Type
        Dim oTypeCode As System.TypeCode
        Try
            oType = TabRowsMdb.Columns(ColumnName).DataType
            oTypeCode = System.Type.GetTypeCode(oType)
        Catch ex As Exception
            MsgBox(ex.ToString)
            oTypeCode = System.TypeCode.DBNull
        End Try

        Try
            Select Case oTypeCode
                Case System.TypeCode.Boolean
                    If Value Is Nothing Then
                        ' The source flag is read as numeric: exactly 1 gives true, and any other
                        ' number gives false.
                        cValue = IIf(Row(ColumnName) = 1, "true", "false")
                    Else
                        cValue = Value.ToString
                    End If
                Case System.TypeCode.Char, System.TypeCode.String
                    If Value Is Nothing Then
                        ' A DBNull source cell has empty text here, so it becomes '' rather than
                        ' null.
                        cValue = "'" & Row(ColumnName).ToString.TrimEnd.Replace("'", "''") & "'"
                    Else
                        cValue = "'" & Value.ToString.TrimEnd.Replace("'", "''") & "'"
                    End If
                Case System.TypeCode.DateTime
                    If Value Is Nothing Then
                        ' The backslashes make the colons literal, so the date text is
                        ' year-month-day hour:minute:second inside # delimiters. A supplied Value
                        ' is first converted with CDate.
                        cValue = "#" & Format(Row(ColumnName), "yyyy-MM-dd HH\:mm\:ss") & "#"
                    Else
                        cValue = "#" & Format(CDate(Value), "yyyy-MM-dd HH\:mm\:ss") & "#"
                    End If
                Case System.TypeCode.SByte, System.TypeCode.Byte, System.TypeCode.Int16, System.TypeCode.UInt16, System.TypeCode.Int32, _
                     System.TypeCode.UInt32, System.TypeCode.Int64, System.TypeCode.UInt64, System.TypeCode.Single, System.TypeCode.Double, System.TypeCode.Decimal
                    If Value Is Nothing Then
                        cValue = Row(ColumnName).ToString.Replace(",", ".")
                    Else
                        cValue = Value.ToString.Replace(",", ".")
                    End If
                    ' An empty source text, such as from a DBNull cell, is written as 0 instead of
                    ' leaving the value position blank.
                    If cValue = "" Then
                        cValue = "0"
                    End If
                Case System.TypeCode.Empty, System.TypeCode.Object, System.TypeCode.DBNull
                    cValue = "null"
            End Select
        Catch ex As Exception
            cValue = "null"
        End Try

        Return cValue

    End Function

    ''' <summary>
    ''' Returns True when the column type was found and the assignment did not throw. Returns False
    ''' only when the lookup fails. Errors raised while assigning are rethrown to the caller.
    ''' </summary>
    Public Function AssignField(ByVal Row As DataRow, ByVal TabRowsMdb As DataTable, ByVal oRowMDB As DataRow, ByVal ColumnName As String, Optional ByVal Value As Object = Nothing) As Boolean

        Dim lRet As Boolean = True
        Dim oType As Type
        Dim oTypeCode As System.TypeCode
        Try
            oType = TabRowsMdb.Columns(ColumnName).DataType
            oTypeCode = System.Type.GetTypeCode(oType)
        Catch ex As Exception
            MsgBox(ex.ToString)
            oTypeCode = System.TypeCode.DBNull
            lRet = False
        End Try

        If lRet = True Then
            Try
                Select Case oTypeCode
                    Case System.TypeCode.Boolean
                        If Value Is Nothing Then
                            ' A source value of 1 stores True; any other number stores False.
                            oRowMDB(ColumnName) = IIf(Row(ColumnName) = 1, True, False)
                        Else
                            oRowMDB(ColumnName) = Value
                        End If
                    Case System.TypeCode.Char, System.TypeCode.String
                        If Value Is Nothing Then
                            ' Trailing spaces are trimmed, but quotes stay as they are because the
                            ' value is assigned, not concatenated into SQL.
                            oRowMDB(ColumnName) = Row(ColumnName).ToString.TrimEnd()
                        Else
                            oRowMDB(ColumnName) = Value.ToString.TrimEnd()
                        End If
                    Case System.TypeCode.DateTime
                        If Value Is Nothing Then
                            ' Formatting to whole seconds and converting back with CDate drops any
                            ' fraction of a second before storing.
                            oRowMDB(ColumnName) = CDate(Format(Row(ColumnName), "yyyy-MM-dd HH:mm:ss"))
                        Else
                            ' With a Value, only its type is checked: a String or Date Value still
                            ' fills the target from the source row, and any other Value type
                            ' leaves the target unchanged.
                            Dim t As Type = Value.GetType()
                            If Object.Equals(GetType(String), t) Then
                                Try
                                    oRowMDB(ColumnName) = CDate(Row(ColumnName))
                                Catch ex As Exception
                                    Throw ex
                                End Try
                            ElseIf Object.Equals(GetType(Date), t) Then
                                Try
                                    oRowMDB(ColumnName) = CDate(Format(Row(ColumnName), "yyyy-MM-dd HH:mm:ss"))
                                Catch ex As Exception
                                    Throw ex
                                End Try
                            End If
                        End If
                    Case System.TypeCode.SByte, System.TypeCode.Byte, System.TypeCode.Int16, System.TypeCode.UInt16, System.TypeCode.Int32, _
                         System.TypeCode.UInt32, System.TypeCode.Int64, System.TypeCode.UInt64, System.TypeCode.Single, System.TypeCode.Double, System.TypeCode.Decimal
                        If Value Is Nothing Then
                            oRowMDB(ColumnName) = Row(ColumnName)
                        Else
                            oRowMDB(ColumnName) = Value
                        End If
                    ' Columns of these types are not written, and the method still returns True.
                    Case System.TypeCode.Empty, System.TypeCode.Object, System.TypeCode.DBNull
                End Select
            Catch ex As Exception
                lRet = False
                Throw ex
            End Try
        End If

        Return lRet

    End Function

    ''' <summary>
    ''' Returns True when the target row's value matches the source row's value for the column's
    ''' declared type. Returns False on a failed type lookup or any comparison error.
    ''' </summary>
    Public Function CompareField(ByVal Row As DataRow, ByVal TabRowsMdb As DataTable, ByVal oRowMDB As DataRow, ByVal ColumnName As String) As Boolean

        Dim lRet As Boolean = True

        Dim oType As Type
        Dim oTypeCode As System.TypeCode
        Try
            oType = TabRowsMdb.Columns(ColumnName).DataType
            oTypeCode = System.Type.GetTypeCode(oType)
        Catch ex As Exception
            MsgBox(ex.ToString)
            oTypeCode = System.TypeCode.DBNull
            lRet = False
        End Try

        If lRet = True Then
            Try
                Select Case oTypeCode
                    Case System.TypeCode.Boolean
                        ' The target flag selects which number the source must hold: True needs 1
                        ' and False needs 0.
                        If oRowMDB(ColumnName) Then
                            lRet = (Row(ColumnName) = 1)
                        Else
                            lRet = (Row(ColumnName) = 0)
                        End If
                    Case System.TypeCode.Char, System.TypeCode.String
                        lRet = (oRowMDB(ColumnName).ToString.TrimEnd = Row(ColumnName).ToString.TrimEnd)
                    Case System.TypeCode.DateTime
                        ' Both sides are formatted to whole seconds, so values differing only by a
                        ' fraction of a second count as equal.
                        lRet = (Format(oRowMDB(ColumnName), "dd-MM-yyyy HH.mm.ss") = Format(Row(ColumnName), "dd-MM-yyyy HH.mm.ss"))
                    Case System.TypeCode.SByte, System.TypeCode.Byte, System.TypeCode.Int16, System.TypeCode.UInt16, System.TypeCode.Int32, _
                         System.TypeCode.UInt32, System.TypeCode.Int64, System.TypeCode.UInt64, System.TypeCode.Single, System.TypeCode.Double, System.TypeCode.Decimal
                        ' Numbers are compared by their default text, so 1 and 1.0 held as
                        ' different types can compare unequal.
                        lRet = (oRowMDB(ColumnName).ToString = Row(ColumnName).ToString)
                    ' These types are not compared and keep the initial True.
                    Case System.TypeCode.Empty, System.TypeCode.Object, System.TypeCode.DBNull
                End Select
            Catch ex As Exception
                lRet = False
            End Try
        End If

        Return lRet

    End Function

End Class
