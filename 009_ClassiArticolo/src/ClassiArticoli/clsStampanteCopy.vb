' Loads, for one printer id, the ids of the printers that receive a copy of its output, read from
' STAMPANTI_COPY in ascending order. GetStampanteCopy always returns an object, because any query
' or parse error is caught and leaves the list empty or partly filled.
Imports System.Text
Imports priradex.data

Namespace ClassiArticoli
Public Class clsStampanteCopy

  Public IdPrint As Long = 0
  Public StampantiCopy As New List(Of Long)

  Public Shared Function GetStampanteCopy(ByVal IdPrint As Long, ByVal Connection As IConnection) As clsStampanteCopy
    Dim oValue As New clsStampanteCopy
    Dim oRecordset As IRecordSet
    oValue.IdPrint = IdPrint


    Try
      Dim strSQL As New StringBuilder
      strSQL.Append("SELECT IDPRINT_COPY FROM STAMPANTI_COPY WHERE IDPRINT = :pIDPRINT ORDER BY IDPRINT_COPY")
      oRecordset = Connection.ExecuteQuery(strSQL.ToString, New clsParameters(":pIDPRINT", IdPrint))
      While Not oRecordset.EOF
        ' Each value is converted to text and parsed, so a non-numeric id stops the loop, and the
        ' ids read before it stay in the list.
        oValue.StampantiCopy.Add(Long.Parse(oRecordset.Fields("IDPRINT_COPY").Value.ToString))
        oRecordset.MoveNext()
      End While

      oRecordset.Close()
    Catch ex As Exception

    End Try


    Return oValue
  End Function

End Class
End Namespace
