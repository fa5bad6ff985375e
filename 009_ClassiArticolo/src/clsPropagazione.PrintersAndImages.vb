' Copies order-ticket printers and their links from the source database to the target, then brings
' article images up to date using each image row's update date. Source ids become target ids
' through GetDecodeFiliale, which reads the DECODE_FILIALE mapping. When a printer is inserted
' under a newly generated id, the printer stage adds that mapping row itself. Printers are written
' first, because the copy, category and article link stages can only translate a printer id once
' it has a mapping. Progress for every stage goes through the shared Optimizer counters and
' SendOutput. Both public functions report success as a Boolean instead of throwing.
Imports System.Text
Imports Priradex.Data

Partial Public Module mdlPropagazione

    Partial Public Class clsPropagazione

#Region "Oggetto: stampanti comande"

        ''' <summary>
        ''' Runs four stages in a fixed order: the printers themselves, then STAMPANTI_COPY,
        ''' STAMPANTI_CATEGORIA and STAMPANTI_ARTICOLI. For each link table, all target rows are
        ''' loaded into a list. Every source row whose ids can be mapped is matched against that
        ''' list: a match is taken off the list, and a pair with no match is inserted. Whatever is
        ''' left in the list afterwards is deleted from the target, so the target ends up mirroring
        ''' the mappable source pairs.
        ''' </summary>
        Public Function EseguiPropagazioneStampantiComande() As Boolean

            ' Starts as True and becomes False only in the Catch block, so any exception in any
            ' stage gives a False result.
            Dim bRittorno As Boolean = True
            Dim sSQL As System.Text.StringBuilder
            Dim rsSource As IRecordSet
            Dim rsTarget As IRecordSet
            Dim ParamTarget As clsParameters

            'prendo tutti gli articoli delle stampanti delle comande da propagare divisi per codice stampante
            Dim objStampSource As List(Of clsItemPropagaStampanti)
            ' In-memory copies of the target link rows, one list per link table, each holding the
            ' pairs not yet matched by a source row.
            Dim objStampCopyTarget As List(Of clsItemPropagaStampanti)
            Dim objStampCategTarget As List(Of clsItemPropagaStampanti)
            Dim objStampArticoliTarget As List(Of clsItemPropagaStampanti)

            'local variables
            Dim Id_Print As Long
            Dim NomeStampante As String
            Dim TipoStampante As String
            Dim Modello As String
            Dim strParameter As String

            ' IdPrintTarget is the target id of the current printer, where 0 or less means there
            ' is no mapping yet; WriteRecord decides whether the printer must be inserted.
            Dim IdPrintTarget As Long
            Dim WriteRecord As Boolean

            Try
                ' Resets the shared progress state so that counters left over from an earlier
                ' operation do not show in this one.
                Optimizer.CurrentTable = ""
                Optimizer.MacroOperazione = "Stampanti Comande"
                Optimizer.TableRecordCounter = 0
                Optimizer.TableRecordPoint = 0

                Optimizer.SendOutput("Stampanti comande...", Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, False)

                'ciclo su: stampanti
                sSQL = New System.Text.StringBuilder

                ' Selects only printers of TIPO 'NR' that are referenced somewhere in the link
                ' tables, on either side of a copy pair or in a category or article link. DISTINCT
                ' makes a printer used in several links come out once, and ORDER BY IDPRINT
                ' processes them in ascending id order.
                sSQL.Append(" SELECT ")
                sSQL.Append(" STAMPANTI.IDPRINT,")
                sSQL.Append(" STAMPANTI.NOME,")
                sSQL.Append(" STAMPANTI.TIPO,")
                sSQL.Append(" STAMPANTI.MODELLO,")
                sSQL.Append(" STAMPANTI.PARAMETRI,")
                sSQL.Append(" STAMPANTI.DATA_AGG,")
                sSQL.Append(" STAMPANTI.DATA_INS,")
                sSQL.Append(" STAMPANTI.SERIAL_NUMBER,")
                sSQL.Append(" STAMPANTI.DATA_ULTIMA_VERIFICA ")
                sSQL.Append(" FROM ")
                sSQL.Append(" STAMPANTI, ")
                sSQL.Append(" (")
                sSQL.Append(" SELECT DISTINCT IDPRINT ")
                sSQL.Append(" FROM ")
                sSQL.Append(" (SELECT IDPRINT FROM STAMPANTI_COPY")
                sSQL.Append("  UNION ALL")
                sSQL.Append("  SELECT IDPRINT_COPY AS IDPRINT FROM STAMPANTI_COPY")
                sSQL.Append("  UNION ALL")
                sSQL.Append("  SELECT IDPRINT FROM STAMPANTI_CATEGORIA")
                sSQL.Append("  UNION ALL")
                sSQL.Append("  SELECT IDPRINT FROM STAMPANTI_ARTICOLI)")
                sSQL.Append(" ) STAMPANTI_DA_PROPAGARE")
                sSQL.Append(" WHERE ")
                sSQL.Append(" STAMPANTI.TIPO = 'NR'")
                sSQL.Append(" AND")
                sSQL.Append(" STAMPANTI.IDPRINT = STAMPANTI_DA_PROPAGARE.IDPRINT")
                sSQL.Append(" ORDER BY")
                sSQL.Append(" STAMPANTI.IDPRINT")

                rsSource = SourceConnection.ExecuteQuery(sSQL.ToString)
                ' RecordCount becomes the progress total; TableRecordPoint is incremented once per
                ' printer in the loop below.
                Optimizer.TableRecordCounter = rsSource.RecordCount
                Do While Not rsSource.EOF

                    Id_Print = rsSource.Fields("IDPRINT").Value
                    NomeStampante = rsSource.Fields("NOME").Value.ToString
                    TipoStampante = rsSource.Fields("TIPO").Value.ToString
                    Modello = rsSource.Fields("MODELLO").Value.ToString
                    ' A NULL PARAMETRI is written as an empty string. This value is used only when
                    ' the printer is inserted.
                    strParameter = IIf(rsSource.Fields("PARAMETRI").IsNull, "", rsSource.Fields("PARAMETRI").Value.ToString)

                    Optimizer.TableRecordPoint += 1
                    Optimizer.SendOutput("Stampanti comande " & NomeStampante, Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, False)

                    'decodifica e propagazione
                    IdPrintTarget = clsTable_Prp.GetDecodeFiliale(TargetConnection, "STAMPANTI", "IDPRINT", Id_Print)
                    WriteRecord = False
                    ' A positive id means DECODE_FILIALE already maps this source printer to a
                    ' target printer.
                    If IdPrintTarget > 0 Then
                        rsTarget = TargetConnection.ExecuteQuery("SELECT * FROM STAMPANTI WHERE IDPRINT = :pIDPRINT", New clsParameters(":pIDPRINT", IdPrintTarget))
                        ' The mapping exists but the target row may have been removed; EOF then
                        ' sets WriteRecord so the row is inserted again under the same mapped id.
                        WriteRecord = rsTarget.EOF
                        If Not WriteRecord Then 'controllo che il record non sia cambiato
                            ' Only NOME, TIPO and MODELLO are compared and updated on an existing
                            ' printer. PARAMETRI and the date columns of an existing target row
                            ' are left as they are.
                            If rsTarget.Fields("NOME").Value.ToString <> NomeStampante OrElse rsTarget.Fields("TIPO").Value.ToString <> TipoStampante OrElse rsTarget.Fields("MODELLO").Value.ToString <> Modello Then
                                'aggiorno
                                ParamTarget = New clsParameters
                                ParamTarget.Add(":pIDPRINT", IdPrintTarget)
                                ParamTarget.Add(":pNOME", NomeStampante)
                                ParamTarget.Add(":pTIPO", TipoStampante)
                                ParamTarget.Add(":pMODELLO", Modello)
                                TargetConnection.ExecuteNonQuery("UPDATE STAMPANTI SET NOME = :pNOME, TIPO = :pTIPO, MODELLO = :pMODELLO WHERE IDPRINT = :pIDPRINT", ParamTarget, False)
                            End If
                        End If
                        ' Closed only in the mapped branch, because rsTarget is opened only there.
                        rsTarget.Close()
                    Else
                        'non trovato in target
                        WriteRecord = True
                    End If

                    ' WriteRecord is True either when the mapping points at a missing row or when
                    ' there is no mapping at all; the two cases are handled differently below.
                    If WriteRecord Then
                        'aggiungo
                        ParamTarget = New clsParameters
                        If IdPrintTarget > 0 Then ParamTarget.Add(":pIDPRINT", IdPrintTarget)
                        ParamTarget.Add(":pNOME", NomeStampante)
                        ParamTarget.Add(":pTIPO", TipoStampante)
                        ParamTarget.Add(":pMODELLO", Modello)
                        ParamTarget.Add(":pPARAMETRI", strParameter)

                        ' With a mapping, the row is inserted with the mapped IDPRINT, so the
                        ' existing DECODE_FILIALE entry stays valid and needs no new row.
                        If IdPrintTarget > 0 Then
                            TargetConnection.ExecuteNonQuery("INSERT INTO STAMPANTI (IDPRINT, NOME, TIPO, MODELLO, PARAMETRI, DATA_AGG, DATA_INS, DATA_ULTIMA_VERIFICA) VALUES (:pIDPRINT, :pNOME, :pTIPO, :pMODELLO, :pPARAMETRI, SYSDATE, SYSDATE, SYSDATE)", ParamTarget, False)
                        Else

                            ' Without a mapping, the target generates IDPRINT, and this
                            ' ExecuteNonQuery overload returns the value of the named column,
                            ' which becomes the printer's new target id.
                            IdPrintTarget = TargetConnection.ExecuteNonQuery("INSERT INTO STAMPANTI (NOME, TIPO, MODELLO, PARAMETRI, DATA_AGG, DATA_INS, DATA_ULTIMA_VERIFICA) VALUES (:pNOME, :pTIPO, :pMODELLO, :pPARAMETRI, SYSDATE, SYSDATE, SYSDATE)", "IDPRINT", ParamTarget, False)

                            sSQL = New StringBuilder
                            ' Records the new mapping so that the link stages below and later runs
                            ' can translate this printer. For example, if source printer 15 is
                            ' inserted as target 203, the row (STAMPANTI, IDPRINT, 15, 203) lets
                            ' GetDecodeFiliale return 203 for 15.
                            sSQL.Append("insert into DECODE_FILIALE (TABLE_NAME, COLUMN_NAME, IDSOURCE, IDFILIALE) values (:pTABLE_NAME, :pCOLUMN_NAME, :pIDSOURCE, :pIDFILIALE)")
                            ParamTarget = New clsParameters
                            ParamTarget.Add(":pTABLE_NAME", "STAMPANTI")
                            ParamTarget.Add(":pCOLUMN_NAME", "IDPRINT")
                            ParamTarget.Add(":pIDSOURCE", Id_Print)
                            ParamTarget.Add(":pIDFILIALE", IdPrintTarget)
                            TargetConnection.ExecuteNonQuery(sSQL.ToString, ParamTarget, False)

                        End If
                    End If

                    ' Advance the cursor; skipping this would make the loop repeat the same
                    ' printer forever.
                    rsSource.MoveNext()

                Loop
                rsSource.Close()

                'elimino da target le stampanti che non sono più presente in source

                'ART77_STAMPANTI_COPY
                Optimizer.TableRecordCounter = 0
                ' STAMPANTI_COPY stage: pairs a printer with the printer that receives its copy,
                ' and both columns are printer ids.
                Optimizer.TableRecordPoint = 0

                Optimizer.SendOutput("Stampanti comande in copia...", Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, False)

                objStampSource = New List(Of clsItemPropagaStampanti)
                objStampCopyTarget = New List(Of clsItemPropagaStampanti)

                ' Reads every target pair into objStampCopyTarget once, so the source loop can
                ' match in memory instead of querying the target for each row.
                rsTarget = TargetConnection.ExecuteQuery("SELECT IDPRINT, IDPRINT_COPY FROM STAMPANTI_COPY")

                Optimizer.TableRecordCounter = rsTarget.RecordCount
                Do While Not rsTarget.EOF

                    Optimizer.TableRecordPoint += 1
                    Optimizer.SendOutput("Stampanti comande in copia...", Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, False)

                    'popola target
                    Dim objArticoloTarget As New clsItemPropagaStampanti
                    objArticoloTarget.IdPrint = rsTarget.Fields("IDPRINT").Value
                    objArticoloTarget.IdPrintCopy = rsTarget.Fields("IDPRINT_COPY").Value
                    objStampCopyTarget.Add(objArticoloTarget)
                    rsTarget.MoveNext()
                Loop
                rsTarget.Close()

                ' Source pairs are read after the target list is complete; each match below
                ' consumes an entry of that list.
                rsSource = SourceConnection.ExecuteQuery("SELECT IDPRINT, IDPRINT_COPY FROM STAMPANTI_COPY")

                'popola la source mentre effettuo  check dell'esistenza in target
                Optimizer.TableRecordCounter = rsSource.RecordCount
                Optimizer.TableRecordPoint = 0
                Do While Not rsSource.EOF

                    Optimizer.TableRecordPoint += 1
                    Optimizer.SendOutput("Stampanti comande in copia...", Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, False)

                    Dim idPrint As Long = rsSource.Fields("IDPRINT").Value
                    Dim idPrintCopy As Long = rsSource.Fields("IDPRINT_COPY").Value

                    'popola source
                    Dim objArticoloSource As New clsItemPropagaStampanti
                    objArticoloSource.IdPrint = idPrint
                    objArticoloSource.IdPrintCopy = idPrintCopy
                    objStampSource.Add(objArticoloSource)

                    'decodifica e propagazione
                    Dim idStampanteTarget As Long = clsTable_Prp.GetDecodeFiliale(TargetConnection, "STAMPANTI", "IDPRINT", idPrint)
                    ' Both columns point at STAMPANTI, so both are translated with the printer
                    ' mapping created or confirmed in the first stage.
                    Dim idPrintCopyTarget As Long = clsTable_Prp.GetDecodeFiliale(TargetConnection, "STAMPANTI", "IDPRINT", idPrintCopy)

                    ' If either end has no mapping, the source pair is neither inserted nor
                    ' matched. An equal-looking target pair therefore stays in the list and is
                    ' deleted in the cleanup below.
                    If idStampanteTarget > 0 AndAlso idPrintCopyTarget > 0 Then

                        Dim objArticoloTarget As clsItemPropagaStampanti = Nothing
                        ' Linear search over the remaining target pairs, so the cost grows with
                        ' source rows times target rows.
                        For Each item As clsItemPropagaStampanti In objStampCopyTarget
                            If item.IdPrint = idStampanteTarget AndAlso item.IdPrintCopy = idPrintCopyTarget Then
                                objArticoloTarget = item
                                Exit For
                            End If
                        Next

                        If objArticoloTarget Is Nothing Then
                            'aggiungo in target
                            ParamTarget = New clsParameters
                            ParamTarget.Add(":pIDPRINT", idStampanteTarget)
                            ParamTarget.Add(":pIDPRINT_COPY", idPrintCopyTarget)
                            TargetConnection.ExecuteNonQuery("INSERT INTO STAMPANTI_COPY (IDPRINT, IDPRINT_COPY) VALUES (:pIDPRINT, :pIDPRINT_COPY)", ParamTarget, False)
                        Else
                            ' Removing the matched entry marks it as still present in source, so
                            ' it survives the cleanup; each target entry can be consumed by only
                            ' one source row.
                            objStampCopyTarget.Remove(objArticoloTarget)
                        End If

                    End If

                    rsSource.MoveNext()
                Loop
                rsSource.Close()

                'elimino in target gli eventuali eccedenti
                If objStampCopyTarget.Count > 0 Then
                    ' Every entry still in the list has no matching mappable source pair and is
                    ' deleted by its exact two-column key.
                    Optimizer.TableRecordCounter = objStampCopyTarget.Count
                    Optimizer.TableRecordPoint = 0
                    For Each item As clsItemPropagaStampanti In objStampCopyTarget

                        Optimizer.TableRecordPoint += 1
                        Optimizer.SendOutput("Stampanti comande in copia...", Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, False)


                        ParamTarget = New clsParameters
                        ParamTarget.Add(":pIDPRINT", item.IdPrint)
                        ParamTarget.Add(":pIDPRINT_COPY", item.IdPrintCopy)
                        TargetConnection.ExecuteNonQuery("DELETE FROM STAMPANTI_COPY WHERE IDPRINT  = :pIDPRINT AND IDPRINT_COPY = :pIDPRINT_COPY", ParamTarget, False)

                    Next
                End If

                'elimino da target le stampanti che non sono più presente in source

                'ART77_STAMPANTI_CATEGORIA
                Optimizer.TableRecordCounter = 0
                ' STAMPANTI_CATEGORIA stage, the same load, match and cleanup pattern applied to
                ' printer and category pairs.
                Optimizer.TableRecordPoint = 0

                Optimizer.SendOutput("Stampanti comande categoria...", Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, False)


                objStampSource = New List(Of clsItemPropagaStampanti)
                objStampCategTarget = New List(Of clsItemPropagaStampanti)

                rsTarget = TargetConnection.ExecuteQuery("SELECT IDPRINT, IDCATEGORIA FROM STAMPANTI_CATEGORIA")

                Optimizer.TableRecordCounter = rsTarget.RecordCount
                Optimizer.TableRecordPoint = 0

                Do While Not rsTarget.EOF

                    Optimizer.TableRecordPoint += 1
                    Optimizer.SendOutput("Stampanti comande categoria...", Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, False)

                    'popola target
                    Dim objArticoloTarget As New clsItemPropagaStampanti
                    objArticoloTarget.IdPrint = rsTarget.Fields("IDPRINT").Value
                    objArticoloTarget.IdCategoria = rsTarget.Fields("IDCATEGORIA").Value
                    objStampCategTarget.Add(objArticoloTarget)
                    rsTarget.MoveNext()

                Loop
                rsTarget.Close()

                rsSource = SourceConnection.ExecuteQuery("SELECT IDPRINT, IDCATEGORIA FROM STAMPANTI_CATEGORIA")

                'popola la source mentre effettuo  check dell'esistenza in target
                Optimizer.TableRecordCounter = rsSource.RecordCount
                Optimizer.TableRecordPoint = 0
                Do While Not rsSource.EOF

                    Optimizer.TableRecordPoint += 1
                    Optimizer.SendOutput("Stampanti comande categoria...", Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, False)


                    Dim idPrint As Long = rsSource.Fields("IDPRINT").Value
                    Dim idCategoria As Long = rsSource.Fields("IDCATEGORIA").Value

                    'popola source
                    Dim objArticoloSource As New clsItemPropagaStampanti
                    objArticoloSource.IdPrint = idPrint
                    objArticoloSource.IdCategoria = idCategoria
                    objStampSource.Add(objArticoloSource)

                    'decodifica e propagazione
                    Dim idStampanteTarget As Long = clsTable_Prp.GetDecodeFiliale(TargetConnection, "STAMPANTI", "IDPRINT", idPrint)
                    ' Categories are translated through the CATEGORIA_ARTICOLI mapping, so a
                    ' category not yet propagated leaves the pair unmapped and skipped.
                    Dim idCategoriaTarget As Long = clsTable_Prp.GetDecodeFiliale(TargetConnection, "CATEGORIA_ARTICOLI", "IDCATEGORIA", idCategoria)

                    ' A pair is written only when both the printer and the category map to
                    ' positive target ids.
                    If idStampanteTarget > 0 AndAlso idCategoriaTarget > 0 Then

                        Dim objArticoloTarget As clsItemPropagaStampanti = Nothing
                        For Each item As clsItemPropagaStampanti In objStampCategTarget
                            If item.IdPrint = idStampanteTarget AndAlso item.IdCategoria = idCategoriaTarget Then
                                objArticoloTarget = item
                                Exit For
                            End If
                        Next

                        If objArticoloTarget Is Nothing Then
                            'aggiungo in target
                            ParamTarget = New clsParameters
                            ParamTarget.Add(":pIDPRINT", idStampanteTarget)
                            ParamTarget.Add(":pIDCATEGORIA", idCategoriaTarget)
                            TargetConnection.ExecuteNonQuery("INSERT INTO STAMPANTI_CATEGORIA (IDPRINT, IDCATEGORIA) VALUES (:pIDPRINT, :pIDCATEGORIA)", ParamTarget, False)
                        Else
                            ' Consumes the matched target pair so that it is not deleted by the
                            ' cleanup below.
                            objStampCategTarget.Remove(objArticoloTarget)
                        End If

                    End If

                    rsSource.MoveNext()
                Loop
                rsSource.Close()

                'elimino in target gli eventuali eccedenti
                If objStampCategTarget.Count > 0 Then
                    ' Deletes target category links that no mappable source row matched.
                    Optimizer.TableRecordCounter = objStampCategTarget.Count
                    Optimizer.TableRecordPoint = 0

                    Optimizer.SendOutput("Stampanti comande categoria...", Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, False)
                    For Each item As clsItemPropagaStampanti In objStampCategTarget

                        Optimizer.TableRecordPoint += 1
                        Optimizer.SendOutput("Stampanti comande categoria...", Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, False)


                        ParamTarget = New clsParameters
                        ParamTarget.Add(":pIDPRINT", item.IdPrint)
                        ParamTarget.Add(":pIDCATEGORIA", item.IdCategoria)
                        TargetConnection.ExecuteNonQuery("DELETE FROM STAMPANTI_CATEGORIA WHERE IDPRINT  = :pIDPRINT AND IDCATEGORIA = :pIDCATEGORIA", ParamTarget, False)

                    Next
                End If

                'elimino da target le stampanti che non sono più presente in source

                'stampanti_articoli
                Optimizer.TableRecordCounter = 0
                ' STAMPANTI_ARTICOLI stage, the same pattern applied to printer and article pairs.
                Optimizer.TableRecordPoint = 0

                Optimizer.SendOutput("Stampanti comande articoli...", Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, False)


                objStampSource = New List(Of clsItemPropagaStampanti)
                objStampArticoliTarget = New List(Of clsItemPropagaStampanti)

                rsTarget = TargetConnection.ExecuteQuery("SELECT IDPRINT, IDARTICOLO FROM STAMPANTI_ARTICOLI")

                Optimizer.TableRecordCounter = rsTarget.RecordCount
                Optimizer.TableRecordPoint = 0

                Do While Not rsTarget.EOF

                    Optimizer.TableRecordPoint += 1
                    Optimizer.SendOutput("Stampanti comande articoli...", Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, False)

                    'popola target
                    Dim objArticoloTarget As New clsItemPropagaStampanti
                    objArticoloTarget.IdPrint = rsTarget.Fields("IDPRINT").Value
                    objArticoloTarget.IdArticolo = rsTarget.Fields("IDARTICOLO").Value
                    objStampArticoliTarget.Add(objArticoloTarget)
                    rsTarget.MoveNext()

                Loop
                rsTarget.Close()

                rsSource = SourceConnection.ExecuteQuery("SELECT IDPRINT, IDARTICOLO FROM STAMPANTI_ARTICOLI")

                'popola la source mentre effettuo  check dell'esistenza in target
                Optimizer.TableRecordCounter = rsSource.RecordCount
                Optimizer.TableRecordPoint = 0
                Optimizer.SendOutput("Stampanti comande articoli...", Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, False)

                Do While Not rsSource.EOF

                    Optimizer.TableRecordPoint += 1
                    Optimizer.SendOutput("Stampanti comande articoli...", Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, False)

                    Dim idPrint As Long = rsSource.Fields("IDPRINT").Value
                    Dim idArticolo As Long = rsSource.Fields("IDARTICOLO").Value

                    'popola source
                    Dim objArticoloSource As New clsItemPropagaStampanti
                    objArticoloSource.IdPrint = idPrint
                    objArticoloSource.IdArticolo = idArticolo
                    objStampSource.Add(objArticoloSource)

                    'decodifica e propagazione
                    Dim idStampanteTarget As Long = clsTable_Prp.GetDecodeFiliale(TargetConnection, "STAMPANTI", "IDPRINT", idPrint)
                    ' Articles are translated through the ARTICOLI mapping, so links to articles
                    ' that have no target id are skipped here.
                    Dim idArticoloTarget As Long = clsTable_Prp.GetDecodeFiliale(TargetConnection, "ARTICOLI", "IDARTICOLO", idArticolo)

                    If idStampanteTarget > 0 AndAlso idArticoloTarget > 0 Then

                        Dim objArticoloTarget As clsItemPropagaStampanti = Nothing
                        For Each item As clsItemPropagaStampanti In objStampArticoliTarget
                            If item.IdPrint = idStampanteTarget AndAlso item.IdArticolo = idArticoloTarget Then
                                objArticoloTarget = item
                                Exit For
                            End If
                        Next

                        If objArticoloTarget Is Nothing Then
                            'aggiungo in target
                            ParamTarget = New clsParameters
                            ParamTarget.Add(":pIDPRINT", idStampanteTarget)
                            ParamTarget.Add(":pIDARTICOLO", idArticoloTarget)
                            TargetConnection.ExecuteNonQuery("INSERT INTO STAMPANTI_ARTICOLI (IDPRINT, IDARTICOLO) VALUES (:pIDPRINT, :pIDARTICOLO)", ParamTarget, False)
                        Else
                            ' Consumes the matched target pair so that it is kept by the cleanup.
                            objStampArticoliTarget.Remove(objArticoloTarget)
                        End If

                    End If

                    rsSource.MoveNext()
                Loop
                rsSource.Close()

                'elimino in target gli eventuali eccedenti
                If objStampArticoliTarget.Count > 0 Then
                    ' Deletes target article links that no mappable source row matched.
                    Optimizer.TableRecordCounter = objStampArticoliTarget.Count
                    Optimizer.TableRecordPoint = 0
                    Optimizer.SendOutput("Stampanti comande articoli...", Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, False)

                    For Each item As clsItemPropagaStampanti In objStampArticoliTarget

                        Optimizer.TableRecordPoint += 1
                        Optimizer.SendOutput("Stampanti comande articoli...", Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, False)

                        ParamTarget = New clsParameters
                        ParamTarget.Add(":pIDPRINT", item.IdPrint)
                        ParamTarget.Add(":pIDARTICOLO", item.IdArticolo)
                        TargetConnection.ExecuteNonQuery("DELETE FROM STAMPANTI_ARTICOLI WHERE IDPRINT  = :pIDPRINT AND IDARTICOLO = :pIDARTICOLO", ParamTarget, False)

                    Next
                End If

            Catch ex As Exception
                ' An exception aborts all remaining stages. Rows already written to the target
                ' stay as they are, and the caller sees False.
                bRittorno = False
                Optimizer.SendOutput("Errore nella propagazione delle stampanti comande", ex, clsOptiomizer_Prp.DefLevelMessage.Info, True)
            End Try

            ' Assigning to the function name returns the result, as in older Visual Basic style.
            EseguiPropagazioneStampantiComande = bRittorno

        End Function

#End Region

#Region "Oggetto: immagini articoli/varianti"

        ''' <summary>
        ''' For each source article that maps to a target article, makes the target image match the
        ''' source according to DATA_AGG. A source article without an image causes deletion in the
        ''' target, and a newer or not yet present source image is copied. Errors are logged as
        ''' non-blocking.
        ''' </summary>
        Public Function PropagazioneImmagini() As Boolean
            ' Never set to False, so this function always returns True, even after an exception.
            Dim bRittorno As Boolean = True
            Try

                ' Advances the macro-operation counter and names the current table for progress
                ' reporting.
                Optimizer.MacroContatore += 1
                Optimizer.MacroOperazione = "Immagini Articoli/Varianti"
                Optimizer.CurrentTable = "IMMAGINI_ARTICOLI"
                Optimizer.TableRecordCounter = 0
                Optimizer.TableRecordPoint = 0

                Optimizer.SendOutput("Immagini Articolo/Varianti...", Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, True)

                Dim sSQL As New System.Text.StringBuilder
                ' The Oracle (+) outer join returns every article, with a NULL data_agg when the
                ' article has no IMMAGINI_ARTICOLO row.
                sSQL.Append("select articoli.idarticolo, immagini_articolo.data_agg")
                sSQL.Append(" from articoli, immagini_articolo")
                sSQL.Append(" where articoli.idarticolo = immagini_articolo.idarticolo(+)")
                Dim rsSource As IRecordSet = SourceConnection.ExecuteQuery(sSQL.ToString)
                Optimizer.TableRecordCounter = rsSource.RecordCount
                Do While Not rsSource.EOF
                    ' Progress comes from the recordset's own pointer instead of a manual counter.
                    Optimizer.TableRecordPoint = rsSource.RecordPointer
                    Optimizer.SendOutput("Immagini Articolo/Varianti...", Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, False)
                    Dim IdArticoloSource As Long = rsSource.Fields("idarticolo").Value
                    Dim IdArticoloTarget As Long = 0
                    IdArticoloTarget = clsTable_Prp.GetDecodeFiliale(TargetConnection, "ARTICOLI", "IDARTICOLO", IdArticoloSource)
                    ' Articles without a target mapping are skipped entirely, so their target
                    ' images are neither changed nor removed.
                    If IdArticoloTarget > 0 Then
                        ' A NULL source date, meaning no source image row for this article, leads
                        ' to deleting both the article image and the variant images in the target.
                        ' If nothing exists there, the deletes simply affect no rows.
                        If rsSource.Fields("data_agg").IsNull Then
                            'elimino in target se esiste, altrimenti non faccio niente
                            Dim ParamTarget As New clsParameters(":pIDARTICOLO", IdArticoloTarget)

                            sSQL = New StringBuilder
                            sSQL.Append("delete from IMMAGINI_ARTICOLO where IDARTICOLO = :pIDARTICOLO")
                            TargetConnection.ExecuteNonQuery(sSQL.ToString, ParamTarget, True)

                            sSQL = New StringBuilder
                            sSQL.Append("delete from IMMAGINI_VARIANTI where IDARTICOLO = :pIDARTICOLO")
                            TargetConnection.ExecuteNonQuery(sSQL.ToString, ParamTarget, True)

                        Else
                            ' Source update date, compared below against the target's DATA_AGG.
                            Dim DataAggiornamentoSource As Date = rsSource.Fields("data_agg").Value
                            'cerco in target se esiste, lo aggiungo o aggiorno in base alle date di aggiornamento
                            Dim ParamTarget As New clsParameters(":pIDARTICOLO", IdArticoloTarget)
                            sSQL = New StringBuilder
                            sSQL.Append("select DATA_AGG from IMMAGINI_ARTICOLO where IDARTICOLO = :pIDARTICOLO")
                            Dim rsTarget As IRecordSet = TargetConnection.ExecuteQuery(sSQL.ToString, ParamTarget)
                            ' No image row in the target: copy the source image.
                            If rsTarget.EOF Then
                                Dim ImSource As System.IO.MemoryStream = GetImageSource(IdArticoloSource)
                                If Not ImSource Is Nothing Then
                                    SaveImageTarget(IdArticoloTarget, ImSource)
                                End If
                            Else
                                ' A target row with a NULL date cannot be compared, so it is
                                ' always overwritten.
                                If rsTarget.Fields("data_agg").IsNull Then
                                    Dim ImSource As System.IO.MemoryStream = GetImageSource(IdArticoloSource)
                                    If Not ImSource Is Nothing Then
                                        SaveImageTarget(IdArticoloTarget, ImSource)
                                    End If
                                Else
                                    ' Copies only when the target is strictly older. For example,
                                    ' source 10:00 and target 09:00 copies; target 10:00 or later
                                    ' is left unchanged.
                                    If rsTarget.Fields("data_agg").Value < DataAggiornamentoSource Then
                                        Dim ImSource As System.IO.MemoryStream = GetImageSource(IdArticoloSource)
                                        If Not ImSource Is Nothing Then
                                            SaveImageTarget(IdArticoloTarget, ImSource)
                                        End If
                                    End If
                                End If
                            End If
                            ' Closed in every branch of the date comparison, because each path
                            ' through it ends here.
                            rsTarget.Close()
                        End If
                    End If
                    rsSource.MoveNext()
                Loop

                rsSource.Close()

            Catch ex As Exception
                ' Logged as non-blocking: the loop stops at the first error, but the function
                ' still returns True.
                Optimizer.SendOutput("Errore non bloccante nella propagazione delle immagini prodotti", ex, clsOptiomizer_Prp.DefLevelMessage.Info, True)
            End Try

            PropagazioneImmagini = bRittorno

        End Function

        ''' <summary>
        ''' Reads the immagine_small bytes of one source article into a MemoryStream. It returns
        ''' Nothing when there is no row, when the column is NULL or when any exception occurs, and
        ''' callers skip the save whenever the result is Nothing.
        ''' </summary>
        Private Function GetImageSource(ByVal IdArticoloSource As Long) As System.IO.MemoryStream
            Dim ms As System.IO.MemoryStream = Nothing
            Try
                Dim sSQL As String = "select * from IMMAGINI_ARTICOLO where IDARTICOLO = :pIDARTICOLO"
                Dim rsSource As IRecordSet = SourceConnection.ExecuteQuery(sSQL, New clsParameters(":pIDARTICOLO", IdArticoloSource))
                If Not rsSource.EOF Then
                    ' Only the small image column is read; a NULL value leaves ms as Nothing.
                    If Not rsSource.Fields("immagine_small").IsNull Then
                        Dim b As Byte() = rsSource.Fields("immagine_small").Value
                        ms = New System.IO.MemoryStream(b)
                    End If
                End If
                rsSource.Close()
            Catch ex As Exception
                ' Errors are swallowed and turned into Nothing, so a failed read looks to the
                ' caller like a missing image.
                ms = Nothing
                'no throw exception
            End Try
            GetImageSource = ms
        End Function

#End Region

    End Class

End Module
