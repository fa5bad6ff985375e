' Copies bills of materials and habitual-supplier links from the source database to the target
' database, and runs a separate function-copy step. Each propagation method reads rows through
' SourceConnection and turns every referenced source ID into a target ID, using
' clsTable_Prp.GetDecodeFiliale or the DECODE_FILIALE_IDPREZZO and DECODE_FILIALE_IDLISTINO
' tables. It then writes the translated rows through TargetConnection. New target IDs come from
' Oracle sequences read with NEXTVAL on the target. Progress and errors go through the shared
' Optimizer counters and SendOutput, and most methods report failure through a False result
' instead of raising.
Imports Priradex.Data
Imports Priradex.Data.Oracle
Imports ClassiInterfaccia.Login
Imports ClassiInterfaccia.Files
Imports Newtonsoft.Json

Partial Public Module mdlPropagazione

#Region "Class Propagazione"
    Partial Public Class clsPropagazione

        ''' <summary>
        ''' Reads the next seq_idlistino value on the connection passed in and returns that value
        ''' plus one, so a NEXTVAL of 41 gives 42. When no row or a null comes back the result is 1.
        ''' Any error is swallowed without logging, and the caller then gets the initial 0. The
        ''' parameter hides the class's own TargetConnection inside this method.
        ''' </summary>
        Private Function GetNewIDLISTINO(TargetConnection As Priradex.Data.IConnection) As Long
            Dim idListino As Long = 0
            Try
                Dim SQLQuery As String = "select seq_idlistino.nextval as idlistino from dual"
                Dim rs As IRecordSet = TargetConnection.ExecuteQuery(SQLQuery)
                If Not rs.EOF Then
                    If Not rs.Fields("idlistino").IsNull Then
                        idListino = rs.Fields("idlistino").Value + 1
                    Else
                        idListino = 1
                    End If
                Else
                    idListino = 1
                End If
                rs.Close()
            Catch ex As Exception
            End Try
            Return idListino
        End Function

        ''' <summary>
        ''' Finds the target price-list ID for a source one by reading DECODE_FILIALE_IDLISTINO on
        ''' TargetConnection. Only the first row returned is read. The result is 0 when there is no
        ''' mapping row, when IDFILIALE is null, or when the query fails, so callers can treat 0 as
        ''' "not mapped". A failure is logged at Info level with the exception, while the trace
        ''' messages are Debug only.
        ''' </summary>
        Private Function GetIdListinoTarget(IdListinoSource As Long) As Long
            Dim IdListinoTarget As Long = 0
            Optimizer.SendOutput("Ricerca IDLISTINO target per IDLISTINO sede = " & IdListinoSource.ToString(), Nothing, clsOptiomizer_Prp.DefLevelMessage.Debug, False)
            Try
                Dim SQLQuery As New System.Text.StringBuilder
                SQLQuery.Append("select IDFILIALE from DECODE_FILIALE_IDLISTINO where IDSOURCE = :pIDSOURCE")
                Dim rs As IRecordSet = TargetConnection.ExecuteQuery(SQLQuery.ToString, New Priradex.Data.clsParameters(":pIDSOURCE", IdListinoSource))
                If Not rs.EOF Then
                    If Not rs.Fields("idfiliale").IsNull Then
                        IdListinoTarget = CLng(rs.Fields("idfiliale").Value)
                    End If
                End If
                rs.Close()
                Optimizer.SendOutput("        IDLISTINO target = " & IdListinoTarget.ToString(), Nothing, clsOptiomizer_Prp.DefLevelMessage.Debug, False)
            Catch ex As Exception
                Optimizer.SendOutput("Errore nella ricerca dell'IDLISTINO target per IDLISTINO sede = " & IdListinoSource.ToString(), ex, clsOptiomizer_Prp.DefLevelMessage.Info, True)
            End Try
            Return IdListinoTarget
        End Function

        ''' <summary>
        ''' Uses the same lookup pattern for price IDs against DECODE_FILIALE_IDPREZZO, which is the
        ''' table SetIdPrezzoTarget writes. The result is 0 for a missing mapping, a null mapping or
        ''' an error, so a successful lookup is always greater than 0 only when the stored ID is.
        ''' </summary>
        Private Function GetIdPrezzoTarget(IdPrezzoSource As Long) As Long
            Dim IdPrezzoTarget As Long = 0
            Optimizer.SendOutput("Ricerca IDPREZZO target per IDPREZZO sede = " & IdPrezzoSource.ToString(), Nothing, clsOptiomizer_Prp.DefLevelMessage.Debug, False)
            Try
                Dim SQLQuery As New System.Text.StringBuilder
                SQLQuery.Append("select IDFILIALE from DECODE_FILIALE_IDPREZZO where IDSOURCE = :pIDSOURCE")
                Dim rs As IRecordSet = TargetConnection.ExecuteQuery(SQLQuery.ToString, New Priradex.Data.clsParameters(":pIDSOURCE", IdPrezzoSource))
                If Not rs.EOF Then
                    If Not rs.Fields("idfiliale").IsNull Then
                        IdPrezzoTarget = CLng(rs.Fields("idfiliale").Value)
                    End If
                End If
                rs.Close()
                Optimizer.SendOutput("        IDPREZZO target = " & IdPrezzoTarget.ToString(), Nothing, clsOptiomizer_Prp.DefLevelMessage.Debug, False)
            Catch ex As Exception
                Optimizer.SendOutput("Errore nella ricerca dell'IDPREZZO target per IDPREZZO sede = " & IdPrezzoSource.ToString(), ex, clsOptiomizer_Prp.DefLevelMessage.Info, True)
            End Try
            Return IdPrezzoTarget
        End Function

        ''' <summary>
        ''' Makes DECODE_FILIALE_IDPREZZO map IdPrezzoSource to IdPrezzoTarget. It inserts a row
        ''' when none exists, updates the row when its IDFILIALE is null or different, and writes
        ''' nothing when the value already matches. All four cases return True; only a thrown error
        ''' returns False. Example: with an existing row (10, 55), the call (10, 60) takes the
        ''' "different value" branch and rewrites IDFILIALE to 60.
        ''' </summary>
        Private Function SetIdPrezzoTarget(IdPrezzoSource As Long, IdPrezzoTarget As Long) As Boolean
            SetIdPrezzoTarget = False
            Optimizer.SendOutput("Creazione decodifica IDPREZZO target = " & IdPrezzoTarget.ToString() & " per IDPREZZO sede = " & IdPrezzoSource.ToString(), Nothing, clsOptiomizer_Prp.DefLevelMessage.Debug, False)
            Try
                Dim SQLQuery As New System.Text.StringBuilder
                SQLQuery.Append("select IDFILIALE from DECODE_FILIALE_IDPREZZO where IDSOURCE = :pIDSOURCE")
                Dim rs As IRecordSet = TargetConnection.ExecuteQuery(SQLQuery.ToString, New Priradex.Data.clsParameters(":pIDSOURCE", IdPrezzoSource))
                ' The existing row is read first so the insert runs only when IDSOURCE has no row
                ' yet. Only the first row's IDFILIALE is compared against the new target.
                If rs.EOF Then
                    SQLQuery = New System.Text.StringBuilder
                    SQLQuery.Append("insert INTO DECODE_FILIALE_IDPREZZO (IDSOURCE, IDFILIALE) values (:pIDSOURCE, :pIDFILIALE)")
                    Dim Parameters As clsParameters = New clsParameters
                    Parameters.Add(":pIDSOURCE", IdPrezzoSource)
                    Parameters.Add(":pIDFILIALE", IdPrezzoTarget)
                    TargetConnection.ExecuteNonQuery(SQLQuery.ToString, Parameters, True)
                    SetIdPrezzoTarget = True
                    Optimizer.SendOutput("        IDPREZZO target inserito", Nothing, clsOptiomizer_Prp.DefLevelMessage.Debug, False)
                ElseIf rs.Fields("idfiliale").IsNull Then
                    SQLQuery = New System.Text.StringBuilder
                    SQLQuery.Append("update DECODE_FILIALE_IDPREZZO set IDFILIALE = :pIDFILIALE where IDSOURCE = :pIDSOURCE")
                    Dim Parameters As clsParameters = New clsParameters
                    Parameters.Add(":pIDSOURCE", IdPrezzoSource)
                    Parameters.Add(":pIDFILIALE", IdPrezzoTarget)
                    TargetConnection.ExecuteNonQuery(SQLQuery.ToString, Parameters, True)
                    SetIdPrezzoTarget = True
                    Optimizer.SendOutput("        IDPREZZO target aggiornato da null", Nothing, clsOptiomizer_Prp.DefLevelMessage.Debug, False)
                ElseIf rs.Fields("idfiliale").Value <> IdPrezzoTarget Then
                    SQLQuery = New System.Text.StringBuilder
                    SQLQuery.Append("update DECODE_FILIALE_IDPREZZO set IDFILIALE = :pIDFILIALE where IDSOURCE = :pIDSOURCE")
                    Dim Parameters As clsParameters = New clsParameters
                    Parameters.Add(":pIDSOURCE", IdPrezzoSource)
                    Parameters.Add(":pIDFILIALE", IdPrezzoTarget)
                    TargetConnection.ExecuteNonQuery(SQLQuery.ToString, Parameters, True)
                    SetIdPrezzoTarget = True
                    Optimizer.SendOutput("        IDPREZZO target aggiornato da valore diverso", Nothing, clsOptiomizer_Prp.DefLevelMessage.Debug, False)
                Else
                    ' The mapping is already correct, so nothing is written and the result is
                    ' still success.
                    SetIdPrezzoTarget = True
                End If
                rs.Close()
            Catch ex As Exception
                Optimizer.SendOutput("Errore nella creazione decodifica dell'IDPREZZO target " & IdPrezzoTarget.ToString() & " per IDPREZZO sede = " & IdPrezzoSource.ToString(), ex, clsOptiomizer_Prp.DefLevelMessage.Info, True)
                SetIdPrezzoTarget = False
            End Try
        End Function

        ''' <summary>
        ''' Propagates every bill of materials from source to target. A bill already mapped in the
        ''' target only has its validity period aligned. An unmapped bill gets a new target ID and a
        ''' decode row, and all its rows are copied with translated article IDs. The result starts
        ''' True and turns False on the first article that cannot be decoded or on any error. That
        ''' False also stops both loops, because they test the function's own result. Only a run
        ''' that is still True rebuilds DISTINTA_BASE_ESPANSA at the end.
        ''' </summary>
        Private Function PropagazioneDistintaBase() As Boolean
            PropagazioneDistintaBase = True
            Optimizer.MacroContatore += 1
            Optimizer.MacroOperazione = "Propagazione distinta base"
            Try
                Optimizer.Counter = 0
                Optimizer.Length = 0
                Optimizer.SendOutput("Propagazione distinta base", Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, True)
                'costruzione del record set e calcolo del numero totale di records
                Dim SQL As New System.Text.StringBuilder
                Dim Parameters As clsParameters
                ' Returns one row per bill. SQL MIN skips nulls, so FINE_VALIDITA is null here
                ' only when every row of the bill has no end date. Example: rows whose end dates
                ' are null and D give D.
                SQL.Append("select IDDISTINTA, MIN(INIZIO_VALIDITA) AS INIZIO_VALIDITA, MIN(FINE_VALIDITA) AS FINE_VALIDITA FROM DISTINTA_BASE GROUP BY IDDISTINTA ORDER BY IDDISTINTA")
                Dim rs As IRecordSet = SourceConnection.ExecuteQuery(SQL.ToString)
                Optimizer.Counter = 0
                ' Length sets the progress total for the Optimizer, and Counter counts the bills
                ' processed so far.
                Optimizer.Length = System.Convert.ToInt64(rs.RecordCount)
                While Not rs.EOF And PropagazioneDistintaBase
                    Optimizer.Counter += 1
                    Dim IDDISTINTA_Settore As Long = rs.Fields("iddistinta").Value
                    ' GetDecodeFiliale returns the target ID already recorded for this source
                    ' bill. A value above 0 means the bill was copied earlier, so only its dates
                    ' are aligned; otherwise the bill is copied as new.
                    Dim IDDISTINTA As Long = clsTable_Prp.GetDecodeFiliale(TargetConnection, "DISTINTA_BASE", "IDDISTINTA", IDDISTINTA_Settore)
                    Dim InizioValidita As Date = rs.Fields("inizio_validita").Value
                    ' When the source end date is null, FineValidita stays Nothing, which for a VB
                    ' Date is Date.MinValue. The later FineValidita <> Nothing test therefore
                    ' means "the source bill has an end date".
                    Dim FineValidita As Date = Nothing
                    If Not rs.Fields("fine_validita").IsNull Then FineValidita = rs.Fields("fine_validita").Value
                    If IDDISTINTA > 0 Then
                        'la distinta è già propagata nella filiale target: forza l'inizio validità e il fine validità
                        SQL = New System.Text.StringBuilder
                        SQL.Append("select IDDISTINTA, MIN(INIZIO_VALIDITA) AS INIZIO_VALIDITA, MIN(FINE_VALIDITA) as FINE_VALIDITA from DISTINTA_BASE where IDDISTINTA = :pIDDISTINTA GROUP BY IDDISTINTA")
                        ' Reads the target bill's period with the same MIN aggregation as the
                        ' source query, so both sides are compared as whole-bill values.
                        Dim rsTarget As IRecordSet = TargetConnection.ExecuteQuery(SQL.ToString, New clsParameters(":pIDDISTINTA", IDDISTINTA))
                        If Not rsTarget.EOF Then
                            If Not rsTarget.Fields("iddistinta").IsNull Then
                                ' Four cases are handled. If the source is closed and the target
                                ' open, both dates are written. If both are closed with a
                                ' different start or end, both dates are written. If both are
                                ' open, only a different start is written. If the source is open
                                ' and the target closed, the target is reopened with the source
                                ' start and a null end.
                                If FineValidita <> Nothing Then
                                    'distinta nel settore non aperta
                                    If rsTarget.Fields("fine_validita").IsNull Then
                                        'la distinta è nella filiale aperta: chiude la distinta
                                        Optimizer.SendOutput("Chiusura distinta base " & IDDISTINTA, Nothing, clsOptiomizer_Prp.DefLevelMessage.Write, True)
                                        SQL = New System.Text.StringBuilder
                                        SQL.Append("update DISTINTA_BASE set INIZIO_VALIDITA = :pINIZIO_VALIDITA, FINE_VALIDITA = :pFINE_VALIDITA where IDDISTINTA = :pIDDISTINTA")
                                        Parameters = New clsParameters
                                        Parameters.Add(":pIDDISTINTA", IDDISTINTA)
                                        Parameters.Add(":pINIZIO_VALIDITA", InizioValidita)
                                        Parameters.Add(":pFINE_VALIDITA", FineValidita)
                                        TargetConnection.ExecuteNonQuery(SQL.ToString, Parameters, True)
                                    ElseIf rsTarget.Fields("fine_validita").Value <> FineValidita OrElse rsTarget.Fields("inizio_validita").Value <> InizioValidita Then
                                        'la distinta è nella filiale aperta con periodo diverso: aggiorna il periodo dell'articolo nel settore
                                        Optimizer.SendOutput("Aggiornamento Periodo distinta base " & IDDISTINTA, Nothing, clsOptiomizer_Prp.DefLevelMessage.Write, True)
                                        SQL = New System.Text.StringBuilder
                                        SQL.Append("update DISTINTA_BASE set INIZIO_VALIDITA = :pINIZIO_VALIDITA, FINE_VALIDITA = :pFINE_VALIDITA where IDDISTINTA = :pIDDISTINTA")
                                        Parameters = New clsParameters
                                        Parameters.Add(":pIDDISTINTA", IDDISTINTA)
                                        Parameters.Add(":pINIZIO_VALIDITA", InizioValidita)
                                        Parameters.Add(":pFINE_VALIDITA", FineValidita)
                                        TargetConnection.ExecuteNonQuery(SQL.ToString, Parameters, True)
                                    End If
                                Else
                                    'distinta nel settore aperta
                                    If rsTarget.Fields("fine_validita").IsNull Then
                                        'se la distinta nel settore è aperta ed è aperta anche nella filiale aggiorna solo l'inizio periodo se è diverso
                                        If rsTarget.Fields("inizio_validita").Value <> InizioValidita Then
                                            Optimizer.SendOutput("Aggiornamento Inizio distinta base " & IDDISTINTA, Nothing, clsOptiomizer_Prp.DefLevelMessage.Write, True)
                                            SQL = New System.Text.StringBuilder
                                            SQL.Append("update DISTINTA_BASE set INIZIO_VALIDITA = :pINIZIO_VALIDITA where IDDISTINTA = :pIDDISTINTA")
                                            Parameters = New clsParameters
                                            Parameters.Add(":pIDDISTINTA", IDDISTINTA)
                                            Parameters.Add(":pINIZIO_VALIDITA", InizioValidita)
                                            TargetConnection.ExecuteNonQuery(SQL.ToString, Parameters, True)
                                        End If
                                    Else
                                        'la distinta è chiusa nella filiale ed aperta a settore: riapre la distinta alla nuova data di inizio validità e imposta null la data di fine validità
                                        Optimizer.SendOutput("Aggiornamento Periodo distinta base e apertura " & IDDISTINTA, Nothing, clsOptiomizer_Prp.DefLevelMessage.Write, True)
                                        SQL = New System.Text.StringBuilder
                                        ' The end date is cleared with a literal NULL, so only two
                                        ' parameters are bound.
                                        SQL.Append("update DISTINTA_BASE set INIZIO_VALIDITA = :pINIZIO_VALIDITA, FINE_VALIDITA = NULL where IDDISTINTA = :pIDDISTINTA")
                                        Parameters = New clsParameters
                                        Parameters.Add(":pIDDISTINTA", IDDISTINTA)
                                        Parameters.Add(":pINIZIO_VALIDITA", InizioValidita)
                                        TargetConnection.ExecuteNonQuery(SQL.ToString, Parameters, True)
                                    End If
                                End If
                            End If
                        End If
                        rsTarget.Close()
                    Else
                        'propagazione della distinta
                        IDDISTINTA = GetNewIdDistinta(TargetConnection)
                        SQL = New System.Text.StringBuilder
                        ' The decode row is written before the bill rows. Later runs then find
                        ' this bill through GetDecodeFiliale and take the period-alignment branch
                        ' instead of copying it again.
                        SQL.Append("insert into DECODE_FILIALE (TABLE_NAME, COLUMN_NAME, IDSOURCE, IDFILIALE) values (:pTABLE_NAME, :pCOLUMN_NAME, :pIDSOURCE, :pIDFILIALE)")
                        Parameters = New clsParameters
                        Parameters.Add(":pTABLE_NAME", "DISTINTA_BASE")
                        Parameters.Add(":pCOLUMN_NAME", "IDDISTINTA")
                        Parameters.Add(":pIDSOURCE", IDDISTINTA_Settore)
                        Parameters.Add(":pIDFILIALE", IDDISTINTA)
                        Optimizer.SendOutput("Creazione decodifica DISTINTA_BASE IDDISTINTA " & IDDISTINTA_Settore.ToString() & " -> " & IDDISTINTA.ToString(), Nothing, clsOptiomizer_Prp.DefLevelMessage.Write, True)
                        TargetConnection.ExecuteNonQuery(SQL.ToString, Parameters, True)

                        SQL = New System.Text.StringBuilder
                        ' Copies the source rows in RIGA_DISTINTA order, and each row keeps its
                        ' original row number in the target.
                        SQL.Append("select * from DISTINTA_BASE where IDDISTINTA = :pIDDISTINTA order by RIGA_DISTINTA")
                        Parameters = New clsParameters
                        Parameters.Add(":pIDDISTINTA", IDDISTINTA_Settore)
                        Dim rsRighe As IRecordSet = SourceConnection.ExecuteQuery(SQL.ToString, Parameters)
                        While Not rsRighe.EOF AndAlso PropagazioneDistintaBase
                            Dim IDARTICOLO_PADRE_Source As Long = rsRighe.Fields("idarticolo_padre").Value
                            Dim IDARTICOLO_Source As Long = rsRighe.Fields("idarticolo").Value
                            ' Both the parent and the component article must already be mapped in
                            ' the target. A 0 from either one stops this bill's copy and, through
                            ' the shared result, the whole propagation. The source ID that could
                            ' not be decoded is logged.
                            Dim IDARTICOLO_PADRE As Long = clsTable_Prp.GetDecodeFiliale(TargetConnection, "ARTICOLI", "IDARTICOLO", IDARTICOLO_PADRE_Source)
                            Dim IDARTICOLO As Long = clsTable_Prp.GetDecodeFiliale(TargetConnection, "ARTICOLI", "IDARTICOLO", IDARTICOLO_Source)
                            PropagazioneDistintaBase = (IDARTICOLO_PADRE > 0)
                            If Not PropagazioneDistintaBase Then Optimizer.SendOutput("", New Exception("Impossibile decodificare l'IDARTICOLO " & IDARTICOLO_PADRE_Source), clsOptiomizer_Prp.DefLevelMessage.Info, True)
                            If PropagazioneDistintaBase Then
                                ' The component is checked only when the parent decoded, so at
                                ' most one error is logged per row.
                                PropagazioneDistintaBase = (IDARTICOLO > 0)
                                If Not PropagazioneDistintaBase Then Optimizer.SendOutput("", New Exception("Impossibile decodificare l'IDARTICOLO " & IDARTICOLO_Source), clsOptiomizer_Prp.DefLevelMessage.Info, True)
                            End If
                            If PropagazioneDistintaBase Then
                                SQL = New System.Text.StringBuilder
                                Parameters = New clsParameters
                                ' The INSERT text is built with placeholders. The last value is
                                ' appended later, because it depends on whether the bill has an
                                ' end date.
                                SQL.Append("insert into DISTINTA_BASE")
                                SQL.Append(" (")
                                SQL.Append(" IDDISTINTA, RIGA_DISTINTA, IDARTICOLO_PADRE, IDSERIALE_PADRE, IDARTICOLO, IDSERIALE, IDUDM, SCALA_UDM, QTA, INIZIO_VALIDITA, FINE_VALIDITA")
                                SQL.Append(" )")
                                SQL.Append(" values ")
                                SQL.Append(" (")
                                SQL.Append(" :pIDDISTINTA,")
                                SQL.Append(" :pRIGA_DISTINTA,")
                                SQL.Append(" :pIDARTICOLO_PADRE,")
                                SQL.Append(" :pIDSERIALE_PADRE,")
                                SQL.Append(" :pIDARTICOLO,")
                                SQL.Append(" :pIDSERIALE,")
                                SQL.Append(" :pIDUDM,")
                                SQL.Append(" :pSCALA_UDM,")
                                SQL.Append(" :pQTA,")
                                SQL.Append(" :pINIZIO_VALIDITA,")
                                ' Serials, unit of measure, scale and quantity are copied from the
                                ' source row unchanged; only the bill and article IDs are
                                ' translated. Each row's own dates are replaced by the bill-level
                                ' start and end.
                                Parameters.Add(":pIDDISTINTA", IDDISTINTA)
                                Parameters.Add(":pRIGA_DISTINTA", rsRighe.Fields("riga_distinta").Value)
                                Parameters.Add(":pIDARTICOLO_PADRE", IDARTICOLO_PADRE)
                                Parameters.Add(":pIDSERIALE_PADRE", rsRighe.Fields("idseriale_padre").Value)
                                Parameters.Add(":pIDARTICOLO", IDARTICOLO)
                                Parameters.Add(":pIDSERIALE", rsRighe.Fields("idseriale").Value)
                                Parameters.Add(":pIDUDM", rsRighe.Fields("idudm").Value)
                                Parameters.Add(":pSCALA_UDM", rsRighe.Fields("scala_udm").Value)
                                Parameters.Add(":pQTA", rsRighe.Fields("qta").Value)
                                Parameters.Add(":pINIZIO_VALIDITA", InizioValidita)
                                ' The end date is taken from the bill-level recordset rs, not from
                                ' the row. When it is null, a literal null is appended and no
                                ' :pFINE_VALIDITA parameter is added. Otherwise the parameter
                                ' carries FineValidita, so a bill with end date D gets D on every
                                ' copied row.
                                If rs.Fields("fine_validita").IsNull Then
                                    SQL.Append(" null")
                                Else
                                    SQL.Append(" :pFINE_VALIDITA")
                                    Parameters.Add(":pFINE_VALIDITA", FineValidita)
                                End If
                                SQL.Append(" )")
                                TargetConnection.ExecuteNonQuery(SQL.ToString, Parameters, True)
                                ' After each row insert, every target row of this bill gets the
                                ' bill-level start date again.
                                SQL = New System.Text.StringBuilder
                                SQL.Append("update DISTINTA_BASE set INIZIO_VALIDITA = :pINIZIO_VALIDITA where IDDISTINTA = :pIDDISTINTA")
                                Parameters = New clsParameters
                                Parameters.Add(":pIDDISTINTA", IDDISTINTA)
                                Parameters.Add(":pINIZIO_VALIDITA", InizioValidita)
                                TargetConnection.ExecuteNonQuery(SQL.ToString, Parameters, True)
                            End If
                            rsRighe.MoveNext()
                        End While
                        rsRighe.Close()
                    End If
                    rs.MoveNext()
                End While
                rs.Close()
                ' The expanded table is rebuilt only after a fully successful run. All its rows
                ' are deleted, then it is refilled from F_LISTA_DISTINTE_PERIODO on the target,
                ' ordered by IDDISTINTA and RIGA_DISTINTA. Both statements go through
                ' ExecuteQuery, not ExecuteNonQuery.
                If PropagazioneDistintaBase Then
                    Try
                        Dim SQLExpr As String = ""
                        SQLExpr = "DELETE FROM DISTINTA_BASE_ESPANSA"
                        TargetConnection.ExecuteQuery(SQLExpr)
                        SQLExpr = "insert into DISTINTA_BASE_ESPANSA select * from TABLE(F_LISTA_DISTINTE_PERIODO) order by IDDISTINTA, RIGA_DISTINTA"
                        TargetConnection.ExecuteQuery(SQLExpr)
                    Catch ex As Exception
                        ' A failed rebuild is logged and makes the result False.
                        Optimizer.SendOutput("Errore ricostruzione distinta base espansa", ex, clsOptiomizer_Prp.DefLevelMessage.Info, True)
                        PropagazioneDistintaBase = False
                    End Try
                End If
            Catch ex As Exception
                ' Any exception not caught inside the loops lands here, where it is logged and
                ' turns the result False.
                Optimizer.SendOutput("Errore propagazione distinta base", ex, clsOptiomizer_Prp.DefLevelMessage.Info, True)
                PropagazioneDistintaBase = False
            End Try
        End Function

        ''' <summary>
        ''' Returns the next SEQ_IDDISTINTA value, or 0 when the query gives null. A failing query
        ''' raises its error to the caller.
        ''' </summary>
        Private Function GetNewIdDistinta(TargetConnection As IConnection) As Long
            Dim ris As Long = 0
            Try
                Dim SQLQuery As New System.Text.StringBuilder
                SQLQuery.Append("select SEQ_IDDISTINTA.NEXTVAL as IDDISTINTA from dual")
                Dim rs As IRecordSet = TargetConnection.ExecuteQuery(SQLQuery.ToString)
                If Not rs.EOF Then
                    If Not rs.Fields("iddistinta").IsNull Then
                        ris = rs.Fields("iddistinta").Value
                    End If
                End If
                rs.Close()
            Catch ex As Exception
                ' Rethrowing passes the original exception to the caller's handler.
                ' GetIdListinoTarget and GetIdPrezzoTarget instead log the error and return 0.
                Throw
            End Try
            Return ris
        End Function

        ''' <summary>
        ''' Makes the target's FORNITORI_ABITUALI match the source rows of
        ''' FORNITORI_ABITUALI_FILIALI for IdFiliale, all inside one target transaction. The first
        ''' phase inserts or updates the supplier for each decoded article. The second phase deletes
        ''' the supplier rows of target articles that the first phase never saw. The transaction is
        ''' committed only when the result is still True; otherwise it is rolled back.
        ''' </summary>
        Private Function EseguiPropagazioneFornitoriAbituali() As Boolean
            EseguiPropagazioneFornitoriAbituali = True
            Optimizer.MacroContatore += 1
            Optimizer.MacroOperazione = "Propagazione fornitori abituali"
            ' The transaction starts before the Try, so the commit or rollback after the Try
            ' always pairs with it, even when an exception is caught.
            TargetConnection.BeginTransaction()
            Try
                Dim SQLQuery As New System.Text.StringBuilder
                ' Collects each decoded target article seen in the source. The delete phase keeps
                ' only these articles, and Contains keeps the list free of duplicates.
                Dim IdArticoliInFornitoriAbituali As New List(Of Long)
                SQLQuery.Append("SELECT * FROM FORNITORI_ABITUALI_FILIALI WHERE IDFILIALE = :pIDFILIALE")
                Dim Parameters As New clsParameters
                Parameters.Add(":pIDFILIALE", IdFiliale)
                Dim rsFornAbit As Priradex.Data.IRecordSet = Nothing
                Dim rs As IRecordSet = SourceConnection.ExecuteQuery(SQLQuery.ToString, Parameters)
                Optimizer.Counter = 0
                Optimizer.Length = System.Convert.ToInt64(rs.RecordCount)
                While Not rs.EOF AndAlso EseguiPropagazioneFornitoriAbituali
                    Optimizer.Counter += 1
                    Dim IDFORNITORE_Sede As Long = rs.Fields("IDFORNITORE").Value
                    Dim IDARTICOLO_Sede As Long = rs.Fields("IDARTICOLO").Value
                    Dim IDFORNITORE As Long = clsTable_Prp.GetDecodeFiliale(TargetConnection, "ANAGRAFICA", "IDANAGRAFICA", IDFORNITORE_Sede)
                    Dim IDARTICOLO As Long = clsTable_Prp.GetDecodeFiliale(TargetConnection, "ARTICOLI", "IDARTICOLO", IDARTICOLO_Sede)
                    ' Both the supplier and the article must decode to a target ID. If either
                    ' gives 0, the whole run fails, the loop is left and the transaction is rolled
                    ' back.
                    If IDFORNITORE > 0 AndAlso IDARTICOLO > 0 Then
                        If Not IdArticoliInFornitoriAbituali.Contains(IDARTICOLO) Then
                            IdArticoliInFornitoriAbituali.Add(IDARTICOLO)
                        End If
                        ' Only the first supplier row returned for the article is compared.
                        ' Example: the source article maps to supplier 7; a target row with 5 gets
                        ' an UPDATE, a row with 7 gets no statement, and no row gets an INSERT.
                        rsFornAbit = TargetConnection.ExecuteQuery("SELECT IDFORNITORE FROM FORNITORI_ABITUALI WHERE IDARTICOLO = :pIDARTICOLO", New clsParameters(":pIDARTICOLO", IDARTICOLO))
                        Parameters = New clsParameters
                        Parameters.Add(":pIDFORNITORE", IDFORNITORE)
                        Parameters.Add(":pIDARTICOLO", IDARTICOLO)
                        SQLQuery = New System.Text.StringBuilder
                        If rsFornAbit.EOF Then
                            'nuovo fornitore
                            SQLQuery.Append("INSERT INTO FORNITORI_ABITUALI (IDFORNITORE, IDARTICOLO) VALUES (:pIDFORNITORE, :pIDARTICOLO)")
                        ElseIf rsFornAbit.Fields("IDFORNITORE").Value <> IDFORNITORE Then
                            'modificato il fornitore abituale
                            SQLQuery.Append("UPDATE FORNITORI_ABITUALI SET IDFORNITORE = :pIDFORNITORE WHERE IDARTICOLO = :pIDARTICOLO")
                        End If
                        rsFornAbit.Close()
                        ' An empty builder means the supplier already matches, so nothing is
                        ' executed for this article.
                        If SQLQuery.ToString.Trim <> "" Then TargetConnection.ExecuteNonQuery(SQLQuery.ToString, Parameters, False)
                    Else
                        'manca IDFORNITORE o IDARTICOLO da un decode filiale: non propaga il dato nel settore
                        EseguiPropagazioneFornitoriAbituali = False
                        Optimizer.SendOutput("Errore propagazione fornitori abituali", New Exception(""), clsOptiomizer_Prp.DefLevelMessage.Info, True)
                        Exit While
                    End If
                    rs.MoveNext()
                End While
                rs.Close()
                'cancella eventuali fornitori abituali non presenti nei fornitori abituali della sede
                rsFornAbit = TargetConnection.ExecuteQuery("SELECT DISTINCT IDARTICOLO FROM FORNITORI_ABITUALI")
                Optimizer.Counter = 0
                Optimizer.Length = System.Convert.ToInt64(rsFornAbit.RecordCount)
                While Not rsFornAbit.EOF
                    Optimizer.Counter += 1
                    ' Example: the source decodes to articles 3 and 8 and the target has suppliers
                    ' for 3, 8 and 12, so the rows for article 12 are deleted.
                    If Not IdArticoliInFornitoriAbituali.Contains(rsFornAbit.Fields("IDARTICOLO").Value) Then
                        'cancella il fornitore abituale: il fornitore deve essere cancellato anche in caso di articolo non presente in filiale per confrontare con il settore
                        TargetConnection.ExecuteNonQuery("DELETE FROM FORNITORI_ABITUALI WHERE IDARTICOLO = :pIDARTICOLO", New clsParameters(":pIDARTICOLO", rsFornAbit.Fields("IDARTICOLO").Value), False)
                    End If
                    rsFornAbit.MoveNext()
                End While
                rsFornAbit.Close()
            Catch ex As Exception
                EseguiPropagazioneFornitoriAbituali = False
                Optimizer.SendOutput("Errore propagazione fornitori abituali", ex, clsOptiomizer_Prp.DefLevelMessage.Info, True)
            End Try
            If EseguiPropagazioneFornitoriAbituali Then
                TargetConnection.EndTransaction()
            Else
                TargetConnection.RollBack()
            End If
        End Function

        ''' <summary>
        ''' Returns True only when the connected user owns both FUNZ_VARIANTI_TASTIERA_LNK and
        ''' FUNZIONI_ARTICOLI_CODE (per USER_TABLES) and the latter has a row with code
        ''' TASTIERE_VARIANTI_ARTICOLI. Each check runs only after the one before it succeeds, so
        ''' the code table is queried only when it exists. Errors are not caught here and reach the
        ''' caller.
        ''' </summary>
        Private Function CheckExistsFunzTastiereVariantiArticoli(Connection As IConnection) As Boolean
            CheckExistsFunzTastiereVariantiArticoli = False
            Dim rsTable As IRecordSet = Connection.ExecuteQuery("SELECT TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = 'FUNZ_VARIANTI_TASTIERA_LNK'")
            CheckExistsFunzTastiereVariantiArticoli = (Not rsTable.EOF)
            rsTable.Close()
            If CheckExistsFunzTastiereVariantiArticoli Then
                rsTable = Connection.ExecuteQuery("SELECT TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = 'FUNZIONI_ARTICOLI_CODE'")
                CheckExistsFunzTastiereVariantiArticoli = (Not rsTable.EOF)
                rsTable.Close()
                If CheckExistsFunzTastiereVariantiArticoli Then
                    rsTable = Connection.ExecuteQuery("SELECT IDFUNZIONE FROM FUNZIONI_ARTICOLI_CODE WHERE CODICE = 'TASTIERE_VARIANTI_ARTICOLI'")
                    CheckExistsFunzTastiereVariantiArticoli = (Not rsTable.EOF)
                    rsTable.Close()
                End If
            End If
        End Function

        ''' <summary>
        ''' Uses the same step-by-step check as CheckExistsFunzTastiereVariantiArticoli. It looks
        ''' for the tables CFG_FNZ_VARIANTI_LIBERE and FUNZIONI_EXTERNAL_DLL, then for a
        ''' FUNZIONI_EXTERNAL_DLL row with code VARIANTI_LIBERE. It returns False at the first
        ''' missing piece.
        ''' </summary>
        Private Function CheckExistsFunzTastiereVariantiLibere(Connection As IConnection) As Boolean
            CheckExistsFunzTastiereVariantiLibere = False
            Dim rsTable As IRecordSet = Connection.ExecuteQuery("SELECT TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = 'CFG_FNZ_VARIANTI_LIBERE'")
            CheckExistsFunzTastiereVariantiLibere = (Not rsTable.EOF)
            rsTable.Close()
            If CheckExistsFunzTastiereVariantiLibere Then
                rsTable = Connection.ExecuteQuery("SELECT TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = 'FUNZIONI_EXTERNAL_DLL'")
                CheckExistsFunzTastiereVariantiLibere = (Not rsTable.EOF)
                rsTable.Close()
                If CheckExistsFunzTastiereVariantiLibere Then
                    rsTable = Connection.ExecuteQuery("SELECT IDFUNZIONE FROM FUNZIONI_EXTERNAL_DLL WHERE CODICE = 'VARIANTI_LIBERE'")
                    CheckExistsFunzTastiereVariantiLibere = (Not rsTable.EOF)
                    rsTable.Close()
                End If
            End If
        End Function

        ''' <summary>
        ''' Runs the function copy step through the IFunzioniPropagator instance. The result is
        ''' False when an error is caught, and True otherwise.
        ''' </summary>
        Public Function FunzioniPropagator() As Boolean
            Dim ris As Boolean = True

            Try
                Dim Funz As IFunzioniPropagator = Nothing
                Funz = clsFunzioniPropagator.CreateInstance
                ' When CreateInstance returns Nothing, the step is skipped without any message and
                ' the result stays True.
                If Funz IsNot Nothing Then
                    Optimizer.MacroOperazione = "Propagazione funzioni"
                    Optimizer.CurrentTable = "FUNZIONI"
                    ' The whole step is reported as one progress unit: the record point goes from
                    ' 0 to 1 against a counter of 1 once Execute returns.
                    Optimizer.TableRecordPoint = 0
                    Optimizer.TableRecordCounter = 1
                    Optimizer.SendOutput("Propagazione Funzioni inizio", Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, True)
                    ' Execute receives both connections and does all the copying itself. Any
                    ' exception it raises is caught below and turns the result False.
                    Funz.Execute(SourceConnection, TargetConnection)
                    Optimizer.TableRecordPoint = 1
                    Optimizer.SendOutput("Propagazione Funzioni terminata", Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, True)
                End If
            Catch ex As Exception
                ris = False
                Optimizer.SendOutput("Errore propagazione funzioni", ex, clsOptiomizer_Prp.DefLevelMessage.Info, True)
            End Try

            Return ris

        End Function

    End Class
#End Region

End Module
