' Tracks one work session, and a nesting of operations inside it, in shared fields, writing start
' and end rows to EV_WORKING_TIME and EV_WORKING_DETAIL. OpenWork must run first to obtain an
' IdWork. Until it does, OpenOperation and CloseOperation only change the shared operation id and
' stack and report success. OpenOperation pushes the current operation before replacing it, and
' CloseOperation closes the current one and pops the previous one, so balanced pairs restore the
' outer operation. Inizio and Fine end up holding the database SYSDATE read back after each write.
Imports System.Text
Imports Priradex.Data

Namespace ClassiArticoli
Public Class clsEvWorking

    Public Shared Inizio As DateTime = DateTime.MinValue
    Public Shared Fine As DateTime = DateTime.MinValue
    Public Shared IdWork As Int64 = 0
    Public Shared IdPostazione As Int64 = 0
    Public Shared IdOperatore As Int64 = 0
    Public Shared IdOperazione As String = ""
    ''' <summary>
    ''' Holds the ids of the enclosing operations, with the most recently opened one on top.
    ''' </summary>
    Private Shared Operazioni As New Stack()

    ''' <summary>
    ''' Returns True only when the inserted row can be read back. On an exception it returns False,
    ''' leaving IdWork at 0 if the insert itself failed.
    ''' </summary>
    Public Shared Function OpenWork(Connection As IConnection, IdPostazione As Int64, IdOperatore As Int64) As Boolean
        Dim bRet As Boolean = False
        REM "RESET WORKING TIME FOR NEW WORK"
        Inizio = DateTime.Now
        Fine = DateTime.MinValue
        IdWork = 0
        clsEvWorking.IdPostazione = IdPostazione
        clsEvWorking.IdOperatore = IdOperatore
        Try
            REM "EVOLUTION.EV_WORKING_TIME"
            Dim SQL As New StringBuilder()
            SQL.Append("INSERT INTO EV_WORKING_TIME (")
            SQL.Append("IDPOSTAZIONE, ")
            SQL.Append("IDOPERATORE, ")
            SQL.Append("INIZIO")
            SQL.Append(") VALUES (")
            SQL.Append(":pIDPOSTAZIONE, ")
            SQL.Append(":pIDOPERATORE, ")
            SQL.Append("SYSDATE")
            SQL.Append(")")
            Dim Prms As New clsParameters()
            Prms.Add(":pIDPOSTAZIONE", clsEvWorking.IdPostazione)
            Prms.Add(":pIDOPERATORE", clsEvWorking.IdOperatore)
            ' The value ExecuteNonQuery returns for the IDWORK column is parsed as the new session
            ' id. Every later detail row and update uses it.
            IdWork = Int64.Parse(Connection.ExecuteNonQuery(SQL.ToString, "IDWORK", Prms, False).ToString)
            SQL = New StringBuilder()
            SQL.Append("SELECT INIZIO From EV_WORKING_TIME WHERE IDWORK = :pIDWORK")
            Dim Ris As IRecordSet = Connection.ExecuteQuery(SQL.ToString, New clsParameters(":pIDWORK", IdWork))
            If Not Ris.EOF Then
                Inizio = Ris.Fields("INIZIO").Value
                bRet = True
            End If
            Ris.Close()
        Catch ex As Exception

        End Try
        Return bRet
    End Function

    ''' <summary>
    ''' No return type is declared, so the result is Object. When no work is open it just returns
    ''' True. IdWork is not cleared here; ResetWork does that.
    ''' </summary>
    Public Shared Function CloseWork(Connection As IConnection)
        Dim bRet As Boolean = False
        Fine = DateTime.Now
        REM "CLOSE WORK IF OPENED"
        If IdWork > 0 Then
            Try
                REM "EVOLUTION.EV_WORKING_TIME"
                Dim SQL As New StringBuilder()
                SQL.Append("UPDATE EV_WORKING_TIME SET FINE = SYSDATE WHERE IDWORK = :pIDWORK")
                Dim Prms As New clsParameters()
                Prms.Add(":pIDWORK", IdWork)
                Connection.ExecuteNonQuery(SQL.ToString(), Prms, False)
                SQL = New StringBuilder()
                SQL.Append("SELECT FINE FROM EV_WORKING_TIME WHERE IDWORK = :pIDWORK")
                Dim Ris As IRecordSet = Connection.ExecuteQuery(SQL.ToString(), New clsParameters(":pIDWORK", IdWork))
                If Not Ris.EOF Then
                    Fine = Ris.Fields("FINE").Value
                    bRet = True
                End If
                Ris.Close()
            Catch ex As Exception

            End Try
        Else
            bRet = True
        End If
        Return bRet
    End Function

    ''' <summary>
    ''' Clears only the scalar fields. The Operazioni stack keeps whatever ids it still holds.
    ''' </summary>
    Public Shared Sub ResetWork()
        Inizio = DateTime.MinValue
        Fine = DateTime.MinValue
        IdWork = 0
        IdPostazione = 0
        IdOperatore = 0
        IdOperazione = ""
    End Sub

    Public Shared Function OpenOperation(Connection As IConnection, IdOperazione As String) As Boolean
        Dim bRet As Boolean = False
        ' A blank current id is not pushed, so the first operation of a session leaves the stack
        ' empty.
        If clsEvWorking.IdOperazione.Trim <> "" Then
            Operazioni.Push(clsEvWorking.IdOperazione)
        End If
        ' The current id is replaced even when no work is open or the insert below fails.
        clsEvWorking.IdOperazione = IdOperazione
        If IdWork > 0 Then
            Try
                REM "EVOLUTION.EV_WORKING_DETAIL"
                Dim SQL As New StringBuilder()
                SQL.Append("INSERT INTO EV_WORKING_DETAIL (")
                SQL.Append("IDWORK, ")
                SQL.Append("IDOPERAZIONE, ")
                SQL.Append("INIZIO")
                SQL.Append(") VALUES (")
                SQL.Append(":pIDWORK, ")
                SQL.Append(":pIDOPERAZIONE, ")
                SQL.Append("SYSDATE")
                SQL.Append(")")
                Dim Prms As New clsParameters()
                Prms.Add(":pIDWORK", IdWork)
                Prms.Add(":pIDOPERAZIONE", IdOperazione)
                Connection.ExecuteNonQuery(SQL.ToString, Prms, False)
                bRet = True
            Catch ex As Exception

            End Try
        Else
            bRet = True
        End If
        Return bRet
    End Function

    Public Shared Function CloseOperation(Connection As IConnection) As Boolean
        Dim bRet As Boolean = False
        REM "CLOSE WORK IF OPENED"
        If IdWork > 0 AndAlso IdOperazione.Trim <> "" Then
            Try
                REM "EVOLUTION.EV_WORKING_DETAIL"
                Dim SQL As New StringBuilder()
                ' FINE IS NULL closes only the rows for this id that are still open, so earlier
                ' closed rows keep their end times.
                SQL.Append("UPDATE EV_WORKING_DETAIL SET FINE = SYSDATE WHERE IDWORK = :pIDWORK AND IDOPERAZIONE = :pIDOPERAZIONE AND FINE IS NULL")
                Dim Prms As New clsParameters()
                Prms.Add(":pIDWORK", IdWork)
                Prms.Add(":pIDOPERAZIONE", IdOperazione)
                Connection.ExecuteNonQuery(SQL.ToString(), Prms, False)
                bRet = True
                ' This runs only after a successful update. On failure the old id stays until the
                ' pop below replaces it.
                IdOperazione = ""
            Catch ex As Exception

            End Try
        Else
            bRet = True
        End If
        ' Pops whether or not the update succeeded. For example, Open "A" then Open "B" gives
        ' stack [A] and current B. The next Close ends B and restores A. A second Close ends A and
        ' leaves the current id empty.
        If Operazioni.Count > 0 Then
            IdOperazione = Operazioni.Pop()
        End If
        Return bRet
    End Function

End Class
End Namespace
