' Looks up a branch's TNS alias in the FILIALI table through the source connection, then opens an
' Oracle connection to that alias. Progress and errors go to the optimizer's output. Addtable
' records the current table name on the optimizer and stores the table in Tables, keyed by its
' position.
Imports System.Text
Imports Priradex.Data

Partial Public Module mdlPropagazione
    Partial Public Class clsPropagazione


        ''' <summary>
        ''' Returns True only when the target connection ends up Open; lookup and connection errors
        ''' are logged at Info level rather than thrown, and the function then returns False.
        ''' </summary>
        Private Function InitConnectionFiliale() As Boolean
            InitConnectionFiliale = False
            Optimizer.MacroContatore += 1
            Optimizer.MacroOperazione = "Connessione remota"
            Try
                Optimizer.SendOutput("Inizializzazione Connessione filiale...", Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, True)
                Dim sql As New StringBuilder
                sql.Append("select TNS_NAME from FILIALI where IDANAGRAFICA = :pIDFILIALE")

                Dim rs As IRecordSet
                rs = SourceConnection.ExecuteQuery(sql.ToString, New clsParameters(":pIDFILIALE", IdFiliale))
                ' If no row matches or TNS_NAME is null, TnsNameTargetConnection keeps whatever
                ' value it already held.
                If Not rs.EOF Then
                    If Not rs.Fields("tns_name").IsNull Then
                        TnsNameTargetConnection = rs.Fields("tns_name").Value.ToString
                    End If
                End If
                rs.Close()
            Catch ex As Exception
                Optimizer.SendOutput("Errore inizializzazione della filiale", ex, clsOptiomizer_Prp.DefLevelMessage.Info, True)
            End Try

            ' An empty alias skips the connection attempt, so the result stays False.
            If TnsNameTargetConnection <> "" Then
                Optimizer.SendOutput("Connessione filiale...", Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, True)
                TargetConnection = New Priradex.Data.oracle.CConnectionOracle()
                TargetConnection.ConnectionString = "user=evolution;password=YOUR_PASSWORD;data source=" & TnsNameTargetConnection & ";"
                Try
                    TargetConnection.Open()
                    InitConnectionFiliale = TargetConnection.State = ConnectionState.Open
                Catch ex As Exception
                    Optimizer.SendOutput("Errore di connessione alla filiale", ex, clsOptiomizer_Prp.DefLevelMessage.Info, True)
                End Try
            End If
        End Function
        Private Sub Addtable(oTable As clsTable_Prp)
            Optimizer.CurrentTable = oTable.TableName
            Optimizer.SendOutput("Inizializzazione vincoli " & oTable.TableName, Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, False)
            ' Using the current count as the key numbers tables 0, 1, 2 in the order they are
            ' added; for example, the third table gets key 2.
            Tables.Add(Tables.Count, oTable)
        End Sub

    End Class
End Module
