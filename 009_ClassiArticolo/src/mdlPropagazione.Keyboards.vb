' Copies keyboard layouts and their button nodes from the source database to the database of
' branch IdFiliale, using one transaction on the target connection. A single composed query
' gathers the keyboards to send. Each keyboard is matched to its target id and then inserted,
' refreshed or skipped by comparing the request timestamp on both sides; when it is inserted or
' refreshed, its node rows are deleted and copied again. Node images are held in memory during the
' copy and written only after the transaction has ended successfully. The function reads
' SourceConnection, TargetConnection, IdFiliale and Optimizer from the enclosing class, and
' reports progress and errors through Optimizer.
Imports ClassiInterfaccia
Imports System.Drawing
Imports Priradex.Data
Imports System.Collections.Generic
Imports Priradex.Data.sqlClient
Imports Newtonsoft.Json
Imports ImageResizer

Partial Public Module mdlPropagazione
    Partial Public Class clsPropagazione
        'PROPAGAZIONE TASTIERE
        Public Function PropagazioneTastiere() As Boolean
            ' Sends to the branch IdFiliale the keyboards assigned to it, plus every keyboard used
            ' by variant functions. It inserts missing keyboards, updates those with an older
            ' branch stamp, links zones, rebuilds nodes, and saves node images after the commit.
            ' It returns False after a node or any other step failed; an image that fails to save
            ' is logged and leaves the result unchanged.
            Dim mResult As Boolean = True
            ' mSQL is reused for every statement in the function. Each statement starts a new
            ' StringBuilder, so no text from one statement carries into the next.
            Dim mSQL As System.Text.StringBuilder = Nothing
            ' This flag fixes the shape of the main query. When it is true, the branch's keyboards
            ' are resolved per zone, each row carries IDZONA, and TASTIERE_ZONE on the target is
            ' maintained. It is read once before the transaction, so it cannot change partway
            ' through a run.
            Dim isZoneFilialiAbilitata As Boolean = False
            Try

                ' Resets Optimizer progress for this step. TableRecordPoint and TableRecordCounter
                ' later follow the keyboard loop. Counter and Length are reused, first for the
                ' nodes of each keyboard and then for the image phase after the commit.
                With Optimizer
                    .MacroContatore += 1
                    .MacroOperazione = "Propagazione tastiere"
                    .CurrentTable = "Tastiere"
                    .TableRecordPoint = 0
                    .TableRecordCounter = 0
                    .SendOutput("Propagazione tastiere", Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, True)
                    .Counter = 0
                    .Length = 0
                End With

              ' This statement runs on the source connection, not inside the target transaction
              ' opened below. Every keyboard that has no request row gets one with IDPOSTAZIONE 0,
              ' LAST_UPDATE set to now and LAST_REQUEST null. The selection below joins only on
              ' IDPOSTAZIONE 0, so this step is what lets it reach keyboards that never had a
              ' request. A keyboard that already has request rows, but none with IDPOSTAZIONE 0,
              ' gets nothing here and is still not selected.
              mSQL = New System.Text.StringBuilder
              mSQL.Append("INSERT INTO TASTIERE_UPDATES_REQUEST")
              mSQL.Append(" SELECT 0 AS IDPOSTAZIONE, IDTASTIERA, SYSDATE, NULL FROM TASTIERE")
              mSQL.Append(" WHERE")
              mSQL.Append(" TASTIERE.IDTASTIERA NOT IN (SELECT IDTASTIERA FROM TASTIERE_UPDATES_REQUEST)")
              SourceConnection.ExecuteNonQuery(mSQL.ToString(), True)

              ' The check runs against the source connection. Its result decides both how the
              ' selection SQL is built and whether zone links are written on the target.
              isZoneFilialiAbilitata = PropagazioneTastiereZoneFilialiAbilitata(SourceConnection)


                ' r_tastiere is the outer cursor over the selected keyboards.
                ' trovato_tastiera_target marks the insert path and is reset for each keyboard
                ' inside the loop.
                Dim r_tastiere As IRecordSet = Nothing
                Dim trovato_tastiera_target As Boolean = False
                Dim mTransazioneOk As Boolean = False

                ' These three lists queue streams for the IMAGE, BACKGROUND_IMAGE and SMALL_IMAGE
                ' columns of NODI_TASTIERA. Each Add uses the current Count as its key, so keys
                ' run 0, 1, 2 and enumeration follows insertion order. The queued streams are
                ' written only after the transaction ends.
                Dim ImmaginiNodo As System.Collections.SortedList = New System.Collections.SortedList
                Dim ImmaginiSfondoNodo As System.Collections.SortedList = New System.Collections.SortedList
                Dim SmallImmaginiNodo As System.Collections.SortedList = New System.Collections.SortedList

                ' From here to the commit, every insert, update and delete on the target belongs
                ' to this one transaction. A failure in any keyboard therefore undoes the whole
                ' batch, not just that keyboard.
                TargetConnection.BeginTransaction()

                Try

                    ' The query is an outer SELECT DISTINCT over a UNION ALL of up to three inner
                    ' selects: the keyboards of branch IdFiliale, the keyboards linked to article
                    ' variant functions, and the keyboards used by free variant functions. Every
                    ' inner select needs a request row with IDPOSTAZIONE 0 and takes LAST_UPDATE
                    ' from it, using now when that value is null. DISTINCT removes only rows that
                    ' match in every column, so one keyboard can still appear more than once, for
                    ' example under two zones.
                    mSQL = New System.Text.StringBuilder
                    mSQL.Append("SELECT DISTINCT")
                    mSQL.Append(" IDTASTIERA,")
                    mSQL.Append(" DESCR,")
                    mSQL.Append(" TIPO,")
                    mSQL.Append(" SCREEN_WIDTH,")
                    mSQL.Append(" SCREEN_HEIGHT,")
                    mSQL.Append(" SCREEN_MODE,")
                    ' IDZONA is added to the outer list and to every inner select under the same
                    ' flag, so all UNION branches keep the same column count. The variant branches
                    ' supply a constant 0 for it.
                    If isZoneFilialiAbilitata Then
                        mSQL.Append(" IDZONA,")
                    End If
                    mSQL.Append(" LAST_UPDATE")
                    mSQL.Append(" FROM")
                    mSQL.Append(" (")
                    mSQL.Append("SELECT")
                    mSQL.Append(" TASTIERE.IDTASTIERA,")
                    mSQL.Append(" TASTIERE.DESCR,")
                    mSQL.Append(" TASTIERE.TIPO,")
                    mSQL.Append(" TASTIERE.SCREEN_WIDTH,")
                    mSQL.Append(" TASTIERE.SCREEN_HEIGHT,")
                    mSQL.Append(" TASTIERE.SCREEN_MODE,")
                    If isZoneFilialiAbilitata Then
                        mSQL.Append(" FILIALI.IDZONA,")
                    End If
                    mSQL.Append(" NVL(TASTIERE_UPDATES_REQUEST.LAST_UPDATE, SYSDATE) AS LAST_UPDATE")
                    mSQL.Append(" from ")
                    mSQL.Append(" TASTIERE, TASTIERE_UPDATES_REQUEST, ")
                    ' With zones enabled, FILIALI is replaced by a derived table with one row per
                    ' zone of the branch. The keyboard for each zone is the TASTIERE_FILIALI
                    ' override for that branch and zone, else the branch default, else 0. For
                    ' example, zone 3 with an override of 12 gives 12; zone 4 with no override and
                    ' a default of 7 gives 7; no override and no default gives 0, which the
                    ' IDTASTIERA > 0 test below removes.
                    If isZoneFilialiAbilitata Then
                        mSQL.Append(" (")
                        mSQL.Append(" SELECT")
                        mSQL.Append(" FILIALI_ZONE.IDANAGRAFICA,")
                        mSQL.Append(" FILIALI_ZONE.IDZONA,")
                        mSQL.Append(" NVL(NVL(TASTIERE_FILIALI.IDTASTIERA, FILIALI_ZONE.IDTASTIERA),0) AS IDTASTIERA")
                        mSQL.Append(" FROM")
                        ' Joining to the existing keyboard ids plus a constant 0 keeps only
                        ' resolved ids that exist in TASTIERE, or 0. A zone whose resolved id
                        ' points to no keyboard drops out entirely.
                        mSQL.Append(" (SELECT 0 AS IDTASTIERA FROM DUAL UNION SELECT IDTASTIERA FROM TASTIERE) TASTIERE,")
                        mSQL.Append(" (")
                        mSQL.Append(" SELECT")
                        mSQL.Append(" FILIALI.IDANAGRAFICA,")
                        mSQL.Append(" ZONE_LOCALE.IDZONA,")
                        mSQL.Append(" FILIALI.IDTASTIERA")
                        mSQL.Append(" FROM")
                        ' FILIALI and ZONE_LOCALE are listed with no join condition between them.
                        ' Every ZONE_LOCALE row is therefore paired with the branch, as long as
                        ' the branch has ENABLED = 1.
                        mSQL.Append(" FILIALI, ZONE_LOCALE")
                        mSQL.Append(" WHERE ")
                        mSQL.Append(" FILIALI.ENABLED = 1")
                        mSQL.Append(" AND")
                        mSQL.Append(" FILIALI.IDANAGRAFICA = :pIDFILIALE")
                        mSQL.Append(" ) FILIALI_ZONE, TASTIERE_FILIALI")
                        mSQL.Append(" WHERE")
                        ' The (+) marks are Oracle outer joins. A zone with no TASTIERE_FILIALI
                        ' row still survives with the override columns null, which lets NVL fall
                        ' back to the branch default.
                        mSQL.Append(" FILIALI_ZONE.IDANAGRAFICA = TASTIERE_FILIALI.IDANAGRAFICA(+)")
                        mSQL.Append(" AND")
                        mSQL.Append(" FILIALI_ZONE.IDZONA = TASTIERE_FILIALI.IDZONA(+)")
                        mSQL.Append(" AND")
                        mSQL.Append(" NVL(NVL(TASTIERE_FILIALI.IDTASTIERA, FILIALI_ZONE.IDTASTIERA),0) = TASTIERE.IDTASTIERA")
                        mSQL.Append(" ) FILIALI")
                    Else
                        ' Without zones, the branch row itself supplies one keyboard id, so this
                        ' part of the query yields at most one keyboard.
                        mSQL.Append(" FILIALI")
                    End If
                    mSQL.Append(" WHERE")
                    ' When zones are enabled, :pIDFILIALE appears twice in the text. Both
                    ' occurrences are bound by the single named parameter passed at execution.
                    mSQL.Append(" FILIALI.IDANAGRAFICA = :pIDFILIALE")
                    mSQL.Append(" AND")
                    mSQL.Append(" TASTIERE_UPDATES_REQUEST.IDPOSTAZIONE = 0")
                    mSQL.Append(" AND")
                    mSQL.Append(" TASTIERE_UPDATES_REQUEST.IDTASTIERA = TASTIERE.IDTASTIERA")
                    mSQL.Append(" AND")
                    mSQL.Append(" TASTIERE.IDTASTIERA = FILIALI.IDTASTIERA")
                    mSQL.Append(" AND")
                    ' Branch rows whose keyboard id is 0 are removed here. A null id also fails
                    ' this comparison and is removed as well.
                    mSQL.Append(" FILIALI.IDTASTIERA > 0")

                    ' Each variant branch is appended only when its check against the source
                    ' returns true. These branches are not filtered by IdFiliale, so every
                    ' keyboard they select is sent to whichever branch is being propagated.
                    If CheckExistsFunzTastiereVariantiArticoli(SourceConnection) Then
                        mSQL.Append(" UNION ALL ")
                        mSQL.Append(" SELECT")
                        mSQL.Append(" TASTIERE.IDTASTIERA,")
                        mSQL.Append(" TASTIERE.DESCR,")
                        mSQL.Append(" TASTIERE.TIPO,")
                        mSQL.Append(" TASTIERE.SCREEN_WIDTH,")
                        mSQL.Append(" TASTIERE.SCREEN_HEIGHT,")
                        mSQL.Append(" TASTIERE.SCREEN_MODE,")
                        If isZoneFilialiAbilitata Then
                            mSQL.Append(" 0 AS IDZONA,")
                        End If
                        mSQL.Append(" NVL(TASTIERE_UPDATES_REQUEST.LAST_UPDATE, SYSDATE) AS LAST_UPDATE")
                        mSQL.Append(" from ")
                        ' A keyboard linked several times in FUNZ_VARIANTI_TASTIERA_LNK produces
                        ' several identical rows. DISTINCT then merges them into one.
                        mSQL.Append(" TASTIERE, TASTIERE_UPDATES_REQUEST, FUNZ_VARIANTI_TASTIERA_LNK")
                        mSQL.Append(" WHERE")
                        mSQL.Append(" TASTIERE_UPDATES_REQUEST.IDPOSTAZIONE = 0")
                        mSQL.Append(" AND")
                        mSQL.Append(" TASTIERE_UPDATES_REQUEST.IDTASTIERA = TASTIERE.IDTASTIERA")
                        mSQL.Append(" AND")
                        mSQL.Append(" TASTIERE.IDTASTIERA = FUNZ_VARIANTI_TASTIERA_LNK.IDTASTIERA")
                    End If

                    If CheckExistsFunzTastiereVariantiLibere(SourceConnection) Then
                        mSQL.Append(" UNION ALL ")
                        mSQL.Append(" SELECT")
                        mSQL.Append(" TASTIERE.IDTASTIERA,")
                        mSQL.Append(" TASTIERE.DESCR,")
                        mSQL.Append(" TASTIERE.TIPO,")
                        mSQL.Append(" TASTIERE.SCREEN_WIDTH,")
                        mSQL.Append(" TASTIERE.SCREEN_HEIGHT,")
                        mSQL.Append(" TASTIERE.SCREEN_MODE,")
                        If isZoneFilialiAbilitata Then
                            mSQL.Append(" 0 AS IDZONA,")
                        End If
                        mSQL.Append(" NVL(TASTIERE_UPDATES_REQUEST.LAST_UPDATE, SYSDATE) AS LAST_UPDATE")
                        mSQL.Append(" from ")
                        ' This branch applies the same pattern through CFG_FNZ_VARIANTI_LIBERE and
                        ' also carries IDZONA 0.
                        mSQL.Append(" TASTIERE, TASTIERE_UPDATES_REQUEST, CFG_FNZ_VARIANTI_LIBERE")
                        mSQL.Append(" WHERE")
                        mSQL.Append(" TASTIERE_UPDATES_REQUEST.IDPOSTAZIONE = 0")
                        mSQL.Append(" AND")
                        mSQL.Append(" TASTIERE_UPDATES_REQUEST.IDTASTIERA = TASTIERE.IDTASTIERA")
                        mSQL.Append(" AND")
                        mSQL.Append(" TASTIERE.IDTASTIERA = CFG_FNZ_VARIANTI_LIBERE.IDTASTIERA")
                    End If

                    ' Closes the derived table that was opened after the outer FROM.
                    mSQL.Append(" )")

                    ' mListaTastiere holds the source ids already handled in this run. A keyboard
                    ' that comes back in another row, such as a second zone or a variant row, is
                    ' processed only once, using the first row in which it appears.
                    Dim mListaTastiere As New List(Of Long)
                    ' The query runs once against the source. Its RecordCount sets the progress
                    ' total, and RecordPointer moves the progress point on each pass.
                    r_tastiere = SourceConnection.ExecuteQuery(mSQL.ToString(), New clsParameters(":pIDFILIALE", IdFiliale))
                    Optimizer.TableRecordCounter = r_tastiere.RecordCount
                    While Not r_tastiere.EOF

                        Optimizer.TableRecordPoint = r_tastiere.RecordPointer

                        Dim mIdZona As Long = 0
                        Dim mIdZonaT As Long = 0

                        Dim mIdTastiera As Long = r_tastiere.Fields("idtastiera").Value
                        ' Translates the source id into a target id, using the same TASTIERE /
                        ' IDTASTIERA pair that the DECODE_FILIALE insert below records for new
                        ' keyboards. A result above zero is treated as an existing target
                        ' keyboard. Any other result sends the keyboard down the insert path.
                        Dim mIdTastieraT As Long = clsTable_Prp.GetDecodeFiliale(TargetConnection, "TASTIERE", "IDTASTIERA", mIdTastiera)
                        Dim trovato_tastiera_target_upd As Boolean = False

                        ' trovato_tastiera_target is declared outside the loop, so it must be
                        ' cleared for each row. trovato_tastiera_target_upd is declared inside the
                        ' loop and starts False on every pass.
                        trovato_tastiera_target = False

                        If Not mListaTastiere.Contains(mIdTastiera) Then
                            mListaTastiere.Add(mIdTastiera)

                            If mIdTastieraT > 0 Then

                              ' Zone linking runs only for keyboards that already have a target
                              ' id. A keyboard inserted in this run gets no TASTIERE_ZONE row
                              ' until a later run finds its mapping. The test mIdZonaT >= 0 also
                              ' accepts a translated value of 0.
                              If isZoneFilialiAbilitata Then 'setto la relazione tastiere_zone
                                mIdZona = r_tastiere.Fields("idzona").Value
                                mIdZonaT = clsTable_Prp.GetDecodeFiliale(TargetConnection, "ZONE_LOCALE", "IDZONA", mIdZona)
                                If mIdZonaT >= 0 Then
                                  mSQL = New System.Text.StringBuilder
                                  mSQL.Append("SELECT")
                                  mSQL.Append(" TASTIERE_ZONE.IDTASTIERA")
                                  mSQL.Append(" from ")
                                  mSQL.Append(" TASTIERE_ZONE")
                                  mSQL.Append(" WHERE")
                                  mSQL.Append(" TASTIERE_ZONE.IDZONA = :pIDZONA")
                                  ' Reads the target's link rows for this zone. If there is no
                                  ' row, the link is inserted. Otherwise only the first row is
                                  ' checked: when its keyboard is set and differs, every row for
                                  ' the zone is pointed at this keyboard. For example, zone 5
                                  ' linked to 9 with this keyboard at 14 is updated to 14; if it
                                  ' is already 14, nothing happens. A first row with a null
                                  ' keyboard leaves the zone unchanged.
                                  Dim r_tastiere_zone As IRecordSet = TargetConnection.ExecuteQuery(mSQL.ToString(), New clsParameters(":pIDZONA", mIdZonaT))
                                  ' prms serves both the insert and the update below, since both
                                  ' statements bind :pIDTASTIERA and :pIDZONA.
                                  Dim prms As New clsParameters
                                  prms.Add(":pIDTASTIERA", mIdTastieraT)
                                  prms.Add(":pIDZONA", mIdZonaT)
                                  If r_tastiere_zone.EOF Then
                                    mSQL = New System.Text.StringBuilder
                                    mSQL.Append("INSERT INTO TASTIERE_ZONE (IDTASTIERA, IDZONA) VALUES (:pIDTASTIERA, :pIDZONA)")
                                    TargetConnection.ExecuteNonQuery(mSQL.ToString(), prms, False)
                                  ElseIf Not r_tastiere_zone.Fields("IDTASTIERA").IsNull AndAlso r_tastiere_zone.Fields("IDTASTIERA").Value <> mIdTastieraT Then
                                    mSQL = New System.Text.StringBuilder
                                    mSQL.Append("UPDATE TASTIERE_ZONE SET IDTASTIERA = :pIDTASTIERA WHERE IDZONA = :pIDZONA")
                                    TargetConnection.ExecuteNonQuery(mSQL.ToString(), prms, False)
                                  End If
                                  r_tastiere_zone.Close()
                                End If
                              End If

                                ' Reads the target keyboard together with its IDPOSTAZIONE 0
                                ' request row. If that row is missing, or the keyboard itself is
                                ' missing, the result is empty and the keyboard takes the insert
                                ' path. That path then allocates a new target id instead of
                                ' reusing mIdTastieraT.
                                Dim r_tastiere_target As IRecordSet = Nothing
                                mSQL = New System.Text.StringBuilder
                                mSQL.Append("SELECT")
                                mSQL.Append(" TASTIERE.IDTASTIERA,")
                                mSQL.Append(" TASTIERE.DESCR,")
                                mSQL.Append(" TASTIERE.TIPO,")
                                mSQL.Append(" TASTIERE.SCREEN_WIDTH,")
                                mSQL.Append(" TASTIERE.SCREEN_HEIGHT,")
                                mSQL.Append(" TASTIERE.SCREEN_MODE,")
                                mSQL.Append(" TASTIERE_UPDATES_REQUEST.LAST_UPDATE")
                                mSQL.Append(" from ")
                                mSQL.Append(" TASTIERE, TASTIERE_UPDATES_REQUEST")
                                mSQL.Append(" WHERE")
                                mSQL.Append(" TASTIERE.IDTASTIERA = :pIDTASTIERA")
                                mSQL.Append(" AND")
                                mSQL.Append(" TASTIERE_UPDATES_REQUEST.IDPOSTAZIONE = 0")
                                mSQL.Append(" AND")
                                mSQL.Append(" TASTIERE_UPDATES_REQUEST.IDTASTIERA = TASTIERE.IDTASTIERA")
                                r_tastiere_target = TargetConnection.ExecuteQuery(mSQL.ToString(), New clsParameters(":pIDTASTIERA", mIdTastieraT))
                                If r_tastiere_target.EOF Then
                                    trovato_tastiera_target = True
                                Else

                                    ' A null target timestamp always counts as out of date.
                                    ' Otherwise the source timestamp must be strictly newer: a
                                    ' source of 5 March against a target of 1 March triggers the
                                    ' update. Equal timestamps leave the keyboard, its request
                                    ' rows and its nodes untouched.
                                    If r_tastiere_target.Fields("last_update").IsNull Then
                                        trovato_tastiera_target_upd = True
                                    Else
                                        If r_tastiere_target.Fields("last_update").Value < r_tastiere.Fields("last_update").Value Then
                                            trovato_tastiera_target_upd = True
                                        End If
                                    End If

                                End If
                                ' Closing this cursor here frees it before the update, insert and
                                ' node statements that follow.
                                r_tastiere_target.Close()
                            Else
                                ' A keyboard with no target id is always inserted. Because
                                ' trovato_tastiera_target_upd stays False here, the insert and
                                ' update paths never both apply to one row.
                                trovato_tastiera_target = True
                            End If

                            ' The update path overwrites the header columns with the source values
                            ' and keeps the target id, so the existing mapping stays valid.
                            If trovato_tastiera_target_upd Then
                                mSQL = New System.Text.StringBuilder
                                mSQL.Append("update TASTIERE set ")
                                mSQL.Append(" DESCR = :pDESCR, TIPO = :pTIPO, SCREEN_WIDTH = :pSCREEN_WIDTH, SCREEN_HEIGHT = :pSCREEN_HEIGHT, SCREEN_MODE = :pSCREEN_MODE")
                                mSQL.Append(" where IDTASTIERA = :pIDTASTIERA")
                                Dim parameters_tastiera As New clsParameters
                                parameters_tastiera.Add(":pIDTASTIERA", mIdTastieraT)
                                parameters_tastiera.Add(":pDESCR", r_tastiere.Fields("descr").Value)
                                parameters_tastiera.Add(":pTIPO", r_tastiere.Fields("tipo").Value)
                                parameters_tastiera.Add(":pSCREEN_WIDTH", r_tastiere.Fields("screen_width").Value)
                                parameters_tastiera.Add(":pSCREEN_HEIGHT", r_tastiere.Fields("screen_height").Value)
                                parameters_tastiera.Add(":pSCREEN_MODE", r_tastiere.Fields("screen_mode").Value)
                                TargetConnection.ExecuteNonQuery(mSQL.ToString(), parameters_tastiera, False)
                            End If

                            If trovato_tastiera_target Then

                              ' mIdTastieraT is replaced by the new id. Every later step for this
                              ' keyboard, including the request row, the nodes and the queued
                              ' images, uses this new id.
                              mIdTastieraT = GetNewIdTastiera(TargetConnection)

                              mSQL = New System.Text.StringBuilder
                              mSQL.Append("insert into TASTIERE")
                              mSQL.Append(" (IDTASTIERA, DESCR, TIPO, SCREEN_WIDTH, SCREEN_HEIGHT, SCREEN_MODE)")
                              mSQL.Append(" values")
                              mSQL.Append(" (:pIDTASTIERA, :pDESCR, :pTIPO, :pSCREEN_WIDTH, :pSCREEN_HEIGHT, :pSCREEN_MODE)")
                              Dim parameters_tastiera As New clsParameters
                              parameters_tastiera.Add(":pIDTASTIERA", mIdTastieraT)
                              parameters_tastiera.Add(":pDESCR", r_tastiere.Fields("descr").Value)
                              parameters_tastiera.Add(":pTIPO", r_tastiere.Fields("tipo").Value)
                              parameters_tastiera.Add(":pSCREEN_WIDTH", r_tastiere.Fields("screen_width").Value)
                              parameters_tastiera.Add(":pSCREEN_HEIGHT", r_tastiere.Fields("screen_height").Value)
                              parameters_tastiera.Add(":pSCREEN_MODE", r_tastiere.Fields("screen_mode").Value)
                              TargetConnection.ExecuteNonQuery(mSQL.ToString(), parameters_tastiera, False)

                              ' Records the source id against the new target id, so the lookup at
                              ' the top of the loop finds this keyboard on the next run.
                              mSQL = New System.Text.StringBuilder
                                mSQL.Append("insert into DECODE_FILIALE (TABLE_NAME, COLUMN_NAME, IDSOURCE, IDFILIALE) values (:pTABLE_NAME, :pCOLUMN_NAME, :pIDSOURCE, :pIDFILIALE)")
                                parameters_tastiera = New clsParameters
                                parameters_tastiera.Add(":pTABLE_NAME", "TASTIERE")
                                parameters_tastiera.Add(":pCOLUMN_NAME", "IDTASTIERA")
                                parameters_tastiera.Add(":pIDSOURCE", mIdTastiera)
                                parameters_tastiera.Add(":pIDFILIALE", mIdTastieraT)
                                TargetConnection.ExecuteNonQuery(mSQL.ToString(), parameters_tastiera, False)
                            End If

                            ' After either path, the target request rows for the keyboard are
                            ' rewritten. All of its rows are deleted whatever their IDPOSTAZIONE,
                            ' then one IDPOSTAZIONE 0 row is inserted with LAST_REQUEST null. The
                            ' next run will find equal timestamps and skip the keyboard until the
                            ' source timestamp moves forward.
                            If trovato_tastiera_target OrElse trovato_tastiera_target_upd Then

                                mSQL = New System.Text.StringBuilder
                                mSQL.Append("delete TASTIERE_UPDATES_REQUEST")
                                mSQL.Append(" where IDTASTIERA = :pIDTASTIERA")
                                Dim parameters_tastiera As New clsParameters
                                parameters_tastiera.Add(":pIDTASTIERA", mIdTastieraT)
                                TargetConnection.ExecuteNonQuery(mSQL.ToString(), parameters_tastiera, False)

                                mSQL = New System.Text.StringBuilder
                                mSQL.Append("insert into TASTIERE_UPDATES_REQUEST (IDPOSTAZIONE, IDTASTIERA, LAST_UPDATE, LAST_REQUEST)")
                                mSQL.Append("values (0, :pIDTASTIERA, :pLAST_UPDATE, null)")
                                parameters_tastiera = New clsParameters
                                parameters_tastiera.Add(":pIDTASTIERA", mIdTastieraT)
                                ' The timestamp stored is the source LAST_UPDATE as selected.
                                ' Where the source value was null, this is the current time the
                                ' query substituted, so the target records the time of this run.
                                parameters_tastiera.Add(":pLAST_UPDATE", r_tastiere.Fields("last_update").Value)
                                TargetConnection.ExecuteNonQuery(mSQL.ToString(), parameters_tastiera, False)
                            End If

                            ' Nodes are rebuilt in full: the target nodes are deleted first, then
                            ' every source node is copied. A node removed on the source therefore
                            ' disappears on the target. The delete uses the target id, while the
                            ' read below uses the source id.
                            If trovato_tastiera_target OrElse trovato_tastiera_target_upd Then

                              mSQL = New System.Text.StringBuilder
                              mSQL.Append("delete NODI_TASTIERA")
                              mSQL.Append(" where IDTASTIERA = :pIDTASTIERA")
                              Dim parameters_noditastiera As New clsParameters
                              parameters_noditastiera.Add(":pIDTASTIERA", mIdTastieraT)
                              TargetConnection.ExecuteNonQuery(mSQL.ToString(), parameters_noditastiera, False)

                              mSQL = New System.Text.StringBuilder
                                ' Source nodes are read ordered by IDNODO_PADRE and then IDNODO.
                                mSQL.Append("select * from NODI_TASTIERA where IDTASTIERA = :pIDTASTIERA order by IDTASTIERA, IDNODO_PADRE, IDNODO")
                                parameters_noditastiera = New clsParameters
                                parameters_noditastiera.Add(":pIDTASTIERA", mIdTastiera)
                                Dim r_noditastiera As IRecordSet = SourceConnection.ExecuteQuery(mSQL.ToString(), parameters_noditastiera)

                                ' Counter and Length are reset for each keyboard, so progress
                                ' reflects only the nodes of the current keyboard.
                                Optimizer.Counter = 0
                                Optimizer.Length = r_noditastiera.RecordCount
                                ' mResult is never set back to True. After one node fails, every
                                ' later keyboard in this run still has its nodes deleted above and
                                ' this loop inserts none for it; the transaction is then rolled
                                ' back, and the function returns False.
                                While Not r_noditastiera.EOF AndAlso mResult <> False
                                    Try
                                        ' The counter advances before the insert, so progress
                                        ' counts nodes attempted rather than nodes written.
                                        Optimizer.Counter += 1
                                        Optimizer.SendOutput("Aggiornamento tastiera...", Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, False)

                                        Dim mIdNodoPadre As Long = r_noditastiera.Fields("idnodo_padre").Value
                                        Dim mIdNodo As Long = r_noditastiera.Fields("idnodo").Value

                                        'articolo e tipo
                                        Dim mIdArticolo As Long = 0
                                        ' Node and parent ids are copied unchanged, so the links
                                        ' between nodes need no lookup. Only the keyboard id, and
                                        ' for most types the article id, are translated.
                                        Dim mIdNodoPadreT As Long = mIdNodoPadre
                                        Dim mIdNodoT As Long = mIdNodo
                                        Dim mIdArticoloT As Long = 0
                                        ' A null TIPO counts as 1 for the decision below, but the
                                        ' insert still writes the original null.
                                        Dim mTipo As Long = 1
                                        If Not r_noditastiera.Fields("tipo").IsNull Then
                                            mTipo = r_noditastiera.Fields("tipo").Value
                                        End If
                                        ' For TIPO 4, IDARTICOLO is copied as it is, with no
                                        ' translation. For any other type, a positive article id
                                        ' is translated through the ARTICOLI mapping. For example,
                                        ' TIPO 2 with IDARTICOLO 55 and no mapping gives 0, which
                                        ' sets mResult to False.
                                        If mTipo = 4 Then
                                            If Not r_noditastiera.Fields("idarticolo").IsNull Then
                                                mIdArticoloT = r_noditastiera.Fields("idarticolo").Value
                                            End If
                                        Else
                                            If Not r_noditastiera.Fields("idarticolo").IsNull Then
                                                mIdArticolo = r_noditastiera.Fields("idarticolo").Value
                                            End If
                                        End If
                                        ' mIdArticolo stays 0 for TIPO 4 and for null or zero
                                        ' article ids, so those nodes skip the lookup and cannot
                                        ' fail on it.
                                        If mIdArticolo > 0 Then
                                            mIdArticoloT = clsTable_Prp.GetDecodeFiliale(TargetConnection, "ARTICOLI", "IDARTICOLO", mIdArticolo)
                                            mResult = (mIdArticoloT > 0)
                                            If mResult = False Then
                                                ' Logs the untranslated source article id. The
                                                ' exception is built only to carry the message and
                                                ' is never thrown.
                                                Optimizer.SendOutput("", New Exception("Impossibile decodificare l'IDARTICOLO " & mIdArticolo.ToString), clsOptiomizer_Prp.DefLevelMessage.Info, True)
                                            End If
                                        End If

                                        ' When the article could not be translated, the node gets
                                        ' no row, and the While test ends the rest of this
                                        ' keyboard's node loop.
                                        If mResult Then

                                            ' The statement text and the parameter list are built
                                            ' together. Each nullable column gets either a literal
                                            ' null or a bound parameter, so the list holds only
                                            ' names that appear in the text. The column list and
                                            ' the value list must stay in the same order, and only
                                            ' the last value has no trailing comma, so adding a
                                            ' column means editing both lists.
                                            mSQL = New System.Text.StringBuilder
                                            parameters_noditastiera = New clsParameters

                                            mSQL.Append("insert into NODI_TASTIERA")
                                            mSQL.Append(" (")
                                            mSQL.Append(" IDTASTIERA,")
                                            mSQL.Append(" IDNODO,")
                                            mSQL.Append(" IDNODO_PADRE,")
                                            mSQL.Append(" DESCR,")
                                            mSQL.Append(" IDARTICOLO,")
                                            mSQL.Append(" AUTOSIZE,")
                                            mSQL.Append(" BACKCOLOR,")
                                            mSQL.Append(" FORECOLOR,")
                                            mSQL.Append(" FONT_NAME,")
                                            mSQL.Append(" FONT_SIZE,")
                                            mSQL.Append(" FONT_BOLD,")
                                            mSQL.Append(" FONT_UNDERLINE,")
                                            mSQL.Append(" FONT_ITALIC,")
                                            mSQL.Append(" TEXT_ALIGN,")
                                            mSQL.Append(" IMAGE_ALIGN,")
                                            mSQL.Append(" TEXT_IMAGE_RELATION,")
                                            mSQL.Append(" TOP,")
                                            mSQL.Append(" LEFT,")
                                            mSQL.Append(" WIDTH,")
                                            mSQL.Append(" HEIGHT,")
                                            mSQL.Append(" TIPO,")
                                            mSQL.Append(" BACKGROUND_IMAGE_LAYOUT,")
                                            mSQL.Append(" IMAGE_ENABLED,")
                                            mSQL.Append(" GRID_WIDTH,")
                                            mSQL.Append(" IMAGE_FORMAT,")
                                            mSQL.Append(" IMAGE_WIDTH,")
                                            mSQL.Append(" IMAGE_HEIGHT")
                                            mSQL.Append(" )")
                                            mSQL.Append(" values ")
                                            mSQL.Append(" (")
                                            mSQL.Append(":pIDTASTIERA,")
                                            ' mIdTastieraT is the target id here. For a keyboard
                                            ' inserted in this run, it is the newly allocated id.
                                            parameters_noditastiera.Add(":pIDTASTIERA", mIdTastieraT)
                                            mSQL.Append(":pIDNODO,")
                                            parameters_noditastiera.Add(":pIDNODO", mIdNodoT)
                                            mSQL.Append(":pIDNODO_PADRE,")
                                            parameters_noditastiera.Add(":pIDNODO_PADRE", mIdNodoPadreT)
                                            If r_noditastiera.Fields("DESCR").IsNull Then
                                                mSQL.Append("null,")
                                            Else
                                                mSQL.Append(":pDESCR,")
                                                parameters_noditastiera.Add(":pDESCR", r_noditastiera.Fields("descr").Value)
                                            End If
                                            If r_noditastiera.Fields("IDARTICOLO").IsNull Then
                                                mSQL.Append("null,")
                                            Else
                                                mSQL.Append(":pIDARTICOLO,")
                                                ' This writes mIdArticoloT: the raw value for TIPO
                                                ' 4, otherwise the translated id. A stored 0 stays 0
                                                ' in both cases.
                                                parameters_noditastiera.Add(":pIDARTICOLO", mIdArticoloT)
                                            End If
                                            If r_noditastiera.Fields("AUTOSIZE").IsNull Then
                                                mSQL.Append("null,")
                                            Else
                                                mSQL.Append(":pAUTOSIZE,")
                                                parameters_noditastiera.Add(":pAUTOSIZE", r_noditastiera.Fields("AUTOSIZE").Value)
                                            End If
                                            If r_noditastiera.Fields("BACKCOLOR").IsNull Then
                                                mSQL.Append("null,")
                                            Else
                                                mSQL.Append(":pBACKCOLOR,")
                                                parameters_noditastiera.Add(":pBACKCOLOR", r_noditastiera.Fields("BACKCOLOR").Value)
                                            End If
                                            If r_noditastiera.Fields("FORECOLOR").IsNull Then
                                                mSQL.Append("null,")
                                            Else
                                                mSQL.Append(":pFORECOLOR,")
                                                parameters_noditastiera.Add(":pFORECOLOR", r_noditastiera.Fields("FORECOLOR").Value)
                                            End If
                                            If r_noditastiera.Fields("FONT_NAME").IsNull Then
                                                mSQL.Append("null,")
                                            Else
                                                mSQL.Append(":pFONT_NAME,")
                                                parameters_noditastiera.Add(":pFONT_NAME", r_noditastiera.Fields("FONT_NAME").Value)
                                            End If
                                            If r_noditastiera.Fields("FONT_SIZE").IsNull Then
                                                mSQL.Append("null,")
                                            Else
                                                mSQL.Append(":pFONT_SIZE,")
                                                parameters_noditastiera.Add(":pFONT_SIZE", r_noditastiera.Fields("FONT_SIZE").Value)
                                            End If
                                            If r_noditastiera.Fields("FONT_BOLD").IsNull Then
                                                mSQL.Append("null,")
                                            Else
                                                mSQL.Append(":pFONT_BOLD,")
                                                parameters_noditastiera.Add(":pFONT_BOLD", r_noditastiera.Fields("FONT_BOLD").Value)
                                            End If
                                            If r_noditastiera.Fields("FONT_UNDERLINE").IsNull Then
                                                mSQL.Append("null,")
                                            Else
                                                mSQL.Append(":pFONT_UNDERLINE,")
                                                parameters_noditastiera.Add(":pFONT_UNDERLINE", r_noditastiera.Fields("FONT_UNDERLINE").Value)
                                            End If
                                            If r_noditastiera.Fields("FONT_ITALIC").IsNull Then
                                                mSQL.Append("null,")
                                            Else
                                                mSQL.Append(":pFONT_ITALIC,")
                                                parameters_noditastiera.Add(":pFONT_ITALIC", r_noditastiera.Fields("FONT_ITALIC").Value)
                                            End If
                                            If r_noditastiera.Fields("TEXT_ALIGN").IsNull Then
                                                mSQL.Append("null,")
                                            Else
                                                mSQL.Append(":pTEXT_ALIGN,")
                                                parameters_noditastiera.Add(":pTEXT_ALIGN", r_noditastiera.Fields("TEXT_ALIGN").Value)
                                            End If
                                            If r_noditastiera.Fields("IMAGE_ALIGN").IsNull Then
                                                mSQL.Append("null,")
                                            Else
                                                mSQL.Append(":pIMAGE_ALIGN,")
                                                parameters_noditastiera.Add(":pIMAGE_ALIGN", r_noditastiera.Fields("IMAGE_ALIGN").Value)
                                            End If
                                            If r_noditastiera.Fields("TEXT_IMAGE_RELATION").IsNull Then
                                                mSQL.Append("null,")
                                            Else
                                                mSQL.Append(":pTEXT_IMAGE_RELATION,")
                                                parameters_noditastiera.Add(":pTEXT_IMAGE_RELATION", r_noditastiera.Fields("TEXT_IMAGE_RELATION").Value)
                                            End If
                                            If r_noditastiera.Fields("TOP").IsNull Then
                                                mSQL.Append("null,")
                                            Else
                                                mSQL.Append(":pTOP,")
                                                parameters_noditastiera.Add(":pTOP", r_noditastiera.Fields("TOP").Value)
                                            End If
                                            If r_noditastiera.Fields("LEFT").IsNull Then
                                                mSQL.Append("null,")
                                            Else
                                                mSQL.Append(":pLEFT,")
                                                parameters_noditastiera.Add(":pLEFT", r_noditastiera.Fields("LEFT").Value)
                                            End If
                                            If r_noditastiera.Fields("WIDTH").IsNull Then
                                                mSQL.Append("null,")
                                            Else
                                                mSQL.Append(":pWIDTH,")
                                                parameters_noditastiera.Add(":pWIDTH", r_noditastiera.Fields("WIDTH").Value)
                                            End If
                                            If r_noditastiera.Fields("HEIGHT").IsNull Then
                                                mSQL.Append("null,")
                                            Else
                                                mSQL.Append(":pHEIGHT,")
                                                parameters_noditastiera.Add(":pHEIGHT", r_noditastiera.Fields("HEIGHT").Value)
                                            End If
                                            If r_noditastiera.Fields("TIPO").IsNull Then
                                                mSQL.Append("null,")
                                            Else
                                                mSQL.Append(":pTIPO,")
                                                parameters_noditastiera.Add(":pTIPO", r_noditastiera.Fields("TIPO").Value)
                                            End If
                                            If r_noditastiera.Fields("BACKGROUND_IMAGE_LAYOUT").IsNull Then
                                                mSQL.Append("null,")
                                            Else
                                                mSQL.Append(":pBACKGROUND_IMAGE_LAYOUT,")
                                                parameters_noditastiera.Add(":pBACKGROUND_IMAGE_LAYOUT", r_noditastiera.Fields("BACKGROUND_IMAGE_LAYOUT").Value)
                                            End If
                                            If r_noditastiera.Fields("IMAGE_ENABLED").IsNull Then
                                                mSQL.Append("null,")
                                            Else
                                                mSQL.Append(":pIMAGE_ENABLED,")
                                                parameters_noditastiera.Add(":pIMAGE_ENABLED", r_noditastiera.Fields("IMAGE_ENABLED").Value)
                                            End If
                                            If r_noditastiera.Fields("GRID_WIDTH").IsNull Then
                                                mSQL.Append("null,")
                                            Else
                                                mSQL.Append(":pGRID_WIDTH,")
                                                parameters_noditastiera.Add(":pGRID_WIDTH", r_noditastiera.Fields("GRID_WIDTH").Value)
                                            End If
                                            If r_noditastiera.Fields("IMAGE_FORMAT").IsNull Then
                                                mSQL.Append("null,")
                                            Else
                                                mSQL.Append(":pIMAGE_FORMAT,")
                                                parameters_noditastiera.Add(":pIMAGE_FORMAT", r_noditastiera.Fields("IMAGE_FORMAT").Value)
                                            End If
                                            If r_noditastiera.Fields("IMAGE_WIDTH").IsNull Then
                                                mSQL.Append("null,")
                                            Else
                                                mSQL.Append(":pIMAGE_WIDTH,")
                                                parameters_noditastiera.Add(":pIMAGE_WIDTH", r_noditastiera.Fields("IMAGE_WIDTH").Value)
                                            End If
                                            If r_noditastiera.Fields("IMAGE_HEIGHT").IsNull Then
                                                mSQL.Append("null")
                                            Else
                                                mSQL.Append(":pIMAGE_HEIGHT")
                                                parameters_noditastiera.Add(":pIMAGE_HEIGHT", r_noditastiera.Fields("IMAGE_HEIGHT").Value)
                                            End If
                                            mSQL.Append(" )")
                                            ' The image columns are not part of this insert. They
                                            ' are filled in after the commit from the queued
                                            ' streams, using the row keys written here.
                                            TargetConnection.ExecuteNonQuery(mSQL.ToString(), parameters_noditastiera, False)

                                            ' Each image BLOB is read as bytes and wrapped in a
                                            ' MemoryStream, tagged with the target keyboard and
                                            ' node ids. The bytes of every queued image stay in
                                            ' memory until the image phase, so total memory grows
                                            ' with the number and size of images in the run.
                                            If Not r_noditastiera.Fields("IMAGE").IsNull Then
                                                Dim lByte As Byte() = r_noditastiera.Fields("IMAGE").Value
                                                Dim sImage As New IO.MemoryStream(lByte)
                                                ImmaginiNodo.Add(ImmaginiNodo.Count, New clsImmagineNodo(mIdTastieraT, mIdNodoT, sImage))
                                            End If

                                            If Not r_noditastiera.Fields("BACKGROUND_IMAGE").IsNull Then
                                                Dim lByteBak As Byte() = r_noditastiera.Fields("BACKGROUND_IMAGE").Value
                                                Dim sImageBak As New IO.MemoryStream(lByteBak)
                                                ImmaginiSfondoNodo.Add(ImmaginiSfondoNodo.Count, New clsImmagineNodo(mIdTastieraT, mIdNodoT, sImageBak))
                                            End If

                                            If Not r_noditastiera.Fields("SMALL_IMAGE").IsNull Then
                                                Dim lByteSmall As Byte() = r_noditastiera.Fields("SMALL_IMAGE").Value
                                                Dim sImageSmall As New IO.MemoryStream(lByteSmall)
                                                SmallImmaginiNodo.Add(SmallImmaginiNodo.Count, New clsImmagineNodo(mIdTastieraT, mIdNodoT, sImageSmall))
                                            End If

                                        End If

                                    Catch ex As Exception
                                        ' A node error is logged and ends this keyboard's node
                                        ' loop; the transaction is rolled back at the end.
                                        Optimizer.SendOutput("Errore propagazione tastiera", ex, clsOptiomizer_Prp.DefLevelMessage.Info, True)
                                        mResult = False
                                    End Try

                                    ' MoveNext sits outside the Try, so a failing node still
                                    ' advances the cursor. The While test then stops the loop
                                    ' because mResult is False.
                                    r_noditastiera.MoveNext()
                                End While
                                r_noditastiera.Close()

                            End If

                        End If

                        ' The outer cursor advances for every row, including duplicates skipped by
                        ' mListaTastiere.
                        r_tastiere.MoveNext()
                    End While
                    r_tastiere.Close()

                    ' The commit decision follows mResult. A single untranslated article or failed
                    ' node in any keyboard rolls back every keyboard in the batch.
                    mTransazioneOk = mResult

                Catch ex As Exception
                    ' Reached when the selection query, a header insert or update, a zone link or
                    ' a cursor step throws outside the node handler. The whole batch is then
                    ' rolled back.
                    Optimizer.SendOutput("Errore propagazione tastiere", ex, clsOptiomizer_Prp.DefLevelMessage.Info, True)
                    mTransazioneOk = False
                    mResult = False
                End Try

                ' After a rollback the function returns False, and the queued images are not written.
                If mTransazioneOk Then
                    ' Images are written only after EndTransaction, as separate statements. A
                    ' failed image save does not undo the committed rows and does not change
                    ' mResult.
                    TargetConnection.EndTransaction()
                Else
                    TargetConnection.RollBack()
                End If

                If mTransazioneOk Then

                    With Optimizer
                        ' Length is the total of all three image kinds. Counter advances once per
                        ' queued image, whether or not its save succeeds.
                        .Length = ImmaginiNodo.Count + ImmaginiSfondoNodo.Count + SmallImmaginiNodo.Count
                        .Counter = 0
                    End With

                    Try
                        If ImmaginiNodo.Count > 0 Then
                            For Each element As DictionaryEntry In ImmaginiNodo
                                Optimizer.Counter += 1
                                Try
                                    Dim immagineNodo As clsImmagineNodo = DirectCast(element.Value, clsImmagineNodo)
                                    ' The WHERE text is built by concatenating the two Long ids
                                    ' rather than binding parameters. Long.ToString yields plain
                                    ' digits, giving text such as "idtastiera = 14 and idnodo =
                                    ' 3", which matches the row inserted for that node.
                                    Dim s_where As String = " idtastiera = " + _
                                                            immagineNodo.IdTastiera.ToString + " and idnodo = " + _
                                                            immagineNodo.IdNodo.ToString
                                    ' SaveStream writes the queued stream into the IMAGE column of
                                    ' the node row located by that condition.
                                    TargetConnection.SaveStream("NODI_TASTIERA", "IMAGE", s_where, immagineNodo.Stream)
                                    Try
                                        ' The decoded image is used only for the progress preview.
                                        ' A failure to decode it is swallowed without logging and
                                        ' does not count as an error.
                                        Dim mImage As Image = Image.FromStream(immagineNodo.Stream)
                                        Optimizer.SendOutputImage("Aggiornamento tastiera: Immagine...", Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, mImage, False)
                                    Catch ex As Exception

                                    End Try


                                Catch ex As Exception
                                    ' A failed save is logged and the loop moves on to the next
                                    ' image, leaving mResult untouched.
                                    Optimizer.SendOutput("Errore propagazione IMMAGINI tastiera", ex, clsOptiomizer_Prp.DefLevelMessage.Info, True)
                                End Try
                            Next
                        End If
                    Catch ex As Exception
                    End Try

                    ' Background images follow the same pattern into BACKGROUND_IMAGE. Each of the
                    ' three phases has its own handlers, so a failure in one phase does not stop
                    ' the next.
                    Try
                        If ImmaginiSfondoNodo.Count > 0 Then
                            For Each element As DictionaryEntry In ImmaginiSfondoNodo
                                Optimizer.Counter += 1
                                Try
                                    Dim immagineNodo As clsImmagineNodo = DirectCast(element.Value, clsImmagineNodo)
                                    Dim s_where As String = " idtastiera = " + _
                                                            immagineNodo.IdTastiera.ToString + " and idnodo = " + _
                                                            immagineNodo.IdNodo.ToString
                                    TargetConnection.SaveStream("NODI_TASTIERA", "BACKGROUND_IMAGE", s_where, immagineNodo.Stream)
                                    Try
                                        Dim mImage As Image = Image.FromStream(immagineNodo.Stream)
                                        Optimizer.SendOutputImage("Aggiornamento tastiera: Immagine...", Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, mImage, False)
                                    Catch ex As Exception

                                    End Try


                                Catch ex As Exception
                                    Optimizer.SendOutput("Errore propagazione IMMAGINI tastiera", ex, clsOptiomizer_Prp.DefLevelMessage.Info, True)
                                End Try
                            Next
                        End If
                    Catch ex As Exception
                    End Try

                    ' Small images follow the same pattern into SMALL_IMAGE and continue the same
                    ' progress counter.
                    Try
                        If SmallImmaginiNodo.Count > 0 Then
                            For Each element As DictionaryEntry In SmallImmaginiNodo
                                Optimizer.Counter += 1
                                Try
                                    Dim immagineNodo As clsImmagineNodo = DirectCast(element.Value, clsImmagineNodo)
                                    Dim s_where As String = " idtastiera = " + _
                                                            immagineNodo.IdTastiera.ToString + " and idnodo = " + _
                                                            immagineNodo.IdNodo.ToString
                                    TargetConnection.SaveStream("NODI_TASTIERA", "SMALL_IMAGE", s_where, immagineNodo.Stream)
                                    Try
                                        Dim mImage As Image = Image.FromStream(immagineNodo.Stream)
                                        Optimizer.SendOutputImage("Aggiornamento tastiera: Immagine...", Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, mImage, False)
                                    Catch ex As Exception

                                    End Try


                                Catch ex As Exception
                                    Optimizer.SendOutput("Errore propagazione IMMAGINI tastiera", ex, clsOptiomizer_Prp.DefLevelMessage.Info, True)
                                End Try
                            Next
                        End If
                    Catch ex As Exception
                    End Try
                End If

            Catch ex As Exception
                ' Reached when something outside the inner handlers throws. Examples include the
                ' source request insert, the zone check, opening the transaction, or the call that
                ' ends or rolls it back. The function then returns False.
                Optimizer.SendOutput("Errore propagazione tastiere", ex, clsOptiomizer_Prp.DefLevelMessage.Info, True)
                mResult = False
            End Try

            ' True only when every keyboard and node before the commit succeeded. The outcome of
            ' the image phase has no effect on this value.
            Return mResult

        End Function

    End Class

End Module
