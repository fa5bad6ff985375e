' Copies a configured set of tables from the source connection to the target connection, then runs
' a fixed chain of further propagation steps. EseguiPropagazione first records IdFiliale in
' MIO_IDFILIALE on the target. It then walks Tables: for each table it builds a read query,
' optionally empties the target table, creates branch decode entries and validates every source
' row through clsRow_Prp. Progress and errors go through the shared Optimizer. Tables with
' dedicated handling skip the generic copy, and follow-up methods run one after another only while
' the result is still True.
Imports System.IO
Imports System.Text
Imports Priradex.Data
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Collections.Generic

Partial Public Module mdlPropagazione

  Partial Public Class clsPropagazione

    ''' <summary>
    ''' Every table read, and the parent lookup for categories, runs against this connection.
    ''' </summary>
    Public SourceConnection As IConnection
    ''' <summary>
    ''' Receives every write of the run: the branch id, table deletes, decode entries and category
    ''' parent updates.
    ''' </summary>
    Public TargetConnection As IConnection
    ''' <summary>
    ''' Working is set True at the start and reset to False at the end, even after a caught error.
    ''' Counter, table and record fields are updated as tables and rows advance.
    ''' </summary>
    Public Optimizer As clsOptiomizer_Prp
    ''' <summary>
    ''' Replaced with a new instance at the start of each run, so decode data from an earlier run is
    ''' not reused.
    ''' </summary>
    Public DecodeTables As clsDecodeFilialeAllTabs_Prt

    ''' <summary>
    ''' Result flag for the whole run. It starts True and becomes False on the first row that
    ''' fails validation, the first data group that returns False or an error caught below. Every
    ''' later step checks it before running.
    ''' </summary>
    Private Function EseguiPropagazione() As Boolean
      EseguiPropagazione = True
      Optimizer.Working = True
      Optimizer.MacroContatore += 1
      Optimizer.MacroOperazione = "Propagazione tabelle"
      DecodeTables = New clsDecodeFilialeAllTabs_Prt
      Optimizer.Counter = 0
      ' Length is the table count and Counter grows by one per table, so the third of ten tables
      ' reports 3 of 10.
      Optimizer.Length = Tables.Count
      Optimizer.SendOutput("Avvio...", Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, True)
      Try
        Dim SqlString As String = ""
        Dim Rs As IRecordSet
        Try
          ' Keeps MIO_IDFILIALE holding IdFiliale. It inserts when the table is empty, updates
          ' when the value is null or different, and leaves an equal value alone. Any exception
          ' here is swallowed, so this block never stops the run.
          SqlString = "SELECT IDFILIALE_DWH FROM MIO_IDFILIALE"
          Rs = TargetConnection.ExecuteQuery(SqlString)
          If Rs.EOF Then
            TargetConnection.ExecuteNonQuery("INSERT INTO MIO_IDFILIALE (IDFILIALE_DWH) VALUES (:pIDFILIALE)", New clsParameters(":pIDFILIALE", IdFiliale), True)
          Else
            If Rs.Fields("IDFILIALE_DWH").IsNull Then
              ' The update has no WHERE clause, so it sets every row of MIO_IDFILIALE.
              TargetConnection.ExecuteNonQuery("UPDATE MIO_IDFILIALE SET IDFILIALE_DWH = :pIDFILIALE", New clsParameters(":pIDFILIALE", IdFiliale), True)
            Else
              If Rs.Fields("IDFILIALE_DWH").Value <> IdFiliale Then
                TargetConnection.ExecuteNonQuery("UPDATE MIO_IDFILIALE SET IDFILIALE_DWH = :pIDFILIALE", New clsParameters(":pIDFILIALE", IdFiliale), True)
              End If
            End If
          End If
          Rs.Close()
        Catch ex As Exception
        End Try
        ' Each dictionary value is cast to clsTable_Prp, so every entry in Tables must hold one.
        For Each kvp As DictionaryEntry In Tables
          Dim Table As clsTable_Prp = kvp.Value
          Dim SqlSources As String = "select * from " & Table.TableName
          Optimizer.CurrentTable = Table.TableName
          Optimizer.TableRecordPoint = 0
          Optimizer.TableRecordCounter = 0
          Optimizer.Counter += 1
          Optimizer.SendOutput("Lettura " & Table.TableName, Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, True)
          Dim Esegui As Boolean = True
          ' A non-blank QueryReadData is used as is. Otherwise the query is select * ordered by
          ' primary key columns, or, when there are none, by the search columns.
          If Table.QueryReadData.Trim <> "" Then
            SqlSources = Table.QueryReadData
          Else
            Dim ColsByIndex As SortedList = Table.GetPrimaryKeyColumns()
            If Not ColsByIndex Is Nothing AndAlso ColsByIndex.Count > 0 Then
              Dim sOrderClause As New StringBuilder
              For Each kvpIndex As DictionaryEntry In ColsByIndex
                ' Each primary key entry holds a SortedList of column names, flattened in key
                ' order. For example, entries {1:{A}, 2:{B,C}} give "select * from T  order by A ,
                ' B , C".
                For Each kvpColumn As DictionaryEntry In CType(kvpIndex.Value, SortedList)
                  Dim ColName As String = kvpColumn.Value.ToString
                  If sOrderClause.ToString.Trim = "" Then
                    sOrderClause.Append(" order by " & ColName)
                  Else
                    sOrderClause.Append(" , " & ColName)
                  End If
                Next
              Next
              SqlSources &= " " & sOrderClause.ToString
            Else
              ' Only columns whose Search flag is True are added. If none qualify, the query stays
              ' select * with no ordering.
              ColsByIndex = Table.GetSearchColumns

              If Not ColsByIndex Is Nothing AndAlso ColsByIndex.Count > 0 Then
                Dim sOrderClause As New StringBuilder
                For Each kvpColumn As DictionaryEntry In ColsByIndex
                  Dim Column As clsColumn_Prp = kvpColumn.Value
                  If Column.Search Then
                    If sOrderClause.ToString.Trim = "" Then
                      sOrderClause.Append(" order by " & Column.ColumnName)
                    Else
                      sOrderClause.Append(" , " & Column.ColumnName)
                    End If
                  End If
                Next
                SqlSources &= " " & sOrderClause.ToString
              End If
            End If
          End If
          If Table.TableName = "ARTICOLI" OrElse Table.TableName = "ARTICOLI_VARIANTI" Then
          End If
          ' This table is read only for EseguiPropagazioneCODICI_SCONTO and decode creation, and
          ' only when it is a decode table. The generic copy below is always skipped for it.
          If Table.TableName = "CODICI_SCONTO" Then
            Esegui = False
            Dim RsSource As IRecordSet = SourceConnection.ExecuteQuery(SqlSources)

            If Table.IsTableDecodeFiliale Then
              EseguiPropagazioneCODICI_SCONTO()
              Optimizer.SendOutput("Creazione decodifiche " & Table.TableName, Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, True)
              Table.CreateDecodeFiliale(TargetConnection, RsSource, Me)
            End If
          End If
          If Table.TableName = "FUNZIONI_ARTICOLI_CODE" OrElse Table.TableName = "FUNZIONI_ARTICOLI_LINK" Then
            ' For these tables only a progress message is sent here, and the generic copy is
            ' skipped.
            Esegui = False
            Optimizer.SendOutput("Propagazione funzioni per articolo", Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, True)
          End If
          If Table.TableName = "MODPAG_PROVIDERS" Then
            Esegui = False
            Optimizer.SendOutput("Propagazione providers di pagamento", Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, True)
          End If
          If Table.TableName = "FUNZIONI_EXTERNAL_DLL" Then
            Esegui = False
            Optimizer.SendOutput("Propagazione funzioni esterne", Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, True)
          End If
          If Esegui Then
            ' Empties the whole target table before any source row is read.
            If Table.DeleteBefore Then
              Optimizer.SendOutput("Eliminazione righe da " & Table.TableName, Nothing, clsOptiomizer_Prp.DefLevelMessage.Write, True)
              TargetConnection.ExecuteNonQuery("delete from " & Table.TableName, True)
            End If
            Dim RsTable As IRecordSet = SourceConnection.ExecuteQuery(SqlSources)
            ' Decode entries are created from the same recordset before the row loop.
            If Table.IsTableDecodeFiliale Then
              Optimizer.SendOutput("Creazione decodifiche " & Table.TableName, Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, True)
              Table.CreateDecodeFiliale(TargetConnection, RsTable, Me)
            End If
            Optimizer.SendOutput("Propagazione " & Table.TableName, Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, True)
            If Table.TableName = "CATEGORIA_ARTICOLI" Then
              ' Makes sure the parent-0 decode entry exists before any category row is validated.
              CheckCategoriaArticoliPadre()
            End If
            ' Rewinds after the recordset was handed to CreateDecodeFiliale, so the loop starts
            ' from the first row whatever position that call left.
            RsTable.MoveFirst()
            Optimizer.TableRecordCounter = RsTable.RecordCount
            ' Stops at the end of the data or as soon as the result has turned False.
            Do While Not RsTable.EOF AndAlso EseguiPropagazione
              Optimizer.TableRecordPoint = RsTable.RecordPointer
              Dim Row As New clsRow_Prp(Table, RsTable, Me)
              ' Valid reports failure by returning an Exception. A non-Nothing result ends the run
              ' for every remaining table and step, and it is not logged here.
              Dim [Error] As Exception = Row.Valid(TargetConnection, Me, DecodeTables)
              If Not [Error] Is Nothing Then
                EseguiPropagazione = False
                Exit Do
              End If
              Try
                ' Rewrites the parent link in the target using decoded ids. For example, source
                ' category 5 with parent 2, where decode maps 5 to 40 and 2 to 31, runs an update
                ' that sets parent 31 on category 40. A null parent is read as 0 through NVL.
                If Table.TableName = "CATEGORIA_ARTICOLI" Then
                  If Not RsTable.Fields("idcategoria").IsNull AndAlso RsTable.Fields("idcategoria").Value > 0 Then
                    Dim IL_ID As Long = RsTable.Fields("idcategoria").Value
                    Dim IL_ID_PADRE As Long = 0
                    Dim Sql_1 As String = "select NVL(IDCATEGORIA_PADRE,0) AS IDCATEGORIA_PADRE from CATEGORIA_ARTICOLI where IDCATEGORIA = :pIDCATEGORIA"
                    Dim Rs_1 As IRecordSet = SourceConnection.ExecuteQuery(Sql_1, New clsParameters(":pIDCATEGORIA", IL_ID))
                    If Not Rs_1.EOF AndAlso Not Rs_1.Fields("IDCATEGORIA_PADRE").IsNull Then
                      IL_ID_PADRE = Rs_1.Fields("IDCATEGORIA_PADRE").Value
                      Dim minId As Long = clsTable_Prp.GetDecodeFiliale(TargetConnection, "CATEGORIA_ARTICOLI", "IDCATEGORIA", RsTable.Fields("idcategoria").Value)
                      Dim minIdPadre As Long = clsTable_Prp.GetDecodeFiliale(TargetConnection, "CATEGORIA_ARTICOLI", "IDCATEGORIA", IL_ID_PADRE)
                      ' The update needs a positive decoded id for the row; a decoded parent of 0
                      ' is accepted.
                      If minId > 0 And minIdPadre >= 0 Then
                        Dim Sql_2 As String = "update CATEGORIA_ARTICOLI set IDCATEGORIA_PADRE = :pIDCATEGORIA_PADRE where IDCATEGORIA = :pIDCATEGORIA"
                        Dim _params As New clsParameters
                        _params.Add(":pIDCATEGORIA_PADRE", minIdPadre)
                        _params.Add(":pIDCATEGORIA", minId)
                        TargetConnection.ExecuteNonQuery(Sql_2, _params, True)
                      End If
                    End If
                    Rs_1.Close()
                  End If
                End If
              Catch ex As Exception
                ' Errors in the parent update are only logged, and the loop moves on to the next
                ' row.
                Optimizer.SendOutput("Errore propagazione categorie padre" & Table.TableName, ex, clsOptiomizer_Prp.DefLevelMessage.Info, True)
              End Try


              RsTable.MoveNext()
            Loop
            RsTable.Close()

            'situazione di errore durante lavorazione precedente
            If EseguiPropagazione Then
              Try
                If Table.IsTableDecodeFiliale Then
                  Optimizer.SendOutput("Rilettura decodifiche " & Table.TableName, Nothing, clsOptiomizer_Prp.DefLevelMessage.Debug, True)
                  ' Rereads this table's decode entries into the shared DecodeTables once all its
                  ' rows are done, before later tables are processed.
                  Table.InitDecodeFiliale(TargetConnection, DecodeTables)
                End If
              Catch _bEx As Exception
                Optimizer.SendOutput("Errore rilettura decidifiche" & Table.TableName, _bEx, clsOptiomizer_Prp.DefLevelMessage.Info, True)
              End Try
            End If

            If EseguiPropagazione Then
              Try
                If Table.TableName = "CATEGORIA_ARTICOLI" Then
                  ' Any category left without a parent in the target is set to parent 0.
                  Dim sUpdate As String = "update CATEGORIA_ARTICOLI set IDCATEGORIA_PADRE = 0 where IDCATEGORIA_PADRE is null"
                  TargetConnection.ExecuteNonQuery(sUpdate, True)
                End If
              Catch ex As Exception
                Optimizer.SendOutput("Errore durante assegnazione valore 0 categoria padre per valori nulli", ex, clsOptiomizer_Prp.DefLevelMessage.Info, True)
              End Try
            End If

            If Not EseguiPropagazione Then
              ' Skips all remaining tables once a row has failed.
              Exit For
            End If
          End If
        Next

        If EseguiPropagazione Then
          ' The follow-up steps run in this fixed order, and each one runs only if all before it
          ' returned True.
          EseguiPropagazione = EseguiPropagazioneProprietaGenerali()
        End If
        If EseguiPropagazione Then
          EseguiPropagazione = EseguiPropagazioneListini()
        End If
        If EseguiPropagazione Then
          EseguiPropagazione = PropagazioneDistintaBase()
        End If
        If EseguiPropagazione Then
          EseguiPropagazione = EseguiPropagazioneFornitoriAbituali()
        End If
        If EseguiPropagazione Then
          EseguiPropagazione = EseguiPropagazioneStampantiComande()
        End If
        If EseguiPropagazione Then
          EseguiPropagazione = PropagazioneImmagini()
        End If
        If EseguiPropagazione Then
          EseguiPropagazione = PropagazioneTastiere()
        End If
        If EseguiPropagazione Then
          EseguiPropagazione = FunzioniPropagator()
        End If
        If EseguiPropagazione Then
          Try
            ' Forces the progress display to a finished state, with the counter at its maximum and
            ' the record position at 100 of 100.
            Optimizer.MacroContatore = Optimizer.MacroContatoreLen
            Optimizer.CurrentTable = ""
            Optimizer.TableRecordCounter = 100
            Optimizer.TableRecordPoint = 100
            Optimizer.SendOutput("Propagazione terminata", Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, True)
          Catch _bEx As Exception

          End Try
        End If
        Try

          ' The log file is deleted only after a fully successful run, so a failed run keeps it.
          If EseguiPropagazione AndAlso Optimizer.cFileLog.Trim <> "" Then
            If File.Exists(Optimizer.cFileLog) Then
              File.Delete(Optimizer.cFileLog)
            End If
          End If
        Catch _bEx As Exception

        End Try
      Catch ex As Exception
        ' Any unexpected exception in the run is logged and marks the whole run as failed.
        Optimizer.SendOutput("Errore in esecuzione propagazione", ex, clsOptiomizer_Prp.DefLevelMessage.Info, True)
        EseguiPropagazione = False
      End Try
      Optimizer.Working = False
    End Function
    ''' <summary>
    ''' Guarantees a DECODE_FILIALE entry for CATEGORIA_ARTICOLI / IDCATEGORIA_PADRE with IDSOURCE 0
    ''' and IDFILIALE 0. It inserts the entry when missing and turns a null IDFILIALE into 0, but
    ''' leaves any other existing value unchanged.
    ''' </summary>
    Private Sub CheckCategoriaArticoliPadre()
      Dim Sql As String = ""
      Sql = "select * from DECODE_FILIALE where TABLE_NAME = 'CATEGORIA_ARTICOLI' and COLUMN_NAME = 'IDCATEGORIA_PADRE' and IDSOURCE = 0"
      Dim Rs As IRecordSet = TargetConnection.ExecuteQuery(Sql)
      If Rs.EOF Then
        Sql = "insert into DECODE_FILIALE (TABLE_NAME, COLUMN_NAME, IDSOURCE, IDFILIALE) values ('CATEGORIA_ARTICOLI','IDCATEGORIA_PADRE', 0, 0)"
        TargetConnection.ExecuteNonQuery(Sql, True)
      Else
        If Rs.Fields("idfiliale").IsNull Then
          Sql = "update DECODE_FILIALE set IDFILIALE = 0 WHERE TABLE_NAME = 'CATEGORIA_ARTICOLI' and COLUMN_NAME = 'IDCATEGORIA_PADRE' and IDSOURCE = 0"
          TargetConnection.ExecuteNonQuery(Sql, True)
        End If
      End If
      Rs.Close()
    End Sub
  End Class


End Module
