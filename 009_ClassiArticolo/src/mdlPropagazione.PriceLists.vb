' Copies price-list data from SourceConnection to TargetConnection in four phases that run in a
' fixed order: list headers in LISTINI_ARTICOLI, list discounts in SCONTI_LISTINO, price rows in
' LISTINO, and per-article discount codes in CODICI_SCONTO_ARTICOLI. Foreign keys are translated
' through GetDecodeFiliale. List ids are resolved with GetIdListinoTarget, and price ids with
' GetIdPrezzoTarget and SetIdPrezzoTarget. The first phase writes the list-id mappings that phases
' two and three need, so it must run first. One flag, tOptimizerStatus, gates every phase: the
' first failure ends the current loop, skips the later phases and becomes the False result.
Imports System.Reflection
Imports System.Data.OleDb
Imports ClassiInterfaccia
Imports Priradex.Data
Imports System.Text
Imports System.Data.Odbc



Partial Public Module mdlPropagazione
    Partial Public Class clsPropagazione
        ''' <summary>
        ''' Returns True only when all four phases finish without a failed decode or an exception.
        ''' Progress goes to the shared Optimizer object, whose Counter, Length, TableRecordCounter
        ''' and TableRecordPoint are reset at the start of each of the first three phases and
        ''' advanced once per source row.
        ''' </summary>
        Public Function EseguiPropagazioneListini() As Boolean
            ' Starts True and is changed only by the failure checks and catch blocks below. Every
            ' loop condition and phase guard reads it, so the same variable is both the stop
            ' signal and the return value.
            Dim tOptimizerStatus As Boolean = True
            ' Counts this macro operation on the shared Optimizer before the per-phase progress
            ' values are set.
            Optimizer.MacroContatore += +1
            Optimizer.MacroOperazione = "Propagazione listini"
            Optimizer.SendOutput("Propagazione listini", Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, True)
            'Forzo il reset del contatore in modo tale da propagare sempre tutti i listini
            Optimizer.Counter = 0
            Optimizer.Length = 0
            Try
                ' The builder and the parameter set are replaced with new instances before each
                ' statement, so no fragment or binding from an earlier statement is carried into
                ' the next one.
                Dim sSQL As New StringBuilder
                Dim pParameters As New clsParameters
                ' Reused by every phase and cleared before phases two and three, so an id left
                ' over from the previous loop is never used as a lookup result.
                Dim lngTargetIDLISTINO As Long = 0
                Dim lngSourceIDLISTINO As Long = 0

                'operazioni sulla testata

                '#Start 20150507: Propagazione IDLISTINO della filiale verso la sede
                '################################
                Dim oRs1 As IRecordSet = Nothing
                ' Holds the target lookup result for one source row in phase one and is closed
                ' within that row.
                Dim oRet As IRecordSet = Nothing
                Dim lngTargetIDARTICOLO As Long = 0 'artiocolo sede
                Dim lngTargetIDANAGRAFICA As Long = 0 'veilcolo sede
                Dim lngTargetIDVARIANTE As Long = 0

                ' Always True at this point because nothing has run yet; it keeps the same guard
                ' shape as the later phases.
                If tOptimizerStatus = True Then
                    ' CurrentTable names the phase in the Optimizer output; each phase sets its
                    ' own value.
                    Optimizer.CurrentTable = "Listini e Articoli"
                    oRs1 = Nothing

                    sSQL = New StringBuilder
                    ' Selects the lists to propagate: type-0 rows that belong to IdFiliale, plus
                    ' every type-1 row whatever its anagrafica. In the type-0 branch idanagrafica
                    ' is replaced with 0. For example, a type-0 row stored under IdFiliale comes
                    ' out with idanagrafica 0, so the target lookup below searches IDANAGRAFICA =
                    ' 0.
                    sSQL.Append("select idarticolo, idanagrafica, idtipo_listino, idvariante, idvaluta, idlistino from")
                    sSQL.Append(" (")

                    sSQL.Append(" select idarticolo, 0 as idanagrafica, idtipo_listino, idvariante, idvaluta, idlistino from listini_articoli ")
                    sSQL.Append(" where ")
                    sSQL.Append(" idtipo_listino = 0 ")
                    sSQL.Append(" and ")
                    sSQL.Append(" idanagrafica = :pIDFILIALE")

                    sSQL.Append(" union all")

                    ' The type-1 branch has no IdFiliale filter, so these lists are propagated for
                    ' every anagrafica.
                    sSQL.Append(" select idarticolo, idanagrafica, idtipo_listino, idvariante, idvaluta, idlistino from listini_articoli")
                    sSQL.Append(" where ")
                    sSQL.Append(" idtipo_listino = 1")

                    sSQL.Append(" )")
                    sSQL.Append(" order by")
                    ' The ordering groups all rows of one article and list type together, so the
                    ' progress counters and log lines follow article by article.
                    sSQL.Append(" idarticolo, idtipo_listino, idanagrafica, idvariante, idvaluta, idlistino")


                    ' :pIDFILIALE is the only parameter, and it is used only by the type-0 branch.
                    oRs1 = SourceConnection.ExecuteQuery(sSQL.ToString, New clsParameters(":pIDFILIALE", IdFiliale))
                    ' Length and TableRecordCounter receive the total row count for this phase.
                    ' Counter and TableRecordPoint advance once per row inside the loop.
                    Optimizer.Counter = 0
                    Optimizer.Length = oRs1.RecordCount
                    Optimizer.TableRecordCounter = CLng(oRs1.RecordCount)


                    ' Stops at the end of the data or as soon as any row fails. Because the status
                    ' is tested only in the loop condition, the failing row still reaches
                    ' MoveNext, and no later row is processed.
                    Do Until oRs1.EOF = True Or tOptimizerStatus = False
                        Optimizer.TableRecordPoint = CLng(oRs1.RecordPointer)
                        Optimizer.Counter += 1

                        ' Kept apart from the target id so that it can be written as IDSOURCE in
                        ' the mapping row once the target id is known.
                        lngSourceIDLISTINO = CLng(oRs1.Fields("idlistino").Value)

                        ' Cleared on every row because the insert branch below treats 0 as meaning
                        ' that no target list has been found yet.
                        lngTargetIDLISTINO = 0
                        Try

                            Optimizer.SendOutput("Ricerca decodifica dell'IDARTICOLO " & oRs1.Fields("idarticolo").Value.ToString, Nothing, clsOptiomizer_Prp.DefLevelMessage.Debug, False)
                            '#Start 20151020 : qui recupero le decodifiche per l'articolo
                            lngTargetIDARTICOLO = mdlPropagazione.clsTable_Prp.GetDecodeFiliale(TargetConnection, "ARTICOLI", "IDARTICOLO", CLng(oRs1.Fields("idarticolo").Value))
                            Dim lngSourceIDARTICOLO As Long = CLng(oRs1.Fields("idarticolo").Value)
                            lngTargetIDANAGRAFICA = CLng(IIf(oRs1.Fields("idanagrafica").Value = 0, 0, mdlPropagazione.clsTable_Prp.GetDecodeFiliale(TargetConnection, "ANAGRAFICA", "IDANAGRAFICA", CLng(oRs1.Fields("idanagrafica").Value))))
                            '#End 20151020
                            '#Start 20151026 : modifica in quanto anagrafazioni riferite a lookup non hanno bisogno di decodifica!
                            If oRs1.Fields("idanagrafica").Value <= 3 Then
                                ' Anagrafica ids up to 3, including the 0 that the query forces on
                                ' type-0 rows, are copied unchanged. For example, a source value 2
                                ' is written as 2 and never passed to GetDecodeFiliale.
                                lngTargetIDANAGRAFICA = CLng(oRs1.Fields("idanagrafica").Value)
                            Else
                                ' Larger ids are translated. A negative result counts as a failed
                                ' decode in the check below, while 0 is accepted.
                                lngTargetIDANAGRAFICA = mdlPropagazione.clsTable_Prp.GetDecodeFiliale(TargetConnection, "ANAGRAFICA", "IDANAGRAFICA", CLng(oRs1.Fields("idanagrafica").Value))
                            End If
                            '#End 20151026
                            If lngTargetIDARTICOLO <= 0 Then
                                ' An article with no positive target id stops the run. The status
                                ' turns False, the lookup and insert block below is skipped, and
                                ' the loop ends after this row.
                                Optimizer.SendOutput("Impossibile decodificare l'articolo " & oRs1.Fields("idarticolo").Value.ToString, New Exception("Impossibile decodificare l'articolo " & oRs1.Fields("idarticolo").Value.ToString), clsOptiomizer_Prp.DefLevelMessage.Info, True)
                                tOptimizerStatus = False
                            End If
                            ' Only negative values count as failure here, so a translated
                            ' anagrafica of 0 is accepted. The article check above also rejects 0.
                            If lngTargetIDANAGRAFICA < 0 Then
                                Optimizer.SendOutput("Impossibile decodificare l'anagrafica " & oRs1.Fields("idanagrafica").Value.ToString, New Exception("Impossibile decodificare l'anagrafica " & oRs1.Fields("idanagrafica").Value.ToString), clsOptiomizer_Prp.DefLevelMessage.Info, True)
                                tOptimizerStatus = False
                            End If
                            If tOptimizerStatus = True Then Optimizer.SendOutput("Trovata decodifica IDARTICOLO " & lngTargetIDARTICOLO.ToString & " IDANAGRAFICA = " & lngTargetIDANAGRAFICA.ToString, Nothing, clsOptiomizer_Prp.DefLevelMessage.Debug, False)

                            'qui recupero tutti i valori che mi servono 
                            lngTargetIDVARIANTE = CLng(oRs1.Fields("idvariante").Value)
                            ' Looks up the target list by its full key. Article and anagrafica are
                            ' already translated, while list type, variant and currency are passed
                            ' through with their source values.
                            If tOptimizerStatus = True Then
                                'cerco la decodifica dell'idlistino sede
                                sSQL = New StringBuilder
                                sSQL.Append("select IDLISTINO from LISTINI_ARTICOLI where")
                                sSQL.Append(" IDARTICOLO = :pIDARTICOLO")
                                sSQL.Append(" and ")
                                sSQL.Append(" IDANAGRAFICA = :pIDANAGRAFICA")
                                sSQL.Append(" and ")
                                sSQL.Append(" IDTIPO_LISTINO = :pIDTIPO_LISTINO")
                                sSQL.Append(" and ")
                                sSQL.Append(" IDVARIANTE = :pIDVARIANTE")
                                sSQL.Append(" and ")
                                sSQL.Append(" IDVALUTA = :pIDVALUTA")

                                pParameters = New clsParameters
                                pParameters.Add(":pIDARTICOLO", lngTargetIDARTICOLO)
                                pParameters.Add(":pIDANAGRAFICA", lngTargetIDANAGRAFICA)
                                ' The source values for type, variant and currency are bound as
                                ' the recordset returns them, with no conversion to Long.
                                pParameters.Add(":pIDTIPO_LISTINO", oRs1.Fields("idtipo_listino").Value)
                                pParameters.Add(":pIDVARIANTE", oRs1.Fields("idvariante").Value)
                                pParameters.Add(":pIDVALUTA", oRs1.Fields("idvaluta").Value)

                                Optimizer.SendOutput("Ricerca IDLISTINO", Nothing, clsOptiomizer_Prp.DefLevelMessage.Debug, False)
                                Optimizer.SendOutput("IDARTICOLO IDANAGRAFICA IDTIPO_LISTINO IDVARIANTE IDVALUTA", Nothing, clsOptiomizer_Prp.DefLevelMessage.Debug, False)

                                ' Debug line laid out in fixed-width columns that match the header
                                ' line above, so successive lookups can be read as a table in the
                                ' output.
                                Optimizer.SendOutput(lngTargetIDARTICOLO.ToString.PadRight(10) & " " & lngTargetIDANAGRAFICA.ToString.PadRight(12) & " " & oRs1.Fields("idtipo_listino").Value.ToString.PadRight(14) & " " & oRs1.Fields("idvariante").Value.ToString.PadRight(10) & " " & oRs1.Fields("idvaluta").Value.ToString.PadRight(8), Nothing, clsOptiomizer_Prp.DefLevelMessage.Debug, False)
                                ' Only the current row of the result is read. If several target
                                ' rows share this key, the first one returned supplies the
                                ' IDLISTINO.
                                oRet = TargetConnection.ExecuteQuery(sSQL.ToString, pParameters)
                                If oRet.EOF = False Then
                                    If oRet.Fields("idlistino").IsNull = False Then
                                        lngTargetIDLISTINO = CLng(oRet.Fields("idlistino").Value)
                                        Optimizer.SendOutput("IDLISTINO trovato " & lngTargetIDLISTINO.ToString, Nothing, clsOptiomizer_Prp.DefLevelMessage.Debug, False)
                                    End If
                                End If
                                oRet.Close()

                                ' No existing target list was found. A new IDLISTINO comes from
                                ' GetNewIDLISTINO and is used for a new LISTINI_ARTICOLI row. A
                                ' result of 0 or less stops the run before anything is inserted.
                                If lngTargetIDLISTINO = 0 Then
                                    'inserisco un nuovo slot di listini_articoli e recupero
                                    lngTargetIDLISTINO = GetNewIDLISTINO(TargetConnection)
                                    tOptimizerStatus = lngTargetIDLISTINO > 0
                                    If tOptimizerStatus = False Then
                                        Optimizer.SendOutput("", New Exception("Impossibile creare un nuovo IDLISTINO per IDLISTINO sede = " & oRs1.Fields("idlistino").Value.ToString), clsOptiomizer_Prp.DefLevelMessage.Info, True)
                                    Else
                                        'qui posso procedere all'inserimento del nuovo record di listino_articoli
                                        Optimizer.SendOutput("IDLISTINO Nuovo " & lngTargetIDLISTINO.ToString, Nothing, clsOptiomizer_Prp.DefLevelMessage.Debug, True)
                                        sSQL = New StringBuilder
                                        ' The new header row carries exactly the translated key
                                        ' that the lookup above searched, so the next run finds
                                        ' this row instead of creating another one.
                                        sSQL.Append("insert into LISTINI_ARTICOLI (IDARTICOLO, IDANAGRAFICA, IDTIPO_LISTINO, IDVARIANTE, IDVALUTA, IDLISTINO)")
                                        sSQL.Append("values (:pIDARTICOLO, :pIDANAGRAFICA, :pIDTIPO_LISTINO, :pIDVARIANTE, :pIDVALUTA, :pIDLISTINO)")
                                        pParameters = New clsParameters
                                        pParameters.Add(":pIDARTICOLO", lngTargetIDARTICOLO)
                                        pParameters.Add(":pIDANAGRAFICA", lngTargetIDANAGRAFICA)
                                        pParameters.Add(":pIDTIPO_LISTINO", oRs1.Fields("idtipo_listino").Value)
                                        pParameters.Add(":pIDVARIANTE", oRs1.Fields("idvariante").Value)
                                        pParameters.Add(":pIDVALUTA", oRs1.Fields("idvaluta").Value)
                                        pParameters.Add(":pIDLISTINO", lngTargetIDLISTINO)
                                        ' SendOutputWriteDatabaseTarget receives the same SQL text
                                        ' and parameters as the write that follows it, so the
                                        ' logged statement always matches what is executed.
                                        Optimizer.SendOutputWriteDatabaseTarget("Inserimento LISTINI_ARTICOLI", sSQL.ToString, pParameters, True)
                                        TargetConnection.ExecuteNonQuery(sSQL.ToString, pParameters, True)
                                    End If
                                End If
                                oRet.Close()

                                'qui verifico la decodifica dell'idlistino  e riempio la tabella decodifiche (qui aggiunto if 20150507)
                                If tOptimizerStatus = True AndAlso GetIdListinoTarget(lngSourceIDLISTINO) = 0 Then
                                    sSQL = New StringBuilder
                                    sSQL.Append("insert into DECODE_FILIALE_IDLISTINO (IDARTICOLO, IDANAGRAFICA, IDTIPO_LISTINO, IDVARIANTE, IDVALUTA, IDSOURCE, IDFILIALE)")
                                    sSQL.Append("values (:pIDARTICOLO, :pIDANAGRAFICA, :pIDTIPO_LISTINO, :pIDVARIANTE, :pIDVALUTA, :pIDSOURCE, :pIDFILIALE)")

                                    pParameters = New clsParameters
                                    pParameters.Add(":pIDARTICOLO", lngTargetIDARTICOLO)
                                    pParameters.Add(":pIDANAGRAFICA", lngTargetIDANAGRAFICA)
                                    pParameters.Add(":pIDTIPO_LISTINO", oRs1.Fields("idtipo_listino").Value)
                                    pParameters.Add(":pIDVARIANTE", oRs1.Fields("idvariante").Value)
                                    pParameters.Add(":pIDVALUTA", oRs1.Fields("idvaluta").Value)
                                    pParameters.Add(":pIDSOURCE", lngSourceIDLISTINO)
                                    ' IDFILIALE receives the target list id, found or newly
                                    ' created above, not the IdFiliale value used in the selection
                                    ' query.
                                    pParameters.Add(":pIDFILIALE", lngTargetIDLISTINO)
                                    Optimizer.SendOutputWriteDatabaseTarget("Inserimento DECODE_FILIALE_IDLISTINO", sSQL.ToString, pParameters, True)
                                    TargetConnection.ExecuteNonQuery(sSQL.ToString, pParameters, True)
                                End If
                            End If
                        Catch ex As Exception
                            ' An exception during any decode, lookup or write for this row is
                            ' logged with the exception attached. The loop then ends after
                            ' MoveNext, and all later phases are skipped.
                            tOptimizerStatus = False
                            Optimizer.SendOutput("Errore di propagazione dei listini", ex, clsOptiomizer_Prp.DefLevelMessage.Info, True)
                        End Try
                        oRs1.MoveNext()
                    Loop
                    oRs1.Close()
                End If
                '###############################
                '#End 20150507


                If tOptimizerStatus = True Then
                    Optimizer.CurrentTable = "Sconti Listini"
                    Optimizer.SendOutput("Sconti listini.", Nothing, clsOptiomizer_Prp.DefLevelMessage.Debug, True)
                    ' The target table is emptied before copying, so afterwards SCONTI_LISTINO
                    ' holds only rows written in this pass. Discounts of target lists outside the
                    ' source selection are not written back.
                    TargetConnection.ExecuteNonQuery("DELETE FROM SCONTI_LISTINO", True)
                    ' Cleared so that no id from phase one is mistaken for a lookup result in this
                    ' loop.
                    lngTargetIDLISTINO = 0
                    lngSourceIDLISTINO = 0

                    sSQL = New StringBuilder
                    ' Uses the same list selection as phase one, reduced with DISTINCT so that an
                    ' IDLISTINO appearing in several LISTINI_ARTICOLI rows joins each discount row
                    ' only once.
                    sSQL.Append("select sconti_listino.* from sconti_listino,")
                    sSQL.Append(" (")
                    sSQL.Append(" select distinct idlistino from")
                    sSQL.Append(" (")
                    sSQL.Append(" select idlistino from listini_articoli ")
                    sSQL.Append(" where ")
                    sSQL.Append(" idtipo_listino = 0 ")
                    sSQL.Append(" and ")
                    sSQL.Append(" idanagrafica = :pIDFILIALE")

                    sSQL.Append(" union all")

                    sSQL.Append(" select idlistino from listini_articoli")
                    sSQL.Append(" where ")
                    sSQL.Append(" idtipo_listino = 1")

                    sSQL.Append(" )")
                    sSQL.Append(" ) listini_articoli")

                    sSQL.Append(" where")
                    sSQL.Append(" sconti_listino.idlistino = listini_articoli.idlistino")

                    sSQL.Append(" order by sconti_listino.idlistino")


                    ' Runs on the source connection with the same :pIDFILIALE binding as phase
                    ' one.
                    oRs1 = SourceConnection.ExecuteQuery(sSQL.ToString, New clsParameters(":pIDFILIALE", IdFiliale))

                    Optimizer.Counter = 0
                    Optimizer.Length = oRs1.RecordCount
                    Optimizer.TableRecordCounter = CLng(oRs1.RecordCount)


                    ' Same stop rule as phase one: the loop ends at the end of the data or after
                    ' the first row whose list cannot be translated.
                    Do Until oRs1.EOF = True Or tOptimizerStatus = False
                        Optimizer.TableRecordPoint = CLng(oRs1.RecordPointer)
                        Optimizer.Counter += 1

                        lngSourceIDLISTINO = CLng(oRs1.Fields("idlistino").Value)
                        ' The translation relies on the mappings made in phase one. A result of 0
                        ' or less stops the run with this row unwritten.
                        lngTargetIDLISTINO = GetIdListinoTarget(lngSourceIDLISTINO)

                        tOptimizerStatus = lngTargetIDLISTINO > 0
                        If tOptimizerStatus = False Then
                            Optimizer.SendOutput("", New Exception("Impossibile trovare la decodifica dell'IDLISTINO sede " & lngSourceIDLISTINO.ToString), clsOptiomizer_Prp.DefLevelMessage.Info, True)
                        End If

                        If tOptimizerStatus = True Then
                            sSQL = New StringBuilder
                            sSQL.Append("select * from SCONTI_LISTINO where IDLISTINO = :pIDLISTINO")

                            ' Since the table was emptied above, a row is found here only when an
                            ' earlier source row in this same loop has already inserted one for
                            ' the same target IDLISTINO.
                            Dim oLis As IRecordSet = TargetConnection.ExecuteQuery(sSQL.ToString, New clsParameters(":pIDLISTINO", lngTargetIDLISTINO))

                            If oLis.EOF = True Then
                                'bisogna inserire la riga di listino nuova
                                sSQL = New StringBuilder
                                pParameters = New clsParameters
                                ' PERC_SCONTO is written as a literal null when the source value
                                ' is null, and no parameter is bound for it in that case.
                                ' Otherwise :pPERC_SCONTO carries the source value.
                                sSQL.Append("insert into SCONTI_LISTINO (IDLISTINO, PERC_SCONTO) values (:pIDLISTINO,")
                                pParameters.Add(":pIDLISTINO", lngTargetIDLISTINO)
                                If oRs1.Fields("perc_sconto").IsNull = True Then
                                    sSQL.Append(" null)")
                                Else
                                    sSQL.Append(" :pPERC_SCONTO)")
                                    pParameters.Add(":pPERC_SCONTO", oRs1.Fields("perc_sconto").Value)
                                End If
                                Optimizer.SendOutputWriteDatabaseTarget("Inserimento Sconti listini", sSQL.ToString, pParameters, True)


                                TargetConnection.ExecuteNonQuery(sSQL.ToString, pParameters, True)
                            Else
                                'aggiorno i campi variati
                                If DBNull.Value.Equals(oRs1.Fields("perc_sconto").Value) = True Then
                                    ' Source discount is null but the target has one, so the
                                    ' target value is set to 0, not to null. When both are null
                                    ' nothing is written.
                                    If DBNull.Value.Equals(oLis.Fields("perc_sconto").Value) = False Then
                                        sSQL = New StringBuilder
                                        sSQL.Append("update SCONTI_LISTINO set PERC_SCONTO = 0 where IDLISTINO = :pIDLISTINO")
                                        pParameters = New clsParameters
                                        pParameters.Add(":pIDLISTINO", lngTargetIDLISTINO)
                                        Optimizer.SendOutputWriteDatabaseTarget("Aggiornamento Sconti listini", sSQL.ToString, pParameters, True)
                                        TargetConnection.ExecuteNonQuery(sSQL.ToString, pParameters, True)
                                    End If
                                ElseIf DBNull.Value.Equals(oLis.Fields("perc_sconto").Value) = True Then
                                    ' The target is null and the source has a value, so the source
                                    ' value is copied.
                                    sSQL = New StringBuilder
                                    sSQL.Append("update SCONTI_LISTINO set PERC_SCONTO = :pPERC_SCONTO where IDLISTINO = :pIDLISTINO")
                                    pParameters = New clsParameters
                                    pParameters.Add(":pIDLISTINO", lngTargetIDLISTINO)
                                    pParameters.Add(":pPERC_SCONTO", oRs1.Fields("perc_sconto").Value)
                                    Optimizer.SendOutputWriteDatabaseTarget("Aggiornamento Sconti listini", sSQL.ToString, pParameters, True)
                                    TargetConnection.ExecuteNonQuery(sSQL.ToString, pParameters, True)
                                ElseIf oRs1.Fields("perc_sconto").Value <> oLis.Fields("perc_sconto").Value Then
                                    ' Both values are present, and the row is updated only when
                                    ' they differ. The comparison is made on Object values through
                                    ' late binding.
                                    sSQL = New StringBuilder
                                    sSQL.Append("update SCONTI_LISTINO set PERC_SCONTO = :pPERC_SCONTO where IDLISTINO = :pIDLISTINO")
                                    pParameters = New clsParameters
                                    pParameters.Add(":pIDLISTINO", lngTargetIDLISTINO)
                                    pParameters.Add(":pPERC_SCONTO", oRs1.Fields("perc_sconto").Value)
                                    Optimizer.SendOutputWriteDatabaseTarget("Aggiornamento Sconti listini", sSQL.ToString, pParameters, True)
                                    TargetConnection.ExecuteNonQuery(sSQL.ToString, pParameters, True)
                                End If

                            End If
                        End If

                        ' Advances even when the status has just turned False, so the loop
                        ' condition is what ends the phase.
                        oRs1.MoveNext()
                    Loop
                    oRs1.Close()
                End If

                If tOptimizerStatus = True Then
                    Optimizer.CurrentTable = "Listino prezzi Acquisto/Vendita"
                    Optimizer.SendOutput("Listino", Nothing, clsOptiomizer_Prp.DefLevelMessage.Debug, True)
                    ' Both ids are cleared so the earlier phases cannot influence this loop.
                    lngTargetIDLISTINO = 0
                    lngSourceIDLISTINO = 0
                    Dim lngTargetIDPREZZO As Long = 0
                    Dim lngSourceIDPREZZO As Long = 0
                    Dim lngTargetIDIVA As Long = 0

                    sSQL = New StringBuilder
                    ' Reads every source price row of the selected lists, ordered by list and then
                    ' by price id, so each list's prices are handled together.
                    sSQL.Append("select listino.* from listino,")
                    sSQL.Append(" (")
                    sSQL.Append(" select distinct idlistino from")
                    sSQL.Append(" (")
                    sSQL.Append(" select idlistino from listini_articoli ")
                    sSQL.Append(" where ")
                    sSQL.Append(" idtipo_listino = 0 ")
                    sSQL.Append(" and ")
                    sSQL.Append(" idanagrafica = :pIDFILIALE")

                    sSQL.Append(" union all")

                    sSQL.Append(" select idlistino from listini_articoli")
                    sSQL.Append(" where ")
                    sSQL.Append(" idtipo_listino = 1")

                    sSQL.Append(" )")
                    sSQL.Append(" ) listini_articoli")
                    sSQL.Append(" where")
                    sSQL.Append(" listino.idlistino = listini_articoli.idlistino")

                    sSQL.Append(" order by listino.idlistino, listino.idprezzo")

                    oRs1 = SourceConnection.ExecuteQuery(sSQL.ToString, New clsParameters(":pIDFILIALE", IdFiliale))

                    Optimizer.Counter = 0
                    Optimizer.Length = oRs1.RecordCount
                    Optimizer.TableRecordCounter = CLng(oRs1.RecordCount)

                    ' Ends at the end of the data or after the first row whose list or VAT id
                    ' cannot be translated.
                    Do Until oRs1.EOF = True Or tOptimizerStatus = False
                        Optimizer.TableRecordPoint = CLng(oRs1.RecordPointer)
                        Optimizer.Counter += 1

                        'qui devo propagare il listino alla sede.
                        'Per ogni IDPREZZO presente nella filiale devo cercare se esiste una decodifica verso la sede, se c'è e 
                        'se la decodifica punta ad un IDPREZZO valido nella sede, lo aggiorno se ci sono variazioni (Es IMPORTO, QTA_MIN, ecc...)

                        'qui identifico la decodifica dell'idlistino
                        lngSourceIDLISTINO = CLng(oRs1.Fields("idlistino").Value)
                        ' Translated through the phase-one mapping, like the discount phase.
                        lngTargetIDLISTINO = GetIdListinoTarget(lngSourceIDLISTINO)
                        ' First holds the raw source IDIVA and is then replaced by its translation
                        ' through GetDecodeFiliale on the IVA table. The value checked and written
                        ' below is always the translated one.
                        lngTargetIDIVA = CLng(oRs1.Fields("idiva").Value)
                        '#Start 20150515  => probabilmente qui in originale c'era un baco, la decodifica viene fatta per IDLISTINO(?????)
                        lngTargetIDIVA = mdlPropagazione.clsTable_Prp.GetDecodeFiliale(TargetConnection, "IVA", "IDIVA", lngTargetIDIVA)
                        '#End 2015515

                        lngSourceIDPREZZO = CLng(oRs1.Fields("idprezzo").Value)

                        ' Both the list id and the VAT id must translate to positive values.
                        ' Either failure logs an error and stops the run with this price row
                        ' unwritten.
                        tOptimizerStatus = lngTargetIDLISTINO > 0
                        If tOptimizerStatus = False Then
                            Optimizer.SendOutput("", New Exception("Impossibile trovare la decodifica dell'IDLISTINO sede " & lngSourceIDLISTINO.ToString), clsOptiomizer_Prp.DefLevelMessage.Info, True)
                        End If
                        ' The VAT check runs only after the list check has passed, so at most one
                        ' error is logged per failing row.
                        If tOptimizerStatus = True Then
                            '#Start 20151021 Inserito controllo su decodifica di idiva. 
                            'la decodifica sembra mancare per le iva con codice 22 o 22
                            'ma distinguibili per il loro ID (questo bisogna controllare la insert)
                            'quindi si deve gestire la cosa.
                            tOptimizerStatus = lngTargetIDIVA > 0
                            If tOptimizerStatus = False Then
                                Optimizer.SendOutput("", New Exception("Impossibile trovare la decodifica dell'idiva  sede " & lngTargetIDIVA.ToString), clsOptiomizer_Prp.DefLevelMessage.Info, True)
                            End If
                            '#End 20151021
                        End If

                        If tOptimizerStatus = True Then
                            sSQL = New StringBuilder
                            pParameters = New clsParameters
                            ' A result of 0 means this source IDPREZZO has no recorded target
                            ' price yet, so the target row is searched by its content. Otherwise
                            ' the target row is read directly by the mapped IDPREZZO.
                            lngTargetIDPREZZO = GetIdPrezzoTarget(lngSourceIDPREZZO)
                            If lngTargetIDPREZZO = 0 Then
                                ' The content key is the translated list and VAT ids plus QTA_MIN,
                                ' QTA_MAX, QTA_UNI and INIZIO_IDPREZZO taken from the source row.
                                sSQL.Append("select * from LISTINO where ")
                                sSQL.Append(" IDLISTINO = :pIDLISTINO")
                                sSQL.Append(" and ")
                                sSQL.Append(" IDIVA = :pIDIVA")
                                sSQL.Append(" and ")
                                sSQL.Append(" QTA_MIN = :pQTA_MIN")
                                ' A null QTA_MAX is matched with IS NULL, because an equality test
                                ' against null never matches in SQL. The :pQTA_MAX parameter is
                                ' bound only in the other case.
                                If oRs1.Fields("qta_max").IsNull = True Then
                                    sSQL.Append(" and ")
                                    sSQL.Append(" QTA_MAX is null")
                                Else
                                    sSQL.Append(" and ")
                                    sSQL.Append(" QTA_MAX = :pQTA_MAX")

                                End If
                                sSQL.Append(" and ")
                                sSQL.Append(" QTA_UNI = :pQTA_UNI")
                                sSQL.Append(" and ")
                                sSQL.Append(" INIZIO_IDPREZZO = :pINIZIO_IDPREZZO")
                                pParameters.Add(":pIDLISTINO", lngTargetIDLISTINO)
                                pParameters.Add(":pIDIVA", lngTargetIDIVA)
                                pParameters.Add(":pQTA_MIN", oRs1.Fields("qta_min").Value)
                                If oRs1.Fields("qta_max").IsNull = False Then
                                    pParameters.Add(":pQTA_MAX", oRs1.Fields("qta_max").Value)
                                End If
                                pParameters.Add(":pQTA_UNI", oRs1.Fields("qta_uni").Value)
                                ' The set of bound parameters mirrors the placeholders appended
                                ' above, so QTA_MAX is skipped exactly when the IS NULL form is
                                ' used.
                                pParameters.Add(":pINIZIO_IDPREZZO", oRs1.Fields("inizio_idprezzo").Value)
                            Else
                                sSQL.Append("select * from LISTINO where IDPREZZO = :pIDPREZZO")
                                pParameters.Add(":pIDPREZZO", lngTargetIDPREZZO)
                            End If
                            ' Finds the target counterpart of this price row. If a mapped IDPREZZO
                            ' no longer exists in the target, this returns EOF, and the row is
                            ' inserted again with a new mapping.
                            Dim oLis As IRecordSet = TargetConnection.ExecuteQuery(sSQL.ToString, pParameters)

                            ' EOF means there is no counterpart, so a new row is inserted.
                            ' Otherwise the found row is updated. When that row was found by
                            ' content, or its id differs from the mapping, SetIdPrezzoTarget
                            ' records it. For example, source IDPREZZO 120 matching target 845 by
                            ' key records 120 to 845, and the next run reads row 845 directly.
                            If oLis.EOF = True Then
                                'bisogna inserire la riga di listino nuova
                                sSQL = New StringBuilder
                                pParameters = New clsParameters
                                ' IDPREZZO is not in the column list. Optional columns are written
                                ' as literal null when the source is null, so the VALUES list must
                                ' keep the same column order as the column list for every
                                ' combination of nulls.
                                sSQL.Append("insert into LISTINO")
                                sSQL.Append(" (")
                                sSQL.Append(" IDSTATO, IDLISTINO, IMPONIBILE, IDIVA, QTA_MIN, QTA_MAX, INIZIO_IDPREZZO, FINE_IDPREZZO, PREZZO_VARIABILE, QTA_UNI, IMPORTO, VAL_IVA, ARROTONDAMENTO")
                                sSQL.Append(" )")
                                sSQL.Append(" values")
                                sSQL.Append(" (")
                                ' Uses the translated list and VAT ids. Every other value,
                                ' IMPONIBILE included, is copied from the source row as it is.
                                sSQL.Append(" :pIDSTATO, :pIDLISTINO, :pIMPONIBILE, :pIDIVA, ")
                                pParameters.Add(":pIDSTATO", oRs1.Fields("idstato").Value)
                                pParameters.Add(":pIDLISTINO", lngTargetIDLISTINO)
                                pParameters.Add(":pIMPONIBILE", oRs1.Fields("imponibile").Value)
                                pParameters.Add(":pIDIVA", lngTargetIDIVA)
                                If oRs1.Fields("qta_min").IsNull = True Then
                                    sSQL.Append(" null,")
                                Else
                                    sSQL.Append(" :pQTA_MIN, ")
                                    pParameters.Add(":pQTA_MIN", oRs1.Fields("qta_min").Value)
                                End If
                                If oRs1.Fields("qta_max").IsNull = True Then
                                    sSQL.Append(" null,")
                                Else
                                    sSQL.Append(" :pQTA_MAX, ")
                                    pParameters.Add(":pQTA_MAX", oRs1.Fields("qta_max").Value)
                                End If
                                ' INIZIO_IDPREZZO is always bound, with no null check, unlike the
                                ' optional columns on either side of it.
                                sSQL.Append(" :pINIZIO_IDPREZZO, ")
                                pParameters.Add(":pINIZIO_IDPREZZO", oRs1.Fields("inizio_idprezzo").Value)

                                If oRs1.Fields("fine_idprezzo").IsNull = True Then
                                    sSQL.Append(" null, ")
                                Else
                                    sSQL.Append(" :pFINE_IDPREZZO,")
                                    pParameters.Add(":pFINE_IDPREZZO", oRs1.Fields("fine_idprezzo").Value)
                                End If
                                sSQL.Append(" :pPREZZO_VARIABILE, :pQTA_UNI, :pIMPORTO, :pVAL_IVA, :pARROTONDAMENTO")

                                sSQL.Append(" )")
                                pParameters.Add(":pPREZZO_VARIABILE", oRs1.Fields("prezzo_variabile").Value)
                                pParameters.Add(":pQTA_UNI", oRs1.Fields("qta_uni").Value)
                                pParameters.Add(":pIMPORTO", oRs1.Fields("importo").Value)
                                pParameters.Add(":pVAL_IVA", oRs1.Fields("val_iva").Value)
                                pParameters.Add(":pARROTONDAMENTO", oRs1.Fields("arrotondamento").Value)

                                Optimizer.SendOutputWriteDatabaseTarget("Inserimento LISTINO", sSQL.ToString, pParameters, True)


                                ' ExecuteNonQuery is given the column name IDPREZZO, and its
                                ' result, converted to Long, is taken as the target id of the new
                                ' row.
                                Dim lngNewID As Long = CLng(TargetConnection.ExecuteNonQuery(sSQL.ToString, "IDPREZZO", pParameters, True))

                                ' Stores the pairing so the next run reads this row by IDPREZZO
                                ' instead of searching by content. A result of 0 or less stores
                                ' nothing, and the next run searches by content again.
                                If lngNewID > 0 Then SetIdPrezzoTarget(lngSourceIDPREZZO, lngNewID)
                            Else
                                'aggiorno i campi variati
                                If lngTargetIDPREZZO = 0 OrElse lngTargetIDPREZZO <> oLis.Fields("idprezzo").Value Then
                                    'propago l'IDPREZZO del MASTER verso la SEDE per favorire gli update successivi
                                    SetIdPrezzoTarget(lngSourceIDPREZZO, CLng(oLis.Fields("idprezzo").Value))
                                End If

                                ' Only FINE_IDPREZZO and the amount fields are synchronised on
                                ' existing rows. IDSTATO, QTA_UNI, PREZZO_VARIABILE and
                                ' ARROTONDAMENTO are written only at insert. If the source is null
                                ' and the target is set, the update binds the source value, which
                                ' is null.
                                If oRs1.Fields("fine_idprezzo").IsNull Then
                                    If oLis.Fields("fine_idprezzo").IsNull = False Then
                                        sSQL = New StringBuilder
                                        sSQL.Append("update LISTINO set FINE_IDPREZZO = :pFINE_IDPREZZO where IDPREZZO = :pIDPREZZO")
                                        pParameters = New clsParameters
                                        ' Every update addresses the IDPREZZO of the row actually
                                        ' found, which is the mapped id or the row matched by
                                        ' content.
                                        pParameters.Add(":pIDPREZZO", oLis.Fields("idprezzo").Value)
                                        pParameters.Add(":pFINE_IDPREZZO", oRs1.Fields("fine_idprezzo").Value)
                                        Optimizer.SendOutputWriteDatabaseTarget("Aggiornamento LISTINO", sSQL.ToString, pParameters, True)
                                        TargetConnection.ExecuteNonQuery(sSQL.ToString, pParameters, True)
                                    End If
                                ElseIf oLis.Fields("fine_idprezzo").IsNull Then
                                    sSQL = New StringBuilder
                                    ' The target is null and the source has an end value, so the
                                    ' source value is copied.
                                    sSQL.Append("update LISTINO set FINE_IDPREZZO = :pFINE_IDPREZZO where IDPREZZO = :pIDPREZZO")
                                    pParameters = New clsParameters
                                    pParameters.Add(":pIDPREZZO", oLis.Fields("idprezzo").Value)
                                    pParameters.Add(":pFINE_IDPREZZO", oRs1.Fields("fine_idprezzo").Value)
                                    Optimizer.SendOutputWriteDatabaseTarget("Aggiornamento LISTINO", sSQL.ToString, pParameters, True)
                                    TargetConnection.ExecuteNonQuery(sSQL.ToString, pParameters, True)
                                ElseIf oRs1.Fields("fine_idprezzo").Value <> oLis.Fields("fine_idprezzo").Value Then
                                    sSQL = New StringBuilder
                                    ' Both end values are present, and the row is written only
                                    ' when they differ.
                                    sSQL.Append("update LISTINO set FINE_IDPREZZO = :pFINE_IDPREZZO where IDPREZZO = :pIDPREZZO")
                                    pParameters = New clsParameters
                                    pParameters.Add(":pIDPREZZO", oLis.Fields("idprezzo").Value)
                                    pParameters.Add(":pFINE_IDPREZZO", oRs1.Fields("fine_idprezzo").Value)
                                    Optimizer.SendOutputWriteDatabaseTarget("Aggiornamento LISTINO", sSQL.ToString, pParameters, True)
                                    TargetConnection.ExecuteNonQuery(sSQL.ToString, pParameters, True)
                                End If

                                ' IMPORTO alone decides whether the amounts change. A null source
                                ' amount with a target amount set zeroes IMPORTO, IMPONIBILE and
                                ' VAL_IVA together.
                                If oRs1.Fields("importo").IsNull Then
                                    If oLis.Fields("importo").IsNull = False Then
                                        sSQL = New StringBuilder
                                        sSQL.Append("update LISTINO set IMPORTO = 0, IMPONIBILE = 0, VAL_IVA = 0 where IDPREZZO = :pIDPREZZO")
                                        pParameters = New clsParameters
                                        pParameters.Add(":pIDPREZZO", oLis.Fields("idprezzo").Value)
                                        Optimizer.SendOutputWriteDatabaseTarget("Aggiornamento LISTINO", sSQL.ToString, pParameters, True)
                                        TargetConnection.ExecuteNonQuery(sSQL.ToString, pParameters, True)
                                    End If
                                ElseIf oLis.Fields("importo").IsNull OrElse oRs1.Fields("importo").Value <> oLis.Fields("importo").Value Then
                                    sSQL = New StringBuilder
                                    ' If the target amount is null or differs from the source, all
                                    ' three amount fields are copied from the source. A change in
                                    ' IMPONIBILE or VAL_IVA alone, with IMPORTO equal, is not
                                    ' propagated.
                                    sSQL.Append("update LISTINO set IMPORTO = :pIMPORTO, IMPONIBILE = :pIMPONIBILE, VAL_IVA = :pVAL_IVA where IDPREZZO = :pIDPREZZO")
                                    pParameters = New clsParameters
                                    pParameters.Add(":pIDPREZZO", oLis.Fields("idprezzo").Value)
                                    pParameters.Add(":pIMPORTO", oRs1.Fields("importo").Value)
                                    pParameters.Add(":pIMPONIBILE", oRs1.Fields("imponibile").Value)
                                    pParameters.Add(":pVAL_IVA", oRs1.Fields("val_iva").Value)
                                    Optimizer.SendOutputWriteDatabaseTarget("Aggiornamento LISTINO", sSQL.ToString, pParameters, True)
                                    TargetConnection.ExecuteNonQuery(sSQL.ToString, pParameters, True)
                                End If

                            End If
                            ' Closed on every row after either branch, before moving to the next
                            ' source price.
                            oLis.Close()
                        End If

                        oRs1.MoveNext()
                    Loop
                    oRs1.Close()
                End If
                'operazioni sul dettaglio
                If tOptimizerStatus = True Then
                    ' Last phase. It runs only if the three list phases all succeeded.
                    Optimizer.CurrentTable = "Listino Codici sconto per articolo"
                    Optimizer.SendOutput("Codici sconto per articolo", Nothing, clsOptiomizer_Prp.DefLevelMessage.Debug, True)

                    sSQL = New StringBuilder
                    '20051222: mi sono reso conto che il campo PERC_MAX non va trattato come sostituzione ma come aggiunta di query.
                    'quindi non avrei potuto trattarlo in derived table EXCEPT e ho riscritto il tutto cercando di non cambiare lo stile originale
                    'Infatti ho cambiato anche l'ordine degli UNIONs per avere i dati inseriti in una struttura analoga a quella originica: le
                    'non presenti in source poi quelle variate e poi nuove in source; il problema è che questa query pero ora va molto peggio e
                    'richiede tempi inaccettabli e quindi ho dovuto aggiungere un filtro all'esterno "IDARTICOLO > 0" al fine di accelerare la
                    'stessa e poter continuare a lavorare...per cui la voce do scartare da source "NOT IN idarticolo = 0 and idsconto = 0 
                    '(es. il record fasullo piazzato sopra) è stata gestita md.
                    sSQL.Append("SELECT ")
                    sSQL.Append(" CODICI_SCONTO_ARTICOLI.IDARTICOLO, ")
                    sSQL.Append(" CODICI_SCONTO_ARTICOLI.IDSCONTO, ")
                    sSQL.Append(" CODICI_SCONTO_ARTICOLI.PERC_MAX, ")
                    sSQL.Append(" CODICI_SCONTO_ARTICOLI.INIZIO_VALIDITA, ")
                    sSQL.Append(" CODICI_SCONTO_ARTICOLI.FINE_VALIDITA ")
                    sSQL.Append(" FROM ")
                    sSQL.Append(" CODICI_SCONTO_ARTICOLI")
                    ' The first branch returns every source CODICI_SCONTO_ARTICOLI row unfiltered.
                    ' The second branch adds one row for each article and discount code pair that
                    ' has no such row, with PERC_MAX and both dates null.
                    sSQL.Append(" UNION ALL")

                    'Aggiungere qui record con articolo 0 sconto 0 perc_max 0....
                    'In fondo alle union all, non considerando le stesse (surrogando alle union ma
                    'altrimenti con le non nuove di destinazione da mettere in cima per trattamento md)
                    sSQL.Append(" SELECT")
                    sSQL.Append(" CODICI_SCONTO_ARTICOLI_NO.IDARTICOLO, ")
                    sSQL.Append(" CODICI_SCONTO_ARTICOLI_NO.IDSCONTO, ")
                    sSQL.Append(" CODICI_SCONTO_ARTICOLI_NO.PERC_MAX, ")
                    sSQL.Append(" CODICI_SCONTO_ARTICOLI_NO.INIZIO_VALIDITA, ")
                    sSQL.Append(" CODICI_SCONTO_ARTICOLI_NO.FINE_VALIDITA ")
                    sSQL.Append(" FROM")
                    sSQL.Append(" (")
                    sSQL.Append(" SELECT ")
                    ' This single DUAL row carries IDARTICOLO 0 and is removed again by the outer
                    ' IDARTICOLO > 0 filter, together with any second-branch row for article 0.
                    sSQL.Append(" 0 AS IDARTICOLO,")
                    sSQL.Append(" 0 AS IDSCONTO,")
                    sSQL.Append(" 0 AS PERC_MAX,")
                    sSQL.Append(" SYSDATE AS INIZIO_VALIDITA,")
                    sSQL.Append(" SYSDATE AS FINE_VALIDITA")
                    sSQL.Append(" FROM")
                    sSQL.Append(" DUAL ")
                    sSQL.Append(" UNION ALL ")
                    sSQL.Append(" SELECT ")
                    sSQL.Append(" ARTICOLI.IDARTICOLO, ")
                    sSQL.Append(" CODICI_SCONTO.IDSCONTO,")
                    sSQL.Append(" NULL AS PERC_MAX, ")
                    sSQL.Append(" NULL AS INIZIO_VALIDITA, ")
                    sSQL.Append(" NULL AS FINE_VALIDITA ")
                    sSQL.Append(" FROM ")
                    sSQL.Append(" ARTICOLI, CODICI_SCONTO")
                    sSQL.Append(" WHERE")
                    sSQL.Append(" NOT EXISTS (SELECT NULL FROM CODICI_SCONTO_ARTICOLI")
                    sSQL.Append(" WHERE")
                    sSQL.Append(" CODICI_SCONTO_ARTICOLI.IDARTICOLO = ARTICOLI.IDARTICOLO")
                    sSQL.Append(" AND")
                    sSQL.Append(" CODICI_SCONTO_ARTICOLI.IDSCONTO = CODICI_SCONTO.IDSCONTO)")
                    ' The IDARTICOLO > 0 filter applies to the second branch only. Rows from the
                    ' first branch with IDARTICOLO 0 are still returned.
                    sSQL.Append(" ) CODICI_SCONTO_ARTICOLI_NO WHERE IDARTICOLO > 0")
                    ' This phase has no IdFiliale filter and no Optimizer progress updates. The
                    ' loop ignores tOptimizerStatus, so only an exception, caught by the outer
                    ' handler, ends it early.
                    Dim oRow2 As IRecordSet = SourceConnection.ExecuteQuery(sSQL.ToString)
                    Do Until oRow2.EOF = True
                        Dim lngSourceIDARTICOLO As Long = CLng(oRow2.Fields("idarticolo").Value)
                        ' A return of -1 from GetDecodeFiliale marks an article that cannot be
                        ' translated. The check below skips such pairs silently, without changing
                        ' the status.
                        Dim lngTargetIDARTICOLO1 As Long = mdlPropagazione.clsTable_Prp.GetDecodeFiliale(TargetConnection, "ARTICOLI", "IDARTICOLO", lngSourceIDARTICOLO)
                        Dim lngSourceIDSCONTO As Long = CLng(oRow2.Fields("idsconto").Value)
                        ' Discount codes are translated in the same way, and -1 again means the
                        ' code has no counterpart.
                        Dim lngTargetIDSCONTO As Long = mdlPropagazione.clsTable_Prp.GetDecodeFiliale(TargetConnection, "CODICI_SCONTO", "IDSCONTO", lngSourceIDSCONTO)
                        ' Only -1 is treated as untranslatable here. Other values, including 0,
                        ' are used as target ids.
                        If lngTargetIDARTICOLO1 <> -1 AndAlso lngTargetIDSCONTO <> -1 Then
                            sSQL = New StringBuilder
                            sSQL.Append("select IDARTICOLO, IDSCONTO, PERC_MAX, INIZIO_VALIDITA, FINE_VALIDITA from CODICI_SCONTO_ARTICOLI")
                            sSQL.Append(" where IDARTICOLO = :pIDARTICOLO and IDSCONTO = :pIDSCONTO")
                            Dim prm As New clsParameters
                            prm.Add(":pIDARTICOLO", lngTargetIDARTICOLO1)
                            prm.Add(":pIDSCONTO", lngTargetIDSCONTO)
                            ' Reads the target row for the translated pair. Its three data fields
                            ' are compared field by field with the source row below.
                            Dim oRow1 As IRecordSet = TargetConnection.ExecuteQuery(sSQL.ToString, prm)
                            If oRow1.EOF = True Then
                                ' An insert needs a source row with PERC_MAX and INIZIO_VALIDITA
                                ' present, so the null-filled rows from the second query branch
                                ' never insert. FINE_VALIDITA may be null and is then written as a
                                ' literal NULL.
                                If oRow2.Fields("idarticolo").IsNull = False AndAlso oRow2.Fields("idsconto").IsNull = False AndAlso oRow2.Fields("perc_max").IsNull = False AndAlso oRow2.Fields("inizio_validita").IsNull = False Then
                                    'allora devo inserire il record
                                    sSQL = New StringBuilder
                                    sSQL.Append("insert into CODICI_SCONTO_ARTICOLI")
                                    sSQL.Append(" (IDARTICOLO, IDSCONTO, PERC_MAX, INIZIO_VALIDITA, FINE_VALIDITA)")
                                    sSQL.Append(" values")
                                    sSQL.Append(" (:pIDARTICOLO, :pIDSCONTO, ")
                                    If oRow2.Fields("perc_max").IsNull = False Then
                                        sSQL.Append(" :pPERC_MAX,")
                                    Else
                                        sSQL.Append(" NULL,")
                                    End If
                                    If oRow2.Fields("inizio_validita").IsNull = False Then
                                        sSQL.Append(" :pINIZIO_VALIDITA,")
                                    Else
                                        sSQL.Append(" NULL,")
                                    End If
                                    If oRow2.Fields("fine_validita").IsNull = False Then
                                        sSQL.Append(" :pFINE_VALIDITA)")
                                    Else
                                        sSQL.Append(" NULL)")
                                    End If
                                    pParameters = New clsParameters
                                    pParameters.Add(":pIDARTICOLO", lngTargetIDARTICOLO1)
                                    pParameters.Add(":pIDSCONTO", lngTargetIDSCONTO)
                                    If oRow2.Fields("perc_max").IsNull = False Then pParameters.Add(":pPERC_MAX", oRow2.Fields("perc_max").Value)
                                    If oRow2.Fields("inizio_validita").IsNull = False Then pParameters.Add(":pINIZIO_VALIDITA", oRow2.Fields("inizio_validita").Value)
                                    If oRow2.Fields("fine_validita").IsNull = False Then pParameters.Add(":pFINE_VALIDITA", oRow2.Fields("fine_validita").Value)
                                    ' The inserted row takes its translated ids from the decode
                                    ' above and its remaining values directly from the source row.
                                    TargetConnection.ExecuteNonQuery(sSQL.ToString, pParameters, True)
                                End If
                            Else
                                ' Flags a change when PERC_MAX, INIZIO_VALIDITA or FINE_VALIDITA
                                ' differs. Null against a value counts as a change, two values are
                                ' compared only when both are present, and two nulls count as
                                ' equal. Each later check runs only while no change has been
                                ' found.
                                Dim tEseguiOperazioni As Boolean = False
                                If tEseguiOperazioni = False Then
                                    If oRow2.Fields("perc_max").IsNull = True Then
                                        If oRow1.Fields("perc_max").IsNull = False Then tEseguiOperazioni = True
                                    Else
                                        If oRow1.Fields("perc_max").IsNull = True Then
                                            tEseguiOperazioni = True
                                        ElseIf oRow2.Fields("perc_max").Value <> oRow1.Fields("perc_max").Value Then
                                            tEseguiOperazioni = True
                                        End If
                                    End If
                                End If
                                ' Same rule applied to INIZIO_VALIDITA, and only if PERC_MAX
                                ' showed no change.
                                If tEseguiOperazioni = False Then
                                    If oRow2.Fields("inizio_validita").IsNull = True Then
                                        If oRow1.Fields("inizio_validita").IsNull = False Then tEseguiOperazioni = True
                                    Else
                                        If oRow1.Fields("inizio_validita").IsNull = True Then
                                            tEseguiOperazioni = True
                                        ElseIf oRow2.Fields("inizio_validita").Value <> oRow1.Fields("inizio_validita").Value Then
                                            tEseguiOperazioni = True
                                        End If
                                    End If
                                End If
                                ' Same rule applied to FINE_VALIDITA, the last field that can
                                ' trigger the archive-and-replace below.
                                If tEseguiOperazioni = False Then
                                    If oRow2.Fields("fine_validita").IsNull = True Then
                                        If oRow1.Fields("fine_validita").IsNull = False Then tEseguiOperazioni = True
                                    Else
                                        If oRow1.Fields("fine_validita").IsNull = True Then
                                            tEseguiOperazioni = True
                                        ElseIf oRow2.Fields("fine_validita").Value <> oRow1.Fields("fine_validita").Value Then
                                            tEseguiOperazioni = True
                                        End If
                                    End If
                                End If
                                ' A change is applied as archive, delete and reinsert. The archive
                                ' insert selects the very row that the DELETE removes, so it must
                                ' run first. Swapping the two steps would archive nothing.
                                If tEseguiOperazioni = True Then
                                    'gestione di variazione di record in ARK
                                    sSQL = New StringBuilder
                                    sSQL.Append("insert into CODICI_SCONTO_ARTICOLI_ARK")
                                    ' The archived copy keeps the current PERC_MAX and
                                    ' INIZIO_VALIDITA but takes SYSDATE as its FINE_VALIDITA,
                                    ' closing the old version at the moment of the change.
                                    sSQL.Append(" select IDARTICOLO, IDSCONTO, PERC_MAX, INIZIO_VALIDITA, SYSDATE AS FINE_VALIDITA from CODICI_SCONTO_ARTICOLI")
                                    sSQL.Append(" where IDARTICOLO = :pIDARTICOLO and IDSCONTO = :pIDSCONTO")
                                    pParameters = New clsParameters
                                    pParameters.Add(":pIDARTICOLO", lngTargetIDARTICOLO1)
                                    pParameters.Add(":pIDSCONTO", lngTargetIDSCONTO)
                                    TargetConnection.ExecuteNonQuery(sSQL.ToString, pParameters, True)
                                    sSQL = New StringBuilder
                                    ' Removes the current target row for the translated pair so
                                    ' that the source version can take its place.
                                    sSQL.Append("DELETE FROM CODICI_SCONTO_ARTICOLI")
                                    sSQL.Append(" where IDARTICOLO = :pIDARTICOLO and IDSCONTO = :pIDSCONTO")
                                    pParameters = New clsParameters
                                    pParameters.Add(":pIDARTICOLO", lngTargetIDARTICOLO1)
                                    pParameters.Add(":pIDSCONTO", lngTargetIDSCONTO)
                                    TargetConnection.ExecuteNonQuery(sSQL.ToString, pParameters, True)
                                    ' Reinsertion follows the same rule as a fresh insert. A pair
                                    ' present only in the target arrives here from the second
                                    ' query branch with a null PERC_MAX, which counts as a change,
                                    ' so it is archived and deleted but not reinserted. For
                                    ' example, a target row with PERC_MAX 10 and no source row is
                                    ' archived with today's end date and removed.
                                    If oRow2.Fields("idarticolo").IsNull = False AndAlso oRow2.Fields("idsconto").IsNull = False AndAlso oRow2.Fields("perc_max").IsNull = False AndAlso oRow2.Fields("inizio_validita").IsNull = False Then
                                        'allora devo inserire il record
                                        sSQL = New StringBuilder
                                        sSQL.Append("insert into CODICI_SCONTO_ARTICOLI")
                                        sSQL.Append(" (IDARTICOLO, IDSCONTO, PERC_MAX, INIZIO_VALIDITA, FINE_VALIDITA)")
                                        sSQL.Append(" values")
                                        sSQL.Append(" (:pIDARTICOLO, :pIDSCONTO, ")
                                        If oRow2.Fields("perc_max").IsNull = False Then
                                            sSQL.Append(" :pPERC_MAX,")
                                        Else
                                            sSQL.Append(" NULL,")
                                        End If
                                        If oRow2.Fields("inizio_validita").IsNull = False Then
                                            sSQL.Append(" :pINIZIO_VALIDITA,")
                                        Else
                                            sSQL.Append(" NULL,")
                                        End If
                                        If oRow2.Fields("fine_validita").IsNull = False Then
                                            sSQL.Append(" :pFINE_VALIDITA)")
                                        Else
                                            sSQL.Append(" NULL)")
                                        End If
                                        pParameters = New clsParameters
                                        pParameters.Add(":pIDARTICOLO", lngTargetIDARTICOLO1)
                                        pParameters.Add(":pIDSCONTO", lngTargetIDSCONTO)
                                        If oRow2.Fields("perc_max").IsNull = False Then pParameters.Add(":pPERC_MAX", oRow2.Fields("perc_max").Value)
                                        If oRow2.Fields("inizio_validita").IsNull = False Then pParameters.Add(":pINIZIO_VALIDITA", oRow2.Fields("inizio_validita").Value)
                                        If oRow2.Fields("fine_validita").IsNull = False Then pParameters.Add(":pFINE_VALIDITA", oRow2.Fields("fine_validita").Value)
                                        TargetConnection.ExecuteNonQuery(sSQL.ToString, pParameters, True)
                                    End If
                                End If
                            End If
                            ' Closed for every translated pair, whichever branch ran.
                            oRow1.Close()
                        End If
                        ' The source cursor advances on every row, including pairs skipped because
                        ' a decode returned -1.
                        oRow2.MoveNext()
                    Loop
                    oRow2.Close()
                End If
            Catch ex As Exception
                ' Failures outside phase one's per-row handler end up here: a failing query, or
                ' any write or decode in phases two to four. The function then returns False.
                tOptimizerStatus = False
                Optimizer.SendOutput("Errore di propagazione dei listini", ex, clsOptiomizer_Prp.DefLevelMessage.Info, True)
            End Try
            ' True only if no check or exception set the flag to False in any of the four phases.
            Return tOptimizerStatus
        End Function


    End Class


End Module
