' Loads, caches, saves and expands a bill of materials kept as rows of the distinta_base table,
' where every component row of one bill shares an iddistinta. An instance is built from a bill id,
' from a parent article (choosing the highest bill id valid now), or by copying another instance.
' When the shared buffer is on, construction copies a buffered instance if one exists; otherwise
' it reads the database and registers itself. Component rows sit in a Collection keyed by row
' number. SaveDistintaBase writes them as a new version, UpdateDistintaBase rewrites them in
' place, and both rebuild DISTINTA_BASE_ESPANSA in the same transaction. AllComponenti walks
' nested bills to list components with scaled quantities.
Imports priradex.data

Namespace ClassiArticoli
Public Class clsDistintaBase
  Private nIdDistinta As Long = 0
  Private nIdArticoloPadre As Long = 0
  Private nIdSerialePadre As Long = 0
  ''' <summary>
  ''' A Date set to Nothing holds the type's default value, and the whole class compares against
  ''' Nothing to mean "no date".
  ''' </summary>
  Private dInizioValidita As Date = Nothing
  ''' <summary>
  ''' Nothing here means the bill is open-ended; the save paths turn it into SQL null or sysdate
  ''' depending on the statement.
  ''' </summary>
  Private dFineValidita As Date = Nothing
  ''' <summary>
  ''' Items are clsRigaDistintaBase rows keyed by their RigaDistinta text, so two rows with the same
  ''' row number cannot both be added.
  ''' </summary>
  Private oComponenti As New Collection
  Private oConnection As Priradex.Data.IConnection
  ''' <summary>
  ''' Set by the load paths only when a matching database row is found, and copied between instances
  ''' through the Exist property.
  ''' </summary>
  Private lExistDistintaBase As Boolean = False

  ''' <summary>
  ''' Reads the parent ids before the rows because LoadComponentiDistintaBase passes
  ''' nIdArticoloPadre and nIdSerialePadre to each row it builds. On a buffer hit, no database
  ''' access happens.
  ''' </summary>
  Public Sub New(ByVal Connection As Priradex.Data.IConnection, ByVal IdDistinta As Long)
    oConnection = Connection
    nIdDistinta = IdDistinta
    If clsBufferDistintaBase.DistintaBaseBuffered Then
      If clsBufferDistintaBase.ExistDistintaBase(IdDistinta) Then
        NewFromDistintaBase(clsBufferDistintaBase.GetDistintaBase(IdDistinta))
        ' Leaving here skips both the database reads and a second registration of the same id in
        ' the buffer.
        Exit Sub
      End If
    End If
    Call InitArticoloFromIdDistinta()
    Call LoadComponentiDistintaBase()
    If clsBufferDistintaBase.DistintaBaseBuffered Then
      ' Registered only after loading, so later constructions with this id can copy a fully loaded
      ' instance.
      Call clsBufferDistintaBase.SetDistintaBase(Me)
    End If
  End Sub
  ''' <summary>
  ''' Takes the source's connection only when this instance has none, so a connection passed to a
  ''' constructor is kept. Rows are cloned and added to the current collection without clearing it,
  ''' so the collection must not already hold the same row numbers.
  ''' </summary>
  Private Sub NewFromDistintaBase(ByVal DistintaBase As clsDistintaBase)
    If oConnection Is Nothing Then Me.Connection = DistintaBase.Connection
    Me.IdDistinta = DistintaBase.IdDistinta
    Me.IdArticoloPadre = DistintaBase.IdArticoloPadre
    Me.IdserialePadre = DistintaBase.IdserialePadre
    Me.InizioValidita = DistintaBase.InizioValidita
    Me.FineValidita = DistintaBase.FineValidita
    Me.Exist = DistintaBase.Exist
    For Each oRigaDistinta As clsRigaDistintaBase In DistintaBase.Componenti
      Me.Componenti.Add( _
        oRigaDistinta.CloneRigaDistinta, _
        oRigaDistinta.RigaDistinta.ToString, _
        , _
        )
    Next
  End Sub
  ''' <summary>
  ''' Resolves the bill from the parent article. The serial id is stored but plays no part in
  ''' choosing the bill.
  ''' </summary>
  Public Sub New(ByVal Connection As Priradex.Data.IConnection, ByVal IdArticolo As Long, ByVal IdSeriale As Long)
    oConnection = Connection
    nIdArticoloPadre = IdArticolo
    nIdSerialePadre = IdSeriale
    Call InitIdDistintaFromArticolo()
  End Sub
  ''' <summary>
  ''' HandlerLoad is invoked once per row read from the database; when the bill comes from the
  ''' buffer, no rows are read and the handler is never called.
  ''' </summary>
  Public Sub New(ByVal Connection As Priradex.Data.IConnection, ByVal IdArticolo As Long, ByVal IdSeriale As Long, HandlerLoad As EventHandler)
    oConnection = Connection
    nIdArticoloPadre = IdArticolo
    nIdSerialePadre = IdSeriale
    Call InitIdDistintaFromArticolo(HandlerLoad)
  End Sub
  ''' <summary>
  ''' Copies the given instance's data, including its Exist flag, while keeping the supplied
  ''' connection. If that connection is Nothing, the source's connection is used.
  ''' </summary>
  Public Sub New(ByVal Connection As Priradex.Data.IConnection, ByVal DistintaBase As clsDistintaBase)
    oConnection = Connection
    Call NewFromDistintaBase(DistintaBase)
  End Sub
  ''' <summary>
  ''' Each failure is swallowed inside the loop, so one failing item does not stop the remaining
  ''' ones.
  ''' </summary>
  Public Sub Dispose()
    Try
      If oComponenti IsNot Nothing Then
        For Each oArt As clsArticolo In oComponenti
          Try
            oArt.Dispose()
          Catch ex As Exception

          End Try
        Next
      End If
    Catch ex As Exception

    End Try
  End Sub
  ''' <summary>
  ''' Only the first returned row is read for the parent ids. If the query fails or finds nothing,
  ''' Exist stays False and the parent ids keep their earlier values.
  ''' </summary>
  Private Sub InitArticoloFromIdDistinta()
    lExistDistintaBase = False
    Try
      Dim sSQL As String = "select IDARTICOLO_PADRE, IDSERIALE_PADRE from distinta_base where iddistinta = :pIDDISTINTA"
      Dim oRecordSet As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(sSQL, New Priradex.Data.clsParameters(":pIDDISTINTA", nIdDistinta))
      If Not oRecordSet.EOF Then
        lExistDistintaBase = True
        nIdArticoloPadre = oRecordSet.Fields("idarticolo_padre").Value
        nIdSerialePadre = oRecordSet.Fields("idseriale_padre").Value
      End If
      oRecordSet.Close()
    Catch ex As Exception

    End Try
  End Sub
  ''' <summary>
  ''' The max() aggregate returns one row even when no bill matches, with a null value, which is why
  ''' the null check decides whether a bill exists. For example, if bills 10 and 12 for the same
  ''' article are both valid now, 12 is chosen.
  ''' </summary>
  Private Sub InitIdDistintaFromArticolo(Optional HandlerLoad As EventHandler = Nothing)
    lExistDistintaBase = False
    Try
      Dim sSQL As String = ""

      sSQL = "select"
      sSQL += " max(iddistinta) as iddistinta"
      sSQL += " from"
      sSQL += " distinta_base"
      sSQL += " where"
      sSQL += " idarticolo_padre = :pIDARTICOLO_PADRE"
      sSQL += " and"
      sSQL += " ("
      sSQL += "  sysdate >= distinta_base.inizio_validita"
      sSQL += "  and"
      sSQL += "  ("
      sSQL += "   fine_validita is null"
      sSQL += "   or"
      sSQL += "   sysdate <= fine_validita"
      sSQL += "  )"
      sSQL += " )"


      Dim oRecordSet As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(sSQL, New Priradex.Data.clsParameters(":pIDARTICOLO_PADRE", nIdArticoloPadre))
      If Not oRecordSet.EOF Then
        ' With no valid bill, the id drops to 0 and any rows held are discarded.
        If oRecordSet.Fields("iddistinta").IsNull Then
          lExistDistintaBase = False
          nIdDistinta = 0
          Componenti.Clear()
        Else
          lExistDistintaBase = True
          nIdDistinta = oRecordSet.Fields("iddistinta").Value
          If clsBufferDistintaBase.DistintaBaseBuffered Then
            If clsBufferDistintaBase.ExistDistintaBase(nIdDistinta) Then
              ' On a buffer hit, the parent ids, dates and Exist are overwritten from the buffered
              ' instance and its rows are cloned in.
              NewFromDistintaBase(clsBufferDistintaBase.GetDistintaBase(nIdDistinta))
            Else
              ' The handler is passed on only on this path and the unbuffered one below.
              Call LoadComponentiDistintaBase(HandlerLoad)
              Call clsBufferDistintaBase.SetDistintaBase(Me)
            End If
          Else
            Call LoadComponentiDistintaBase(HandlerLoad)
          End If
        End If
      Else
        lExistDistintaBase = False
      End If
      oRecordSet.Close()
    Catch ex As Exception

    End Try
  End Sub
  ''' <summary>
  ''' Rows load in riga_distinta order. The validity fields are overwritten on every row, so the
  ''' last row's dates remain. Any exception ends loading with no error, keeping the rows read so
  ''' far and marking the bill as not existing.
  ''' </summary>
  Private Sub LoadComponentiDistintaBase(Optional HandlerLoad As EventHandler = Nothing)
    oComponenti.Clear()
    Try
      Dim sSQL As String = "select * from distinta_base where iddistinta = :pIDDISTINTA order by riga_distinta"
      Dim oRecordSet As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(sSQL, New Priradex.Data.clsParameters(":pIDDISTINTA", nIdDistinta))
      ' Row objects are built one at a time in the loop below.
      Dim oRigaDistintaBase As clsRigaDistintaBase = Nothing
      ' Holds the parent article object taken from the first built row.
      Dim oArticoloCaricato As clsArticolo = Nothing
      While Not oRecordSet.EOF
        dInizioValidita = oRecordSet.Fields("inizio_validita").Value
        If oRecordSet.Fields("fine_validita").IsNull Then
          dFineValidita = Nothing
        Else
          dFineValidita = oRecordSet.Fields("fine_validita").Value
        End If
        ' The end date picks the constructor overload. An open-ended row uses the overload without
        ' an end date and passes the row number as a Long; the other overload receives it as text.
        If dFineValidita = Nothing Then
          ' The first row is built from the parent id. Every later row receives the parent article
          ' object taken from that first row instead.
          If oArticoloCaricato Is Nothing Then
            oRigaDistintaBase = New clsRigaDistintaBase( _
                          oConnection, _
                          nIdDistinta, _
                          nIdArticoloPadre, _
                          nIdSerialePadre, _
                          oRecordSet.Fields("idarticolo").Value.ToString, _
                          oRecordSet.Fields("idseriale").Value.ToString, _
                          oRecordSet.Fields("idudm").Value.ToString, _
                          oRecordSet.Fields("scala_udm").Value.ToString, _
                          oRecordSet.Fields("qta").Value, _
                          oRecordSet.Fields("inizio_validita").Value, _
                          CLng(oRecordSet.Fields("riga_distinta").Value) _
                          )
          Else
            oRigaDistintaBase = New clsRigaDistintaBase( _
                          oConnection, _
                          nIdDistinta, _
                          oArticoloCaricato, _
                          nIdSerialePadre, _
                          oRecordSet.Fields("idarticolo").Value.ToString, _
                          oRecordSet.Fields("idseriale").Value.ToString, _
                          oRecordSet.Fields("idudm").Value.ToString, _
                          oRecordSet.Fields("scala_udm").Value.ToString, _
                          oRecordSet.Fields("qta").Value, _
                          oRecordSet.Fields("inizio_validita").Value, _
                          CLng(oRecordSet.Fields("riga_distinta").Value) _
                          )
          End If
        Else
          If oArticoloCaricato Is Nothing Then
            oRigaDistintaBase = New clsRigaDistintaBase( _
                          oConnection, _
                          nIdDistinta, _
                          nIdArticoloPadre, _
                          nIdSerialePadre, _
                          oRecordSet.Fields("idarticolo").Value.ToString, _
                          oRecordSet.Fields("idseriale").Value.ToString, _
                          oRecordSet.Fields("idudm").Value.ToString, _
                          oRecordSet.Fields("scala_udm").Value.ToString, _
                          oRecordSet.Fields("qta").Value, _
                          oRecordSet.Fields("inizio_validita").Value, _
                          oRecordSet.Fields("fine_validita").Value, _
                          oRecordSet.Fields("riga_distinta").Value.ToString _
                          )
          Else
            oRigaDistintaBase = New clsRigaDistintaBase( _
                           oConnection, _
                           nIdDistinta, _
                           oArticoloCaricato, _
                           nIdSerialePadre, _
                           oRecordSet.Fields("idarticolo").Value.ToString, _
                           oRecordSet.Fields("idseriale").Value.ToString, _
                           oRecordSet.Fields("idudm").Value.ToString, _
                           oRecordSet.Fields("scala_udm").Value.ToString, _
                           oRecordSet.Fields("qta").Value, _
                           oRecordSet.Fields("inizio_validita").Value, _
                           oRecordSet.Fields("fine_validita").Value, _
                           oRecordSet.Fields("riga_distinta").Value.ToString _
                           )
          End If
        End If
        If oArticoloCaricato Is Nothing Then
          oArticoloCaricato = oRigaDistintaBase.ArticoloPadre
        End If
        ' A duplicate row number makes Add raise an error, which lands in the catch below and
        ' stops loading.
        oComponenti.Add( _
          oRigaDistintaBase, _
          oRigaDistintaBase.RigaDistinta.ToString, _
          , _
          )
        ' The handler runs after the row is stored. It receives the row as sender and Nothing as
        ' event data.
        If HandlerLoad IsNot Nothing Then
          HandlerLoad(oRigaDistintaBase, Nothing)
        End If
        oRecordSet.MoveNext()
      End While
      oRecordSet.Close()
    Catch ex As Exception
      lExistDistintaBase = False

    End Try
  End Sub
  ''' <summary>
  ''' Rewrites both validity dates on every row of this bill and commits at once. The in-memory
  ''' dates are not changed. A missing start becomes the client's current time; a missing end
  ''' becomes null. The result is False only when an exception occurs; matching zero rows still
  ''' returns True.
  ''' </summary>
  Public Function UpdateValidita(ByVal dInizio As Date, ByVal dFine As Date) As Boolean
    UpdateValidita = True
    Dim sSQL As String = ""
    Dim sInizio As String = ""
    Dim sFine As String = ""
    Try
      If dInizio = Nothing Then
        ' The .NET pattern "dd-MM-yyyy HH.mm.ss" yields day-month-year with dots between the time
        ' parts, which matches the Oracle mask DD-MM-YYYY HH24.MI.SS given to to_date.
        sInizio = "to_date('" & Format(Now, "dd-MM-yyyy HH.mm.ss") & "','DD-MM-YYYY HH24.MI.SS')"
      Else
        sInizio = "to_date('" & Format(dInizio, "dd-MM-yyyy HH.mm.ss") & "','DD-MM-YYYY HH24.MI.SS')"
      End If
      If dFine = Nothing Then
        sFine = "null"
      Else
        sFine = "to_date('" & Format(dFine, "dd-MM-yyyy HH.mm.ss") & "','DD-MM-YYYY HH24.MI.SS')"
      End If
      sSQL = "update distinta_base"
      sSQL += " set"
      sSQL += " inizio_validita = " & sInizio & ","
      sSQL += " fine_validita = " & sFine
      sSQL += " where"
      sSQL += " iddistinta = " & nIdDistinta.ToString
      oConnection.ExecuteNonQuery(sSQL, False)
      oConnection.ExecuteNonQuery("commit", False)
      UpdateValidita = True
    Catch ex As Exception
      UpdateValidita = False
    End Try
  End Function
  ''' <summary>
  ''' Saves the rows as a new bill version. It draws a new id from the sequence, closes the current
  ''' bill, inserts every held row under the new id with the given dates, and rebuilds the expanded
  ''' table. All of this except the sequence read runs in one transaction.
  ''' </summary>
  Public Function SaveDistintaBase(ByVal dInizio As Date, ByVal dFine As Date, Optional HandlerSave As EventHandler = Nothing) As Boolean
    SaveDistintaBase = True
    Try
      Dim sSQL As String = ""
      Dim oRecordSet As Priradex.Data.IRecordSet = Nothing
      Dim nNewIdDistinta As Long = 0
      Dim nOldIdDistinta As Long = nIdDistinta
      Dim dOldInizio As Date = dInizioValidita
      Dim dOldFine As Date = dFineValidita
      Dim sInizio As String = ""
      Dim sFine As String = ""

      sSQL = "select seq_iddistinta.nextval as new_iddistinta from dual"
      oRecordSet = oConnection.ExecuteQuery(sSQL)
      If Not oRecordSet.EOF Then
        If Not oRecordSet.Fields("new_iddistinta").Value Then
          nNewIdDistinta = oRecordSet.Fields("new_iddistinta").Value
        End If
      End If
      oRecordSet.Close()

      SaveDistintaBase = (nNewIdDistinta > 0)

      ' The sequence value is read before the transaction starts, so a rollback does not return
      ' it.
      oConnection.BeginTransaction()
      Try
        ' An instance with id 0 has no stored bill to close, so only the inserts run.
        If nIdDistinta > 0 Then
          If dInizioValidita = Nothing Then
            sInizio = "sysdate"
          Else
            sInizio = "to_date('" & Format(dInizioValidita, "dd-MM-yyyy HH.mm.ss") & "','DD-MM-YYYY HH24.MI.SS')"
          End If
          ' An open-ended current bill is closed at the database time. A bill with a stored end
          ' date gets that date written again.
          If dFineValidita = Nothing Then
            sFine = "sysdate"
          Else
            sFine = "to_date('" & Format(dFineValidita, "dd-MM-yyyy HH.mm.ss") & "','DD-MM-YYYY HH24.MI.SS')"
          End If
          sSQL = "update distinta_base"
          sSQL += " set "
          sSQL += " fine_validita = " & sFine
          sSQL += " where"
          sSQL += " iddistinta = " & nIdDistinta.ToString
          ' The affected-row count decides the result, so a stored id with no rows in the table
          ' yields False here.
          SaveDistintaBase = (oConnection.ExecuteNonQuery(sSQL, False) > 0)
        End If
        ' The object takes the new id and dates here, before the outcome of the transaction is
        ' known; a failed save gives the old ones back.
        nIdDistinta = nNewIdDistinta
        dInizioValidita = dInizio
        dFineValidita = dFine

        ' The new version starts at the database time when no start is given, and stays open-ended
        ' (null) when no end is given.
        If dInizioValidita = Nothing Then
          sInizio = "sysdate"
        Else
          sInizio = "to_date('" & Format(dInizioValidita, "dd-MM-yyyy HH.mm.ss") & "','DD-MM-YYYY HH24.MI.SS')"
        End If
        If dFineValidita = Nothing Then
          sFine = "null"
        Else
          sFine = "to_date('" & Format(dFineValidita, "dd-MM-yyyy HH.mm.ss") & "','DD-MM-YYYY HH24.MI.SS')"
        End If

        Dim nRigaDistinta As Long = 0
        Dim nIdArticolo As Long = 0
        Dim nIdSeriale As Long = 0
        Dim nIdUdm As Long = 0
        Dim nScalaUdm As Long = 0
        Dim nQuantita As Decimal = 0
        ' The handler is invoked before each row is written, with the row as sender.
        For Each oRigaDistintaBase As clsRigaDistintaBase In oComponenti
          If HandlerSave IsNot Nothing Then
            HandlerSave(oRigaDistintaBase, Nothing)
          End If
          ' Goes through text because RigaDistinta is converted to a string before becoming the
          ' Long row number.
          nRigaDistinta = CType(oRigaDistintaBase.RigaDistinta.ToString, Long)
          nIdArticolo = oRigaDistintaBase.IdArticolo
          nIdSeriale = oRigaDistintaBase.IdSeriale
          nIdUdm = oRigaDistintaBase.Udm.IdUdm
          nScalaUdm = oRigaDistintaBase.ScalaUdm.ScalaUdm
          nQuantita = oRigaDistintaBase.Qta
          
          sSQL = "insert into DISTINTA_BASE "
          sSQL += " ( "
          sSQL += " IDDISTINTA, "
          sSQL += " RIGA_DISTINTA, "
          sSQL += " IDARTICOLO_PADRE, "
          sSQL += " IDSERIALE_PADRE, "
          sSQL += " IDARTICOLO, "
          sSQL += " IDSERIALE, "
          sSQL += " IDUDM, "
          sSQL += " SCALA_UDM, "
          sSQL += " QTA, "
          sSQL += " INIZIO_VALIDITA, "
          sSQL += " FINE_VALIDITA) "
          sSQL += " values ("
          ' Rows go in under the new id, and the parent ids are taken from the instance, not from
          ' each row.
          sSQL += " " & nNewIdDistinta.ToString & ","
          sSQL += " " & nRigaDistinta.ToString & ","
          sSQL += " " & nIdArticoloPadre.ToString & ","
          sSQL += " " & nIdSerialePadre.ToString & ","
          sSQL += " " & nIdArticolo.ToString & ","
          sSQL += " " & nIdSeriale.ToString & ","
          sSQL += " " & nIdUdm.ToString & ","
          sSQL += " " & nScalaUdm.ToString & ","
          ' Decimal text follows the current culture, so a comma separator is swapped for the dot
          ' SQL expects. For example, 2,5 becomes 2.5.
          sSQL += " " & nQuantita.ToString.Replace(",", ".") & ","
          sSQL += " " & sInizio & ","
          sSQL += " " & sFine
          sSQL += " )"

          ' Stops at the first insert that reports zero rows. The rollback below then also undoes
          ' earlier inserts and the closing update.
          SaveDistintaBase = (oConnection.ExecuteNonQuery(sSQL, False) > 0)
          If Not SaveDistintaBase Then
            Exit For
          End If
        Next

        If SaveDistintaBase Then
          Try
            Dim sSQLVistaNonQuery = ""

            ' Runs inside the open transaction, so a failed refill rolls back together with the
            ' bill rows.
            sSQLVistaNonQuery = "DELETE FROM DISTINTA_BASE_ESPANSA"
            oConnection.ExecuteQuery(sSQLVistaNonQuery)

            ' The expanded table is fully regenerated from F_LISTA_DISTINTE_PERIODO after every
            ' successful write, not updated only for this bill.
            sSQLVistaNonQuery = "insert into DISTINTA_BASE_ESPANSA select * from TABLE(F_LISTA_DISTINTE_PERIODO) order by IDDISTINTA, RIGA_DISTINTA"
            oConnection.ExecuteQuery(sSQLVistaNonQuery)

          Catch ex As Exception
            SaveDistintaBase = False
          End Try
        End If

        ' On failure, the id and dates revert to their values before the save. The held rows are
        ' not touched on either path.
        If SaveDistintaBase Then
          oConnection.EndTransaction()
        Else
          nIdDistinta = nOldIdDistinta
          dInizioValidita = dOldInizio
          dFineValidita = dOldFine
          oConnection.RollBack()
        End If
      Catch ex As Exception
        ' Any error after the transaction began restores the same state as a failed result does.
        nIdDistinta = nOldIdDistinta
        dInizioValidita = dOldInizio
        dFineValidita = dOldFine
        oConnection.RollBack()
        SaveDistintaBase = False
      End Try
    Catch ex As Exception
      ' Reached when the sequence query fails, before any transaction exists.
      SaveDistintaBase = False
    End Try
  End Function
  ''' <summary>
  ''' Replaces the stored rows of the current id with the held rows, using the instance's current
  ''' dates. Id and dates never change here, so nothing needs restoring on failure. With an empty
  ''' collection, the delete still runs and the result stays True, so the bill is left with no rows.
  ''' </summary>
  Public Function UpdateDistintaBase(Optional HandlerSave As EventHandler = Nothing) As Boolean
    UpdateDistintaBase = True
    Try
      Dim sSQL As String = ""
      Dim sInizio As String = ""
      Dim sFine As String = ""

      oConnection.BeginTransaction()
      Try
        If dInizioValidita = Nothing Then
          sInizio = "sysdate"
        Else
          sInizio = "to_date('" & Format(dInizioValidita, "dd-MM-yyyy HH.mm.ss") & "','DD-MM-YYYY HH24.MI.SS')"
        End If
        If dFineValidita = Nothing Then
          sFine = "null"
        Else
          sFine = "to_date('" & Format(dFineValidita, "dd-MM-yyyy HH.mm.ss") & "','DD-MM-YYYY HH24.MI.SS')"
        End If

        'DELETE PRECEDENTI VALORI
        sSQL = "DELETE FROM DISTINTA_BASE WHERE IDDISTINTA = :pIDDISTINTA"
        ' The number of deleted rows is not checked, so an id with no stored rows simply gets
        ' fresh inserts.
        oConnection.ExecuteNonQuery(sSQL, New Priradex.Data.clsParameters(":pIDDISTINTA", IdDistinta), False)

        Dim nRigaDistinta As Long = 0
        Dim nIdArticolo As Long = 0
        Dim nIdSeriale As Long = 0
        Dim nIdUdm As Long = 0
        Dim nScalaUdm As Long = 0
        Dim nQuantita As Decimal = 0
        For Each oRigaDistintaBase As clsRigaDistintaBase In oComponenti
          If HandlerSave IsNot Nothing Then
            HandlerSave(oRigaDistintaBase, Nothing)
          End If
          nRigaDistinta = CType(oRigaDistintaBase.RigaDistinta.ToString, Long)
          nIdArticolo = oRigaDistintaBase.IdArticolo
          nIdSeriale = oRigaDistintaBase.IdSeriale
          nIdUdm = oRigaDistintaBase.Udm.IdUdm
          nScalaUdm = oRigaDistintaBase.ScalaUdm.ScalaUdm
          nQuantita = oRigaDistintaBase.Qta

          sSQL = "insert into DISTINTA_BASE "
          sSQL += " ( "
          sSQL += " IDDISTINTA, "
          sSQL += " RIGA_DISTINTA, "
          sSQL += " IDARTICOLO_PADRE, "
          sSQL += " IDSERIALE_PADRE, "
          sSQL += " IDARTICOLO, "
          sSQL += " IDSERIALE, "
          sSQL += " IDUDM, "
          sSQL += " SCALA_UDM, "
          sSQL += " QTA, "
          sSQL += " INIZIO_VALIDITA, "
          sSQL += " FINE_VALIDITA) "
          sSQL += " values ("
          ' Every row is written under the unchanged IdDistinta, so the bill keeps its identity
          ' across the rewrite.
          sSQL += " " & IdDistinta.ToString & ","
          sSQL += " " & nRigaDistinta.ToString & ","
          sSQL += " " & nIdArticoloPadre.ToString & ","
          sSQL += " " & nIdSerialePadre.ToString & ","
          sSQL += " " & nIdArticolo.ToString & ","
          sSQL += " " & nIdSeriale.ToString & ","
          sSQL += " " & nIdUdm.ToString & ","
          sSQL += " " & nScalaUdm.ToString & ","
          ' Same culture-neutral decimal conversion as in SaveDistintaBase.
          sSQL += " " & nQuantita.ToString.Replace(",", ".") & ","
          sSQL += " " & sInizio & ","
          sSQL += " " & sFine
          sSQL += " )"

          UpdateDistintaBase = (oConnection.ExecuteNonQuery(sSQL, False) > 0)
          If Not UpdateDistintaBase Then
            Exit For
          End If
        Next

        If UpdateDistintaBase Then
          Try
            Dim sSQLVistaNonQuery = ""

            sSQLVistaNonQuery = "DELETE FROM DISTINTA_BASE_ESPANSA"
            ' Same full regeneration of the expanded table as in SaveDistintaBase, inside this
            ' transaction.
            oConnection.ExecuteQuery(sSQLVistaNonQuery)

            sSQLVistaNonQuery = "insert into DISTINTA_BASE_ESPANSA select * from TABLE(F_LISTA_DISTINTE_PERIODO) order by IDDISTINTA, RIGA_DISTINTA"
            oConnection.ExecuteQuery(sSQLVistaNonQuery)

          Catch ex As Exception
            UpdateDistintaBase = False
          End Try
        End If

        If UpdateDistintaBase Then
          oConnection.EndTransaction()
        Else
          oConnection.RollBack()
        End If
      Catch ex As Exception
        oConnection.RollBack()
        UpdateDistintaBase = False
      End Try
    Catch ex As Exception
      UpdateDistintaBase = False
    End Try
  End Function
  ''' <summary>
  ''' Building with id 0 runs the id constructor first, so its lookup and, with buffering on, its
  ''' buffer registration for id 0 happen before the fields are overwritten. Exist is not copied and
  ''' keeps whatever that lookup set. Rows are cloned, not shared.
  ''' </summary>
  Public Function CloneDistintaBase() As clsDistintaBase
    Dim oDistintaBase As New clsDistintaBase(Connection, 0)
    oDistintaBase.Connection = Connection
    oDistintaBase.IdDistinta = IdDistinta
    oDistintaBase.IdArticoloPadre = IdArticoloPadre
    oDistintaBase.IdserialePadre = IdserialePadre
    oDistintaBase.InizioValidita = InizioValidita
    oDistintaBase.FineValidita = FineValidita
    If Componenti IsNot Nothing Then
      For Each oRigaDistintaBase As clsRigaDistintaBase In Componenti
        oDistintaBase.Componenti.Add( _
          oRigaDistintaBase.CloneRigaDistinta, _
          oRigaDistintaBase.RigaDistinta.ToString, _
          , _
          )
      Next
    End If
    Return oDistintaBase
  End Function
  ''' <summary>
  ''' The setter replaces the whole collection. The save methods and clones iterate it as
  ''' clsRigaDistintaBase items, so any other item type causes an error there.
  ''' </summary>
  Property Componenti() As Collection
    Get
      Return oComponenti
    End Get
    Set(ByVal Comps As Collection)
      oComponenti = Comps
    End Set
  End Property
  Property InizioValidita() As Date
    Get
      Return dInizioValidita
    End Get
    Set(ByVal Inizio As Date)
      dInizioValidita = Inizio
    End Set
  End Property
  Property FineValidita() As Date
    Get
      Return dFineValidita
    End Get
    Set(ByVal Fine As Date)
      dFineValidita = Fine
    End Set
  End Property
  Property IdDistinta() As Long
    Get
      Return nIdDistinta
    End Get
    Set(ByVal Value As Long)
      nIdDistinta = Value
    End Set
  End Property
  Property IdArticoloPadre() As Long
    Get
      Return nIdArticoloPadre
    End Get
    Set(ByVal IdArticolo As Long)
      nIdArticoloPadre = IdArticolo
    End Set
  End Property
  Property IdserialePadre() As Long
    Get
      Return nIdSerialePadre
    End Get
    Set(ByVal idseriale As Long)
      nIdSerialePadre = idseriale
    End Set
  End Property
  Property Connection() As Priradex.Data.IConnection
    Get
      Return oConnection
    End Get
    Set(ByVal connector As Priradex.Data.IConnection)
      oConnection = connector
    End Set
  End Property
  ''' <summary>
  ''' Writable from outside, and copied as-is by NewFromDistintaBase.
  ''' </summary>
  Property Exist() As Boolean
    Get
      Return lExistDistintaBase
    End Get
    Set(ByVal Value As Boolean)
      lExistDistintaBase = Value
    End Set
  End Property
  ''' <summary>
  ''' Expands the parent article's current bill, as loaded through that article rather than from
  ''' this instance's rows, into a flat collection. Quantities are scaled by Quantita and by the
  ''' quantities of every enclosing row. Rows that lead into a non-empty sub-bill are removed at the
  ''' end, so only components without their own bill remain.
  ''' </summary>
  Public Overloads ReadOnly Property AllComponenti(ByVal Quantita As Decimal, Optional ByVal dDataVendita As Date = Nothing) As Collection
    Get
      Dim oReturn As New Collection


      ' The next three collections act as parallel stacks, with the top at the last index: parent
      ' article, parent quantity and bill path. They are pushed when descending and popped when a
      ' level is finished.
      Dim oArticoli As New Collection

      Dim oPadre As New Collection
      Dim oQtaPadre As New Collection


      Dim oArticoloActual As clsArticolo = Nothing
      Dim oArticoloCaricato As clsArticolo = Nothing
      Dim oRigaDistinta As clsRigaDistintaBase = Nothing
      ' This local shadows the field and only drives the loop; the instance's Exist is not
      ' touched.
      Dim lExistDistintaBase As Boolean = False

      ' Keys of rows that were descended into, removed from the result after the walk.
      Dim oComponentiInseriti As New Collection

      Dim oCompActual As clsRigaDistintaBase = Nothing

      ' Caches last-inventory lookups per component article id, so each article is queried once
      ' per call.
      Dim oScaricoComponentiInventario As New Collection

      ' A buffered result is used only without a sale date. AndAlso ensures the buffer is not
      ' queried otherwise.
      If clsBufferDistintaBase.DistintaBaseBuffered AndAlso dDataVendita = Nothing AndAlso clsBufferDistintaBase.ExistDistintaBaseCalculated(IdDistinta, Quantita) Then
        oReturn = clsBufferDistintaBase.GetDistintaBaseCalculated(IdDistinta, Quantita)
      Else

        If clsBufferDistintaBase.DistintaBaseBuffered Then
          Dim oArt As clsArticolo = Nothing
          Try
            ' A failed lookup is ignored and treated as absent.
            oArt = clsSingletonCollection.Objects("ARTICOLO_RIGA_DISTINTA_BASE", nIdArticoloPadre.ToString)
          Catch ex As Exception
          End Try

          If oArt IsNot Nothing Then
            ' The shared cached article is wrapped in a new clsArticolo instead of being walked
            ' directly.
            oArticoloActual = New clsArticolo(oArt, False)
          Else
            oArticoloActual = New clsArticolo(nIdArticoloPadre, Connection)
            clsSingletonCollection.Objects("ARTICOLO_RIGA_DISTINTA_BASE", nIdArticoloPadre.ToString) = oArticoloActual
          End If
        Else
          oArticoloActual = New clsArticolo(nIdArticoloPadre, Connection)
        End If
        lExistDistintaBase = oArticoloActual.LoadDistintaBase(0)
        If lExistDistintaBase Then
          lExistDistintaBase = oArticoloActual.DistintaBase.Exist AndAlso (oArticoloActual.DistintaBase.Componenti.Count > 0)
        End If

        If lExistDistintaBase Then

          Dim ind As Long = 1
          Dim QuantitaPadre As Decimal = Quantita
          ' Path of bill ids from the root. Result keys are "path#row": with root bill 7, row 2 is
          ' "7#2", and after descending into bill 9, its row 1 is "7+9#1".
          Dim IdDistintaBase As String = IdDistinta.ToString

          While lExistDistintaBase

            oRigaDistinta = oArticoloActual.DistintaBase.Componenti.Item(ind)

            ' Already-listed rows are skipped. This is also how resuming a parent level at ind = 1
            ' after a pop passes over the rows handled before descending.
            If Not oReturn.Contains(IdDistintaBase & "#" & oRigaDistinta.RigaDistinta.ToString) Then
              oCompActual = New clsRigaDistintaBase(Connection, oRigaDistinta)

              If dDataVendita = Nothing Then
                ' Converts from the row's unit scale to the article's and multiplies by the
                ' accumulated parent quantity. For example, Qta 2, row scale 3, article scale 0
                ' and parent quantity 5 give 2 × 10^3 × 5 = 10000.
                oCompActual.Qta = oCompActual.Qta * 10 ^ (oCompActual.ScalaUdm.ScalaUdm - oCompActual.Articolo.ScalaUdm.ScalaUdm) * QuantitaPadre
              Else

                Dim oArticoloUltimoInventario As clsArticoloUltimoInventario = Nothing

                If oScaricoComponentiInventario.Contains(oCompActual.Articolo.IdArticolo.ToString) Then
                  oArticoloUltimoInventario = oScaricoComponentiInventario(oCompActual.Articolo.IdArticolo.ToString)
                Else
                  oArticoloUltimoInventario = New clsArticoloUltimoInventario(oCompActual.Articolo.IdArticolo, Connection)
                  oScaricoComponentiInventario.Add(oArticoloUltimoInventario, oArticoloUltimoInventario.IdArticolo.ToString)
                End If

                If oArticoloUltimoInventario.DataUltimoInventario = Nothing Then
                  oCompActual.Qta = oCompActual.Qta * 10 ^ (oCompActual.ScalaUdm.ScalaUdm - oCompActual.Articolo.ScalaUdm.ScalaUdm) * QuantitaPadre
                Else
                  ' With a sale date, a component counts only if the sale falls after its last
                  ' inventory; otherwise its quantity is 0. An article with no inventory date
                  ' always counts.
                  If dDataVendita > oArticoloUltimoInventario.DataUltimoInventario Then
                    oCompActual.Qta = oCompActual.Qta * 10 ^ (oCompActual.ScalaUdm.ScalaUdm - oCompActual.Articolo.ScalaUdm.ScalaUdm) * QuantitaPadre
                  Else
                    oCompActual.Qta = 0
                  End If
                End If

              End If

              oReturn.Add(oCompActual, IdDistintaBase & "#" & oCompActual.RigaDistinta.ToString)
              oArticoloCaricato = New clsArticolo(oRigaDistinta.Articolo, False)
              oArticoloCaricato.Connection = Connection
              ' A component with a non-empty bill of its own becomes the new level. The current
              ' state is pushed first so the walk can return to it.
              If oArticoloCaricato.LoadDistintaBase(0) AndAlso oArticoloCaricato.DistintaBase.Exist AndAlso (oArticoloCaricato.DistintaBase.Componenti.Count > 0) Then
                oArticoli.Add(oArticoloActual)
                oQtaPadre.Add(QuantitaPadre)
                oPadre.Add(IdDistintaBase)

                oComponentiInseriti.Add(IdDistintaBase & "#" & oCompActual.RigaDistinta.ToString, IdDistintaBase & "#" & oCompActual.RigaDistinta.ToString)

                oArticoloActual = New clsArticolo(oArticoloCaricato, False)
                ' The child level's multiplier uses the row's unscaled quantity. For example,
                ' parent quantity 4 and row Qta 3 give 12 for every row of the sub-bill.
                QuantitaPadre = oRigaDistinta.Qta * QuantitaPadre
                IdDistintaBase = IdDistintaBase & "+" & oArticoloActual.DistintaBase.IdDistinta.ToString
                ' The child bill is walked from its first row.
                ind = 1
              Else
                ind = ind + 1
                ' Past the last row, the walk either pops back to the parent level or ends when
                ' the stacks are empty.
                If ind > oArticoloActual.DistintaBase.Componenti.Count Then
                  If oArticoli.Count > 0 Then
                    oArticoloActual = oArticoli.Item(oArticoli.Count)
                    QuantitaPadre = oQtaPadre.Item(oQtaPadre.Count)
                    IdDistintaBase = oPadre.Item(oPadre.Count)
                    ind = 1
                    oArticoli.Remove(oArticoli.Count)
                    oQtaPadre.Remove(oQtaPadre.Count)
                    oPadre.Remove(oPadre.Count)
                  Else
                    lExistDistintaBase = False
                  End If
                End If
              End If
            Else
              ' Same advance, pop-or-finish step as above, taken for a row that is already listed.
              ind = ind + 1
              If ind > oArticoloActual.DistintaBase.Componenti.Count Then
                If oArticoli.Count > 0 Then
                  oArticoloActual = oArticoli.Item(oArticoli.Count)
                  QuantitaPadre = oQtaPadre.Item(oQtaPadre.Count)
                  IdDistintaBase = oPadre.Item(oPadre.Count)
                  ind = 1
                  oArticoli.Remove(oArticoli.Count)
                  oQtaPadre.Remove(oQtaPadre.Count)
                  oPadre.Remove(oPadre.Count)
                Else
                  lExistDistintaBase = False
                End If
              End If
            End If
          End While

        End If

        ' Removes the rows that were expanded, leaving their components in their place.
        For Each oIdRigaDistinta As String In oComponentiInseriti
          If oReturn.Contains(oIdRigaDistinta) Then
            oReturn.Remove(oIdRigaDistinta)
          End If
        Next

        ' The cache key is the bill id plus the requested quantity, so only results computed
        ' without a sale date are cached.
        If clsBufferDistintaBase.DistintaBaseBuffered AndAlso dDataVendita = Nothing Then
          clsBufferDistintaBase.SetDistintaBaseCalculated(IdDistinta, Quantita, oReturn)
        End If
      End If
      ' On a buffer hit, the collection returned is the one the buffer supplied.
      Return oReturn
    End Get
  End Property
End Class
End Namespace
