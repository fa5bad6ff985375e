' Copies two kinds of reference data from the source connection to the target connection, as part
' of the partial class clsPropagazione. Article function codes are reconciled in two phases.
' First, inside a target transaction, target codes missing from the source are deleted together
' with their links. After commit, source codes that are new or have a later insertion date are
' re-created on the target by installing their DLL and running the function's own propagation step
' with both connections. Discount codes are copied row by row, translating each source IDSCONTO to
' a target id through DECODE_FILIALE, and changed rows are archived, deleted and re-inserted
' rather than updated in place.
Option Explicit On
Imports Priradex.Data
Imports System.Data.sqlclient
Imports System.Text
Imports System.Security.Cryptography
Imports Priradex.Data.ExcelBuilder

Partial Public Module mdlPropagazione

    Partial Public Class clsPropagazione

#Region "Propagazione data"

#Region "Codici"

        ''' <summary>
        ''' Returns True only when the deletion phase commits and every later DLL setup and instance
        ''' creation that was attempted succeeded. Only the deletion phase is wrapped in Try and the
        ''' transaction; exceptions raised in the create/refresh phase are not caught here and reach
        ''' the caller.
        ''' </summary>
        Public Function EseguiPropagazioneCODICI_FUNZIONI() As Boolean
            Dim bRit As Boolean = True

            Dim sSQL As New StringBuilder
            Dim sqlParameter As New Priradex.Data.clsParameters

            Dim rec As Priradex.Data.IRecordSet

            ' Both lists are keyed by IdFunzione and hold one clsFunzioneArticoloCode per id.
            ' Because SortedList enumerates in ascending key order, the deletions and creations
            ' below run in increasing function id order.
            Dim sourceCodes As New SortedList
            Dim targetCodes As New SortedList

            ' The transaction is opened before the Try, so the source read, the target read and
            ' all deletions of the first phase share it, and any failure among them is rolled back
            ' as one unit.
            TargetConnection.BeginTransaction()

            Try
                ' recupero codici di source
                sSQL = New StringBuilder()
                sSQL.Append("SELECT * FROM FUNZIONI_ARTICOLI_CODE ORDER BY IDFUNZIONE")
                rec = SourceConnection.ExecuteQuery(sSQL.ToString)
                While Not rec.EOF
                    ' Each row is reloaded as a full object through its id, so the comparison
                    ' later uses the object's DataIns and NomeDll rather than the raw recordset
                    ' fields.
                    Dim nFunzione As New ClassiArticoli.FunzioniArticoli.clsFunzioneArticoloCode(SourceConnection, rec.Fields("idfunzione").Value)
                    ' SortedList.Add throws on a duplicate key, so this check keeps only the first
                    ' object built for a repeated IDFUNZIONE instead of aborting the load.
                    If Not sourceCodes.ContainsKey(nFunzione.IdFunzione) Then
                        sourceCodes.Add(nFunzione.IdFunzione, nFunzione)
                    End If
                    rec.MoveNext()
                End While
                rec.Close()

                ' recupero codici sul target
                targetCodes = New SortedList()
                sSQL = New StringBuilder()
                sSQL.Append("SELECT * FROM FUNZIONI_ARTICOLI_CODE ORDER BY IDFUNZIONE")
                rec = TargetConnection.ExecuteQuery(sSQL.ToString)
                While Not rec.EOF
                    ' Same load as above but against the target connection, so each object is
                    ' bound to the target database.
                    Dim nFunzione As New ClassiArticoli.FunzioniArticoli.clsFunzioneArticoloCode(TargetConnection, rec.Fields("idfunzione").Value)
                    If Not targetCodes.ContainsKey(nFunzione.IdFunzione) Then
                        targetCodes.Add(nFunzione.IdFunzione, nFunzione)
                    End If
                    rec.MoveNext()
                End While
                rec.Close()

                ' verifico se ci sono codici da cancellare sulla tabella di target
                For Each kvp As DictionaryEntry In targetCodes
                    ' A function present on the target but absent from the source is removed from
                    ' the target.
                    If Not sourceCodes.ContainsKey(kvp.Key) Then
                        ' Codice da cancellare, sicuramente l'hanno cancellato sul server
                        sSQL = New StringBuilder()
                        ' Link rows are removed before the code row, so no FUNZIONI_ARTICOLI_LINK
                        ' row is left pointing at a deleted IDFUNZIONE.
                        sSQL.Append("DELETE FROM FUNZIONI_ARTICOLI_LINK WHERE IDFUNZIONE = :pIDFUNZIONE")
                        sqlParameter = New Priradex.Data.clsParameters()
                        sqlParameter.Add(":pIDFUNZIONE", kvp.Key)
                        TargetConnection.ExecuteNonQuery(sSQL.ToString, sqlParameter, False)

                        sSQL = New StringBuilder()
                        sSQL.Append("DELETE FROM FUNZIONI_ARTICOLI_CODE WHERE IDFUNZIONE = :pIDFUNZIONE")
                        sqlParameter = New Priradex.Data.clsParameters()
                        sqlParameter.Add(":pIDFUNZIONE", kvp.Key)
                        TargetConnection.ExecuteNonQuery(sSQL.ToString, sqlParameter, False)
                    End If
                Next
            Catch ex As Exception
                ' Any exception in the first phase, including during the two reads, is swallowed
                ' and only turns the result to False, which triggers the rollback below and skips
                ' the second phase.
                bRit = False
            End Try
            ' Commit on success, rollback otherwise; the second phase then runs outside any
            ' transaction opened here.
            If bRit Then
                TargetConnection.EndTransaction()
            Else
                TargetConnection.RollBack()
            End If

            ' Second phase: creates or refreshes target functions, and is reached only after the
            ' deletions have been committed.
            If bRit Then
                ' Ripeto il cilo x aggiornare o inserire le nuove funzioni
                targetCodes = New SortedList() ' resetto funzioni codice sul target
                sSQL = New StringBuilder()
                sSQL.Append("SELECT * FROM FUNZIONI_ARTICOLI_CODE ORDER BY IDFUNZIONE")
                rec = TargetConnection.ExecuteQuery(sSQL.ToString)
                While Not rec.EOF
                    Dim nFunzione As New ClassiArticoli.FunzioniArticoli.clsFunzioneArticoloCode(TargetConnection, rec.Fields("idfunzione").Value)
                    If Not targetCodes.ContainsKey(nFunzione.IdFunzione) Then
                        targetCodes.Add(nFunzione.IdFunzione, nFunzione)
                    End If
                    rec.MoveNext()
                End While
                rec.Close()

                ' Walks every source function, matching it to the target object with the same
                ' IdFunzione if one exists.
                For Each kvp As DictionaryEntry In sourceCodes
                    Dim SourceFunz As ClassiArticoli.FunzioniArticoli.clsFunzioneArticoloCode = kvp.Value
                    Dim TargetFunz As ClassiArticoli.FunzioniArticoli.clsFunzioneArticoloCode = Nothing
                    If targetCodes.ContainsKey(SourceFunz.IdFunzione) Then
                        TargetFunz = targetCodes.Item(SourceFunz.IdFunzione)
                    End If
                    ' A function is (re)installed when the target lacks it or the source insertion
                    ' date is strictly later. Example: source DataIns later than target DataIns
                    ' causes a reinstall; equal dates or an older source date leave the target
                    ' untouched.
                    If TargetFunz Is Nothing OrElse SourceFunz.DataIns > TargetFunz.DataIns Then
                        sSQL = New StringBuilder()
                        ' The existing target row for this id is removed first, so the steps below
                        ' start from no FUNZIONI_ARTICOLI_CODE row for the id.
                        sSQL.Append("DELETE FROM FUNZIONI_ARTICOLI_CODE WHERE IDFUNZIONE = :pIDFUNZIONE")
                        sqlParameter = New Priradex.Data.clsParameters()
                        sqlParameter.Add(":pIDFUNZIONE", SourceFunz.IdFunzione)
                        TargetConnection.ExecuteNonQuery(sSQL.ToString, sqlParameter, False)

                        ' The DLL is looked up by the function's NomeDll inside the application's
                        ' own directory, so that file has to be deployed next to the executable on
                        ' the machine running the propagation.
                        bRit = ClassiArticoli.FunzioniArticoli.clsFunzioniArticoliCollector.SetupDll(TargetConnection, My.Application.Info.DirectoryPath & "\" & SourceFunz.NomeDll, True)
                        ' A failed DLL setup stops the loop at once and the function returns
                        ' False; functions already processed earlier in the loop stay installed.
                        If Not bRit Then Exit For

                        ' The instance is created against the target connection, and its
                        ' ExecuteOnPropagazione receives both connections to copy its own related
                        ' data.
                        Dim nFunzione As ClassiArticoli.FunzioniArticoli.IFunzioneArticolo = SourceFunz.CreateInstance(TargetConnection)
                        If nFunzione IsNot Nothing Then
                            nFunzione.ExecuteOnPropagazione(SourceConnection, TargetConnection)
                        Else
                            ' A missing instance marks the result False but does not exit the
                            ' loop, so the remaining source functions are still visited.
                            bRit = False
                        End If
                    End If
                Next
            End If


            Return bRit
        End Function

        ''' <summary>
        ''' Has no As clause, so the Boolean in bRet is returned typed as Object.
        ''' </summary>
        Public Function EseguiPropagazioneCODICI_SCONTO()
            ' Nothing below assigns False, so the function returns True whenever it runs to the
            ' end; database errors are not caught and reach the caller.
            Dim bRet As Boolean = True

            Dim sSqlQuery As StringBuilder = New StringBuilder
            Dim sqlParameter As Priradex.Data.clsParameters = New Priradex.Data.clsParameters
            Dim rec As Priradex.Data.IRecordSet

            If bRet Then

                Dim nIdSconto As Long = 0
                Dim nIdSconto_target As Long = 0

                sSqlQuery = New StringBuilder()
                ' All source discount codes are read in IDSCONTO order; each row is handled on its
                ' own, so a row is mapped, created or refreshed independently of the others.
                sSqlQuery.Append("select IDSCONTO, DESCR, PERC, FLAG_RIGHE, DATA_INS, DATA_AGG, " & "INIZIO_VALIDITA, FINE_VALIDITA, ID_EVO_DISCOUNT, QTA_MIN, QTA_SCONTATA" & " from CODICI_SCONTO order by IDSCONTO")
                rec = SourceConnection.ExecuteQuery(sSqlQuery.ToString)
                While Not rec.EOF

                    nIdSconto = rec.Fields("idsconto").Value
                    ' Translates the source IDSCONTO into the id used on the target; the check
                    ' below treats -1 as "no translation yet".
                    nIdSconto_target = clsTable_Prp.GetDecodeFiliale(TargetConnection, "CODICI_SCONTO", "IDSCONTO", nIdSconto)

                    ' Without a translation a new target id is taken from SEQ_IDSCONTO. If the
                    ' sequence yields nothing, the id stays -1 and the row is skipped by the
                    ' checks below.
                    If nIdSconto_target = -1 Then

                        sSqlQuery = New StringBuilder()
                        sSqlQuery.Append("select SEQ_IDSCONTO.NEXTVAL as NEW_IDSCONTO" & " from DUAL")
                        Dim rec_SEQ As Priradex.Data.IRecordSet = TargetConnection.ExecuteQuery(sSqlQuery.ToString)
                        If Not rec_SEQ.EOF AndAlso Not rec_SEQ.Fields("NEW_IDSCONTO").IsNull Then
                            nIdSconto_target = rec_SEQ.Fields("NEW_IDSCONTO").Value
                        End If
                        rec_SEQ.Close()

                        ' Example: source id 15 with no translation and a sequence value of 230
                        ' records the pair 15 -> 230 here, and the row is then written to the
                        ' target as IDSCONTO 230.
                        If nIdSconto_target > 0 Then

                            Optimizer.SendOutput("Creazione decodifica CODICI_SCONTO IDSCONTO " & nIdSconto.ToString & " -> " & nIdSconto_target, Nothing, clsOptiomizer_Prp.DefLevelMessage.Write, True)

                            sSqlQuery = New StringBuilder()
                            sqlParameter = New Priradex.Data.clsParameters()
                            sqlParameter.Add(":pTABLE_NAME", "CODICI_SCONTO")
                            sqlParameter.Add(":pCOLUMN_NAME", "IDSCONTO")
                            sqlParameter.Add(":pIDSOURCE", nIdSconto)
                            ' Looks for an existing DECODE_FILIALE row for this table, column and
                            ' source id, so the mapping is updated if present and inserted
                            ' otherwise, leaving one row per source id.
                            sSqlQuery.Append("select IDSOURCE" & " from DECODE_FILIALE" & " where TABLE_NAME = :pTABLE_NAME" & " and COLUMN_NAME = :pCOLUMN_NAME" & " and IDSOURCE = :pIDSOURCE")
                            Dim rec_decode As Priradex.Data.IRecordSet = TargetConnection.ExecuteQuery(sSqlQuery.ToString, sqlParameter)
                            If rec_decode.EOF Then

                                sSqlQuery = New StringBuilder()
                                sSqlQuery.Append("insert into DECODE_FILIALE (TABLE_NAME, COLUMN_NAME, IDSOURCE, IDFILIALE)" & " values (:pTABLE_NAME, :pCOLUMN_NAME, :pIDSOURCE, :pIDFILIALE)")
                                sqlParameter = New Priradex.Data.clsParameters()
                                sqlParameter.Add(":pTABLE_NAME", "CODICI_SCONTO")
                                sqlParameter.Add(":pCOLUMN_NAME", "IDSCONTO")
                                sqlParameter.Add(":pIDSOURCE", nIdSconto)
                                sqlParameter.Add(":pIDFILIALE", nIdSconto_target)
                                TargetConnection.ExecuteNonQuery(sSqlQuery.ToString, sqlParameter, True)

                            Else

                                sSqlQuery = New StringBuilder()
                                sSqlQuery.Append("update DECODE_FILIALE set IDFILIALE = :pIDFILIALE" & " where TABLE_NAME = :pTABLE_NAME" & " and COLUMN_NAME = :pCOLUMN_NAME" & " and IDSOURCE = :pIDSOURCE")
                                sqlParameter = New Priradex.Data.clsParameters()
                                sqlParameter.Add(":pTABLE_NAME", "CODICI_SCONTO")
                                sqlParameter.Add(":pCOLUMN_NAME", "IDSCONTO")
                                sqlParameter.Add(":pIDSOURCE", nIdSconto)
                                sqlParameter.Add(":pIDFILIALE", nIdSconto_target)
                                TargetConnection.ExecuteNonQuery(sSqlQuery.ToString, sqlParameter, True)

                            End If
                            rec_decode.Close()

                        End If

                    End If

                    ' Reached both for a freshly created translation and for one found by
                    ' GetDecodeFiliale; a target id of zero or below means the row is not copied.
                    If nIdSconto_target > 0 Then

                        Dim sqlUpdParameters As Priradex.Data.clsParameters = New Priradex.Data.clsParameters
                        sqlUpdParameters.Add(":pIDSCONTO", nIdSconto_target)

                        sSqlQuery = New StringBuilder()
                        ' Reads the target row under the translated id, selecting the same columns
                        ' as the source query so that each field can be compared one to one.
                        sSqlQuery.Append("select IDSCONTO, DESCR, PERC, FLAG_RIGHE, DATA_INS, DATA_AGG, " & "INIZIO_VALIDITA, FINE_VALIDITA, ID_EVO_DISCOUNT, QTA_MIN, QTA_SCONTATA" & " from CODICI_SCONTO" & " where IDSCONTO = :pIDSCONTO")
                        Dim rstUpdate As Priradex.Data.IRecordSet = TargetConnection.ExecuteQuery(sSqlQuery.ToString, sqlUpdParameters)

                        ' No target row yet: every column is copied straight from the source row,
                        ' with the translated id in place of the source IDSCONTO.
                        If rstUpdate.EOF Then

                            Optimizer.SendOutput("Creazione CODICI_SCONTO", Nothing, clsOptiomizer_Prp.DefLevelMessage.Write, True)


                            sSqlQuery = New StringBuilder()
                            sSqlQuery.Append("insert into CODICI_SCONTO")
                            sSqlQuery.Append(" (IDSCONTO, DESCR, PERC, FLAG_RIGHE, DATA_INS, DATA_AGG, INIZIO_VALIDITA, FINE_VALIDITA, ID_EVO_DISCOUNT, QTA_MIN, QTA_SCONTATA)")
                            sSqlQuery.Append(" values")
                            sSqlQuery.Append(" (:pIDSCONTO, :pDESCR, :pPERC, :pFLAG_RIGHE, :pDATA_INS, :pDATA_AGG, :pINIZIO_VALIDITA, :pFINE_VALIDITA, :pID_EVO_DISCOUNT, :pQTA_MIN, :pQTA_SCONTATA)")

                            sqlUpdParameters = New Priradex.Data.clsParameters
                            sqlUpdParameters.Add(":pIDSCONTO", nIdSconto_target)
                            sqlUpdParameters.Add(":pDESCR", rec.Fields("descr").Value)
                            sqlUpdParameters.Add(":pPERC", rec.Fields("perc").Value)
                            sqlUpdParameters.Add(":pFLAG_RIGHE", rec.Fields("flag_righe").Value)
                            sqlUpdParameters.Add(":pDATA_INS", rec.Fields("data_ins").Value)
                            sqlUpdParameters.Add(":pDATA_AGG", rec.Fields("data_agg").Value)
                            sqlUpdParameters.Add(":pINIZIO_VALIDITA", rec.Fields("inizio_validita").Value)
                            sqlUpdParameters.Add(":pFINE_VALIDITA", rec.Fields("fine_validita").Value)
                            sqlUpdParameters.Add(":pID_EVO_DISCOUNT", rec.Fields("id_evo_discount").Value)
                            sqlUpdParameters.Add(":pQTA_MIN", rec.Fields("qta_min").Value)
                            sqlUpdParameters.Add(":pQTA_SCONTATA", rec.Fields("qta_scontata").Value)
                            TargetConnection.ExecuteNonQuery(sSqlQuery.ToString, sqlUpdParameters, True)

                        Else

                            ' bEdit becomes True at the first differing field; each later check
                            ' runs only while it is still False, so comparison stops at the first
                            ' change found.
                            Dim bEdit As Boolean = False
                            ' DESCR is compared null-aware: null against a value counts as a
                            ' change, two nulls count as equal, and two values are compared as
                            ' text.
                            If rec.Fields("descr").IsNull Then
                                If Not rstUpdate.Fields("descr").IsNull Then bEdit = True
                            Else
                                If rstUpdate.Fields("descr").IsNull Then
                                    bEdit = True
                                Else
                                    If rec.Fields("descr").Value.ToString <> rstUpdate.Fields("descr").Value.ToString Then bEdit = True
                                End If
                            End If
                            If Not bEdit Then
                                ' PERC, FLAG_RIGHE, DATA_INS and DATA_AGG are compared by value
                                ' directly, with no IsNull handling around them.
                                If rec.Fields("perc").Value <> rstUpdate.Fields("perc").Value Then bEdit = True
                            End If
                            If Not bEdit Then
                                If rec.Fields("flag_righe").Value <> rstUpdate.Fields("flag_righe").Value Then bEdit = True
                            End If
                            If Not bEdit Then
                                If rec.Fields("data_ins").Value <> rstUpdate.Fields("data_ins").Value Then bEdit = True
                            End If
                            If Not bEdit Then
                                If rec.Fields("data_agg").Value <> rstUpdate.Fields("data_agg").Value Then bEdit = True
                            End If
                            If Not bEdit Then
                                ' The validity dates get the same null-aware treatment as DESCR: a
                                ' date appearing, disappearing or changing marks the row as
                                ' changed.
                                If rec.Fields("inizio_validita").IsNull Then
                                    If Not rstUpdate.Fields("inizio_validita").IsNull Then bEdit = True
                                Else
                                    If rstUpdate.Fields("inizio_validita").IsNull Then
                                        bEdit = True
                                    Else
                                        If rec.Fields("inizio_validita").Value <> rstUpdate.Fields("inizio_validita").Value Then bEdit = True
                                    End If
                                End If
                            End If
                            If Not bEdit Then
                                If rec.Fields("fine_validita").IsNull Then
                                    If Not rstUpdate.Fields("fine_validita").IsNull Then bEdit = True
                                Else
                                    If rstUpdate.Fields("fine_validita").IsNull Then
                                        bEdit = True
                                    Else
                                        If rec.Fields("fine_validita").Value <> rstUpdate.Fields("fine_validita").Value Then bEdit = True
                                    End If
                                End If
                            End If
                            If Not bEdit Then
                                ' These three fields are compared as text; because DBNull converts
                                ' to an empty string, a null on one side and an empty string on
                                ' the other count as equal.
                                If rec.Fields("id_evo_discount").Value.ToString <> rstUpdate.Fields("id_evo_discount").Value.ToString Then bEdit = True
                            End If
                            If Not bEdit Then
                                If rec.Fields("qta_min").Value.ToString <> rstUpdate.Fields("qta_min").Value.ToString Then bEdit = True
                            End If
                            If Not bEdit Then
                                If rec.Fields("qta_scontata").Value.ToString <> rstUpdate.Fields("qta_scontata").Value.ToString Then bEdit = True
                            End If

                            ' A changed row is not updated in place; it is archived, deleted and
                            ' written again with the source values.
                            If bEdit Then

                                Optimizer.SendOutput("Aggiornamento CODICI_SCONTO " & nIdSconto_target.ToString, Nothing, clsOptiomizer_Prp.DefLevelMessage.Write, True)

                                sqlUpdParameters = New Priradex.Data.clsParameters
                                sqlUpdParameters.Add(":pIDSCONTO", nIdSconto_target)

                                sSqlQuery = New StringBuilder()
                                ' The current target row is copied to CODICI_SCONTO_ARCHIVE with
                                ' SYSDATE as its archive date before deletion, so the previous
                                ' version is kept. DATA_INS and DATA_AGG are not among the copied
                                ' columns.
                                sSqlQuery.Append("insert into CODICI_SCONTO_ARCHIVE")
                                sSqlQuery.Append(" select IDSCONTO, DESCR, PERC, FLAG_RIGHE, SYSDATE AS DATA_ARCHIVE," & " INIZIO_VALIDITA, FINE_VALIDITA, ID_EVO_DISCOUNT, QTA_MIN, QTA_SCONTATA")
                                sSqlQuery.Append(" from CODICI_SCONTO" & " where IDSCONTO = :pIDSCONTO")
                                TargetConnection.ExecuteNonQuery(sSqlQuery.ToString, sqlUpdParameters, True)

                                sqlUpdParameters = New Priradex.Data.clsParameters
                                sqlUpdParameters.Add(":pIDSCONTO", nIdSconto_target)
                                sSqlQuery = New StringBuilder()
                                ' The old row is deleted and then re-inserted below under the same
                                ' translated id, so references to that id keep resolving.
                                sSqlQuery.Append("delete from CODICI_SCONTO" & " where IDSCONTO = :pIDSCONTO")
                                TargetConnection.ExecuteNonQuery(sSqlQuery.ToString, sqlUpdParameters, True)

                                sSqlQuery = New StringBuilder()
                                sSqlQuery.Append("insert into CODICI_SCONTO")
                                sSqlQuery.Append(" (IDSCONTO, DESCR, PERC, FLAG_RIGHE, DATA_INS, DATA_AGG, INIZIO_VALIDITA, FINE_VALIDITA, ID_EVO_DISCOUNT, QTA_MIN, QTA_SCONTATA)")
                                sSqlQuery.Append(" values")
                                ' One of four VALUES clauses is chosen so that a null validity
                                ' date is written as a literal NULL instead of a parameter.
                                ' Example: INIZIO_VALIDITA null and FINE_VALIDITA set selects the
                                ' second clause.
                                If rec.Fields("inizio_validita").IsNull Then
                                    If rec.Fields("fine_validita").IsNull Then
                                        sSqlQuery.Append(" (:pIDSCONTO, :pDESCR, :pPERC, :pFLAG_RIGHE, :pDATA_INS, :pDATA_AGG, NULL, NULL, :pID_EVO_DISCOUNT, :pQTA_MIN, :pQTA_SCONTATA)")
                                    Else
                                        sSqlQuery.Append(" (:pIDSCONTO, :pDESCR, :pPERC, :pFLAG_RIGHE, :pDATA_INS, :pDATA_AGG, NULL, :pFINE_VALIDITA, :pID_EVO_DISCOUNT, :pQTA_MIN, :pQTA_SCONTATA)")
                                    End If
                                Else
                                    If rec.Fields("fine_validita").IsNull Then
                                        sSqlQuery.Append(" (:pIDSCONTO, :pDESCR, :pPERC, :pFLAG_RIGHE, :pDATA_INS, :pDATA_AGG, :pINIZIO_VALIDITA, NULL, :pID_EVO_DISCOUNT, :pQTA_MIN, :pQTA_SCONTATA)")
                                    Else
                                        sSqlQuery.Append(" (:pIDSCONTO, :pDESCR, :pPERC, :pFLAG_RIGHE, :pDATA_INS, :pDATA_AGG, :pINIZIO_VALIDITA, :pFINE_VALIDITA, :pID_EVO_DISCOUNT, :pQTA_MIN, :pQTA_SCONTATA)")
                                    End If
                                End If

                                sqlUpdParameters = New Priradex.Data.clsParameters
                                sqlUpdParameters.Add(":pIDSCONTO", nIdSconto_target)
                                sqlUpdParameters.Add(":pDESCR", rec.Fields("descr").Value)
                                sqlUpdParameters.Add(":pPERC", rec.Fields("perc").Value)
                                sqlUpdParameters.Add(":pFLAG_RIGHE", rec.Fields("flag_righe").Value)
                                sqlUpdParameters.Add(":pDATA_INS", rec.Fields("data_ins").Value)
                                sqlUpdParameters.Add(":pDATA_AGG", rec.Fields("data_agg").Value)
                                sqlUpdParameters.Add(":pID_EVO_DISCOUNT", rec.Fields("id_evo_discount").Value)
                                sqlUpdParameters.Add(":pQTA_MIN", rec.Fields("qta_min").Value)
                                sqlUpdParameters.Add(":pQTA_SCONTATA", rec.Fields("qta_scontata").Value)
                                ' The date parameters are added only when the source date is not
                                ' null, matching the clause chosen above so that every placeholder
                                ' in the statement has exactly one parameter.
                                If Not rec.Fields("inizio_validita").IsNull Then sqlUpdParameters.Add(":pINIZIO_VALIDITA", rec.Fields("inizio_validita").Value)
                                If Not rec.Fields("fine_validita").IsNull Then sqlUpdParameters.Add(":pFINE_VALIDITA", rec.Fields("fine_validita").Value)
                                TargetConnection.ExecuteNonQuery(sSqlQuery.ToString, sqlUpdParameters, True)

                            End If

                        End If

                    End If

                    ' Advances to the next source discount only after the current one has been
                    ' fully mapped and written, whichever branch was taken.
                    rec.MoveNext()
                End While
                rec.Close()

            End If

            Return bRet
        End Function

#End Region

#End Region

    End Class

End Module
