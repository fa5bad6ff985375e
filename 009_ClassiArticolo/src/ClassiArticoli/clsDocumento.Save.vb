' Saves one document and its rows to the database: it inserts or updates the DOCUMENTI header,
' then inserts, updates or deletes each row in VENDITE, and then rewrites the dependent tables for
' split payment, payment due dates, notes, VAT totals, cards and document references. Each stage
' after the header runs only while bRet is still True, so a failed header or row skips everything
' after it and leads to a rollback. When the caller passes TransactionInProgess as True, the
' method neither opens nor closes the transaction and leaves commit or rollback to the caller. The
' manual insertion date set on the instance applies to this one save and is cleared afterwards,
' whatever the outcome.
Namespace ClassiArticoli
Partial Public Class clsDocumento

#Region "Save & Remove"
    ''' <summary>
    ''' Returns True only when the header, every processed row and the later stages succeed. With
    ''' TransactionInProgess set, the caller owns the transaction. With NoRemomeRowQtaZero set, rows
    ''' deleted from VENDITE stay in the in-memory collection, because RemoveRiga is not called. An
    ''' exception is logged and turned into a False result. It is not rethrown, so callers must
    ''' check the return value.
    ''' </summary>
    Public Function SaveDocumento(Optional ByVal TransactionInProgess As Boolean = False, Optional ByVal NoRemomeRowQtaZero As Boolean = False) As Boolean
        Dim bRet As Boolean = False
        Dim sSQL As String = ""
        ' sErr holds a label for the current stage, and the Catch passes it to
        ' WriteErrorSaveDocumento together with the last sSQL, so the log shows which statement
        ' failed. Stages that set no label leave the previous one in place.
        Dim sErr As String = ""

        Try
            Dim oRecordSet As Priradex.Data.IRecordSet = Nothing
            ' lInsertDoc decides between the insert and update branches. It is True when there is
            ' no id yet, and also when an id is set but DOCUMENTI has no row with it. In that
            ' second case the header is inserted with the given id rather than a new one.
            Dim lInsertDoc As Boolean = False

            ' The transaction is opened only when the method owns it. The commit or rollback near
            ' the end and the rollback in the Catch are guarded by the same flag, so a
            ' caller-owned transaction is never ended here.
            If TransactionInProgess = False Then
                Connection.BeginTransaction()
            End If

            If IdDoc > 0 Then
                sSQL = "select iddoc from documenti where iddoc = " & IdDoc.ToString
                oRecordSet = Connection.ExecuteQuery(sSQL)

                ' EOF means the select found nothing. For example, IdDoc 120 with no row in
                ' DOCUMENTI gives lInsertDoc True, and the header is inserted with iddoc 120.
                lInsertDoc = oRecordSet.EOF

                oRecordSet.Close()
            Else
                lInsertDoc = True
            End If

            If IdDoc = 0 Or lInsertDoc = True Then
                sErr = "Inserimento in DOCUMENTI"

                'inserisco il documento
                sSQL = " insert into documenti "
                sSQL = sSQL & " ("
                ' The iddoc column is listed only for a positive id, and the value list adds it
                ' under the same test. Otherwise the column is left out and the id comes back from
                ' the insert call further down.
                If IdDoc > 0 Then
                    sSQL = sSQL & " iddoc,"
                End If
                ' The column list and the value list below are built in parallel and must stay in
                ' the same order and count. Adding a column means adding its value at the matching
                ' position.
                sSQL = sSQL & " idstato,"
                sSQL = sSQL & " idtip_doc,"
                ' Without a manual date, data_ins and data_agg are left out of the insert and the
                ' database fills them. DATA_INS is read back after the insert for that reason.
                If lDataInsManuale = True Then
                    sSQL = sSQL & " data_ins,"
                    sSQL = sSQL & " data_agg,"
                End If
                sSQL = sSQL & " idmitt,"
                sSQL = sSQL & " idcat_mit,"
                sSQL = sSQL & " iddest,"
                sSQL = sSQL & " idcat_dest,"
                sSQL = sSQL & " iddest_merce,"
                sSQL = sSQL & " idcat_dest_merce,"
                sSQL = sSQL & " idvettore,"
                sSQL = sSQL & " idbanca,"
                sSQL = sSQL & " idcond_pag,"
                sSQL = sSQL & " idtipo_giacenza,"
                sSQL = sSQL & " idcausale_mag,"
                sSQL = sSQL & " idvaluta,"
                sSQL = sSQL & " idoperatore,"
                sSQL = sSQL & " idpostazione,"
                sSQL = sSQL & " idzona,"
                sSQL = sSQL & " iddoc_prec,"
                sSQL = sSQL & " perc_sconto,"
                sSQL = sSQL & " val_sconto,"
                sSQL = sSQL & " importo,"
                sSQL = sSQL & " importo_scontato,"
                sSQL = sSQL & " idiva_applicata"
                sSQL = sSQL & " )"
                sSQL = sSQL & " values"
                sSQL = sSQL & " ("
                If IdDoc > 0 Then
                    sSQL = sSQL & " " & IdDoc.ToString & ","
                End If
                ' The active state is stored as 0. Any other state is written as its own numeric
                ' value.
                If StatoDocumento = DefStatoDocumento.StatoDocumentoAttivo Then
                    sSQL = sSQL & " 0,"
                Else
                    sSQL = sSQL & " " & StatoDocumento & ","
                End If
                sSQL = sSQL & TipoDocumento.IdTipoDocumento.ToString & ","
                If lDataInsManuale = True Then
                    ' Oracle to_date with the mask DD-MM-YYYY HH24.MI.SS needs zero-padded parts.
                    ' For example, day 5, hour 9 and minute 7 become 05, 09 and 07. data_ins and
                    ' data_agg receive the same timestamp.
                    sSQL = sSQL & " to_date('"
                    sSQL = sSQL & dDataInsManuale.Day.ToString("00") & "-"
                    sSQL = sSQL & dDataInsManuale.Month.ToString("00") & "-"
                    sSQL = sSQL & dDataInsManuale.Year.ToString("0000") & " "
                    sSQL = sSQL & dDataInsManuale.Hour.ToString("00") & "."
                    sSQL = sSQL & dDataInsManuale.Minute.ToString("00") & "."
                    sSQL = sSQL & dDataInsManuale.Second.ToString("00") & "','DD-MM-YYYY HH24.MI.SS'),"
                    sSQL = sSQL & " to_date('"
                    sSQL = sSQL & dDataInsManuale.Day.ToString("00") & "-"
                    sSQL = sSQL & dDataInsManuale.Month.ToString("00") & "-"
                    sSQL = sSQL & dDataInsManuale.Year.ToString("0000") & " "
                    sSQL = sSQL & dDataInsManuale.Hour.ToString("00") & "."
                    sSQL = sSQL & dDataInsManuale.Minute.ToString("00") & "."
                    sSQL = sSQL & dDataInsManuale.Second.ToString("00") & "','DD-MM-YYYY HH24.MI.SS'),"
                End If
                ' Mittente and Destinatario are read without a Nothing check, so both must be set
                ' before a new document is saved.
                sSQL = sSQL & Mittente.IdAnagrafica.ToString & ","
                ' A sender or recipient category of 0 is replaced by the fixed value 6. For the
                ' goods recipient below, a category of 0 becomes null instead.
                If IdCategoriaMittente = 0 Then
                    sSQL = sSQL & " 6,"
                Else
                    sSQL = sSQL & IdCategoriaMittente.ToString & ","
                End If
                sSQL = sSQL & Destinatario.IdAnagrafica.ToString & ","
                If IdCategoriaDestinatario = 0 Then
                    sSQL = sSQL & " 6,"
                Else
                    sSQL = sSQL & IdCategoriaDestinatario.ToString & ","
                End If
                ' When there is a goods recipient, its id is written, and its category is written
                ' as null if it is 0. When there is none, both columns are null.
                If DestinatarioMerce Is Nothing = False Then
                    sSQL = sSQL & DestinatarioMerce.IdAnagrafica.ToString & ","
                    If IdCategoriaDestinatarioMerce = 0 Then
                        sSQL = sSQL & " null,"
                    Else
                        sSQL = sSQL & IdCategoriaDestinatarioMerce.ToString & ","
                    End If
                Else
                    sSQL = sSQL & " null,"
                    sSQL = sSQL & " null,"
                End If
                ' The carrier and bank are always inserted as null here. Only the update branch
                ' writes oVettore and oBanca, so a new document stores them only on a later save
                ' that takes the update path.
                sSQL = sSQL & " null," 'id vettore
                sSQL = sSQL & " null," 'id banca
                If CondizioniDiPagamento Is Nothing = True Then
                    sSQL = sSQL & " null,"
                Else
                    sSQL = sSQL & CondizioniDiPagamento.IdCondPag.ToString & ","
                End If
                ' Stock type on insert: 1 for INVENTARIO, BollaDiEntrata and
                ' ENTRATA_MERCE_AUTOMATICA when the document type manages stock, and 0 otherwise.
                ' The update branch writes oTipoGiacenza instead.
                If TipoDocumento.GiacenzaGestibile = True Then
                    If TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoINVENTARIO Then
                        sSQL = sSQL & " 1,"
                    ElseIf TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoBollaDiEntrata OrElse TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoENTRATA_MERCE_AUTOMATICA Then
                        sSQL = sSQL & " 1,"
                    Else
                        sSQL = sSQL & " 0,"
                    End If
                Else
                    sSQL = sSQL & " 0,"
                End If
                ' The insert takes the reason from the document type. The update branch takes it
                ' from oCausaleDocumento and falls back to 6.
                sSQL = sSQL & TipoDocumento.IdCausale.ToString & ","
                ' Valuta has no Nothing check on insert, so it must be set. Doubling single quotes
                ' keeps the SQL string literal intact. The update branch writes null when Valuta
                ' is Nothing.
                sSQL = sSQL & " '" & Valuta.IdValuta.Replace("'", "''") & "',"
                sSQL = sSQL & nIdOperatore.ToString & ","
                sSQL = sSQL & nIdPostazione.ToString & ","
                sSQL = sSQL & nIdZona.ToString & ","
                ' Only a positive previous-document id is written. Zero or a negative value is
                ' stored as 0.
                If nIdDocPrec > 0 Then
                    sSQL = sSQL & IdDocPrec.ToString & ","
                Else
                    sSQL = sSQL & " 0,"
                End If
                ' Numbers are converted with the current culture, so a comma decimal separator is
                ' swapped for a period to form an SQL literal. For example, 12,5 becomes 12.5.
                sSQL = sSQL & PercSconto.ToString.Replace(",", ".") & ","
                sSQL = sSQL & ValSconto.ToString.Replace(",", ".") & ","
                sSQL = sSQL & Importo.ToString.Replace(",", ".") & ","
                sSQL = sSQL & ImportoScontato.ToString.Replace(",", ".") & ","

                ' Without an applied VAT rate the column gets 0, not null. The update branch
                ' follows the same rule.
                If AliquotaIvaApplicata IsNot Nothing Then
                    sSQL = sSQL & " " & AliquotaIvaApplicata.IdIva.ToString
                Else
                    sSQL = sSQL & " 0"
                End If

                sSQL = sSQL & " )"


                ' lInsert is True only when the database assigns the id. Only then is DataIns
                ' refreshed below.
                Dim lInsert As Boolean = False
                ' With an explicit id, the value returned by the insert is ignored. Without one,
                ' that value is taken as the new document id and stored in nIdDoc.
                If nIdDoc > 0 Then
                    Connection.ExecuteNonQuery(sSQL, "IDDOC", False)
                Else
                    lInsert = True
                    nIdDoc = Convert.ToInt64(Connection.ExecuteNonQuery(sSQL, "IDDOC", False))
                End If

                ' After an insert with an explicit id, bRet is True unless an exception was
                ' raised. With a generated id, the returned value must be positive.
                bRet = IdDoc > 0
                If bRet = True Then
                    If lInsert = True Then
                        If lDataInsManuale = True Then
                            DataIns = dDataInsManuale
                        Else
                            ' DataIns = Nothing compares against the default Date, so the
                            ' read-back runs only when no date was ever set. Any error while
                            ' reading is swallowed: DataIns then stays empty, but the save goes
                            ' on.
                            If DataIns = Nothing Then
                                Try
                                    sSQL = "SELECT DATA_INS, DATA_AGG FROM DOCUMENTI WHERE IDDOC = :pIDDOC"
                                    oRecordSet = Connection.ExecuteQuery(sSQL, New Priradex.Data.clsParameters(":pIDDOC", IdDoc))
                                    If oRecordSet.EOF = False Then
                                        If oRecordSet.Fields("DATA_INS").IsNull = False Then
                                            DataIns = CType(oRecordSet.Fields("DATA_INS").Value, Date)
                                        End If
                                    End If
                                    oRecordSet.Close()
                                Catch ex As Exception

                                End Try
                            End If
                        End If
                    End If
                End If

                ' The session link is written only in the insert branch, and only when a session
                ' or transaction id is positive. The existence check keeps a second row from being
                ' added when the same document is inserted again.
                If bRet AndAlso (Me.IdSessione > 0 OrElse Me.IdTransaction > 0) Then
                    sErr = "ricerca IDDOC in MM_SESSIONI_DOCUMENTI"
                    sSQL = "select iddoc from mm_sessioni_documenti where iddoc = " & IdDoc.ToString
                    oRecordSet = Connection.ExecuteQuery(sSQL)
                    Dim lSessioneMancante As Boolean = oRecordSet.EOF
                    oRecordSet.Close()
                    If lSessioneMancante = True Then
                        sErr = "inserimento in MM_SESSIONI_DOCUMENTI"
                        sSQL = "insert into mm_sessioni_documenti (iddoc, idsessione, idtransaction)"
                        sSQL = sSQL & " values ("
                        sSQL = sSQL & nIdDoc.ToString & ","
                        ' Without a session id, the operator id goes into idsessione. For example,
                        ' IdSessione 0, IdTransaction 55 and IdOperatore 3 give the values (iddoc,
                        ' 3, 55).
                        If Me.IdSessione > 0 Then
                            sSQL = sSQL & Me.IdSessione.ToString & ","
                        Else
                            sSQL = sSQL & Me.IdOperatore.ToString & ","
                        End If
                        sSQL = sSQL & Me.IdTransaction.ToString & ")"
                        Connection.ExecuteNonQuery(sSQL, False)
                    End If
                End If
            Else
                ' The update leaves idstato, the three category columns, idcond_pag and iddoc_prec
                ' untouched. Those keep whatever the insert wrote.
                sErr = "aggiorno DOCUMENTI"
                sSQL = " update documenti "
                sSQL = sSQL & " set "
                sSQL = sSQL & " idtip_doc = " & TipoDocumento.IdTipoDocumento.ToString & ","
                sSQL = sSQL & " idmitt = " & Mittente.IdAnagrafica.ToString & ","
                sSQL = sSQL & " iddest = " & Destinatario.IdAnagrafica.ToString & ","
                ' The update branch reads Mittente and Destinatario without a Nothing check, so
                ' both must be set before updating. A missing goods recipient writes null.
                If DestinatarioMerce Is Nothing Then
                    sSQL = sSQL & " iddest_merce = null,"
                Else
                    sSQL = sSQL & " iddest_merce = " & DestinatarioMerce.IdAnagrafica.ToString & ","
                End If

                ' A manual date overwrites both timestamps. Otherwise only data_agg moves to
                ' sysdate and data_ins is kept.
                If lDataInsManuale = True Then
                    sSQL = sSQL & " data_ins = to_date('"
                    sSQL = sSQL & dDataInsManuale.Day.ToString("00") & "-"
                    sSQL = sSQL & dDataInsManuale.Month.ToString("00") & "-"
                    sSQL = sSQL & dDataInsManuale.Year.ToString("0000") & " "
                    sSQL = sSQL & dDataInsManuale.Hour.ToString("00") & "."
                    sSQL = sSQL & dDataInsManuale.Minute.ToString("00") & "."
                    sSQL = sSQL & dDataInsManuale.Second.ToString("00") & "','DD-MM-YYYY HH24.MI.SS'),"
                    sSQL = sSQL & " data_agg = to_date('"
                    sSQL = sSQL & dDataInsManuale.Day.ToString("00") & "-"
                    sSQL = sSQL & dDataInsManuale.Month.ToString("00") & "-"
                    sSQL = sSQL & dDataInsManuale.Year.ToString("0000") & " "
                    sSQL = sSQL & dDataInsManuale.Hour.ToString("00") & "."
                    sSQL = sSQL & dDataInsManuale.Minute.ToString("00") & "."
                    sSQL = sSQL & dDataInsManuale.Second.ToString("00") & "','DD-MM-YYYY HH24.MI.SS'),"
                Else
                    sSQL = sSQL & " data_agg = sysdate,"
                End If
                If oVettore Is Nothing Then
                    sSQL = sSQL & " idvettore = null,"
                Else
                    sSQL = sSQL & " idvettore =  " & oVettore.IdAnagrafica.ToString & ","
                End If
                If oBanca Is Nothing Then
                    sSQL = sSQL & " idbanca = null,"
                Else
                    sSQL = sSQL & " idbanca = " & oBanca.IdAnagrafica.ToString & ","
                End If
                ' Without a stock type the column gets 0, and without a reason idcausale_mag gets
                ' the fixed value 6.
                If oTipoGiacenza Is Nothing Then
                    sSQL = sSQL & " idtipo_giacenza = 0,"
                Else
                    sSQL = sSQL & " idtipo_giacenza = " & oTipoGiacenza.IdTipoGiacenza.ToString & ","
                End If
                If Me.oCausaleDocumento Is Nothing = True Then
                    sSQL = sSQL & " idcausale_mag = 6,"
                Else
                    sSQL = sSQL & " idcausale_mag = " & oCausaleDocumento.IdCausale.ToString & ","
                End If
                If Valuta Is Nothing Then
                    sSQL = sSQL & " idvaluta = null,"
                Else
                    sSQL = sSQL & " idvaluta = '" & Valuta.IdValuta.Replace("'", "''") & "',"
                End If
                sSQL = sSQL & " perc_sconto = " & PercSconto.ToString.Replace(",", ".") & ","
                sSQL = sSQL & " val_sconto = " & ValSconto.ToString.Replace(",", ".") & ","
                sSQL = sSQL & " importo = " & Importo.ToString.Replace(",", ".") & ","
                sSQL = sSQL & " importo_scontato = " & ImportoScontato.ToString.Replace(",", ".") & ","
                sSQL = sSQL & " idoperatore = " & IdOperatore.ToString & ","
                sSQL = sSQL & " idpostazione = " & IdPostazione.ToString & ","
                sSQL = sSQL & " idzona = " & IdZona.ToString & ","
                If AliquotaIvaApplicata IsNot Nothing Then
                    sSQL = sSQL & " idiva_applicata = " & AliquotaIvaApplicata.IdIva.ToString
                Else
                    sSQL = sSQL & " idiva_applicata = 0"
                End If
                sSQL = sSQL & " where iddoc = " & IdDoc.ToString
                ' The update counts as a success only if it matched at least one row. If the row
                ' has disappeared from DOCUMENTI, bRet is False, every later stage is skipped, and
                ' the transaction is rolled back when it is owned here.
                bRet = Connection.ExecuteNonQuery(sSQL, False) > 0
            End If


            ' Deleting first means DOCUMENTI_SPLIT_PAYMENT holds at most one row per document, and
            ' only while lSplitPayment is set. An exception here is rethrown and fails the save.
            If bRet Then
                Try
                    sSQL = "DELETE FROM DOCUMENTI_SPLIT_PAYMENT WHERE IDDOC = :pIDDOC"
                    Connection.ExecuteNonQuery(sSQL, New Priradex.Data.clsParameters(":pIDDOC", IdDoc), False)

                    If Me.lSplitPayment = True Then
                        sSQL = "INSERT INTO DOCUMENTI_SPLIT_PAYMENT (IDDOC) VALUES (:pIDDOC)"
                        Connection.ExecuteNonQuery(sSQL, New Priradex.Data.clsParameters(":pIDDOC", IdDoc), False)
                    End If
                Catch ex As Exception
                    ' Rethrowing sends the error to the outer Catch. That Catch logs it, returns
                    ' False and rolls back when the transaction is owned here.
                    Throw
                End Try

            End If

            ' Each row in RigheToSave is inserted, updated or deleted in turn. The first row that
            ' fails sets bRet to False and ends the loop, so the rows after it are not touched.
            If bRet = True Then 'se sono riuscito ad inserire il documento, inserisco le righe
                Dim bToInsert As Boolean = True
                Dim bToRemove As Boolean = False
                For Each Riga As clsRigaDocumento In RigheToSave
                    bToRemove = False
                    ' Decision for a row that already has an IdVend. If it is in oRigheToRemove,
                    ' it is deleted when it exists. For INVENTARIO and INVENTARIO_PROVVISORIO, it
                    ' is inserted when missing and updated otherwise, whatever its quantity. For
                    ' other types, a nonzero quantity inserts or updates, and a zero quantity
                    ' deletes the row if it exists.
                    If Riga.IdVend > 0 Then 'devo cercare se la riga è da inserire o da aggiornare
                        sErr = "ricerca riga IDVEND"
                        sSQL = "select * from vendite where idvend = " & Riga.IdVend.ToString
                        oRecordSet = Connection.ExecuteQuery(sSQL)
                        ' oRigheToRemove is searched with the string form of the id, so its
                        ' entries must be stored as strings. For example, IdVend 845 matches the
                        ' entry "845".
                        If oRigheToRemove.Contains(Riga.IdVend.ToString) Then
                            bToRemove = Not oRecordSet.EOF
                        ElseIf TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoINVENTARIO OrElse TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoINVENTARIO_PROVVISORIO Then
                            bToInsert = oRecordSet.EOF
                        Else
                            If Riga.Qta <> 0 Then
                                bToInsert = oRecordSet.EOF
                            Else
                                'La riga e' a qta 0 meglio eliminarla
                                bToInsert = False
                                bToRemove = Not oRecordSet.EOF
                            End If

                        End If
                        oRecordSet.Close()
                    Else
                        ' A row without an IdVend is always inserted for the two inventory types.
                        ' For other types it is inserted only with a nonzero quantity, so a new
                        ' zero-quantity row is skipped and gets no IdVend.
                        If TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoINVENTARIO OrElse TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoINVENTARIO_PROVVISORIO Then
                            bToInsert = True
                        Else
                            bToInsert = Riga.Qta <> 0
                        End If

                    End If

                    If bToRemove = False Then
                        If bToInsert = True Then
                            ' The same quantity or inventory condition is checked again before
                            ' building the insert, so a zero-quantity row of another type never
                            ' reaches VENDITE.
                            If TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoINVENTARIO OrElse TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoINVENTARIO_PROVVISORIO OrElse Riga.Qta <> 0 Then
                                sErr = "inserimento VENDITE"
                                ' As with the header, the columns listed here and the values
                                ' appended below must match in order and count.
                                sSQL = "insert into vendite"
                                sSQL = sSQL & " ("
                                sSQL = sSQL & " idstato,"
                                sSQL = sSQL & " data_ins,"
                                sSQL = sSQL & " data_agg,"
                                sSQL = sSQL & " iddoc,"
                                sSQL = sSQL & " num_riga,"
                                sSQL = sSQL & " idstato_avanzamento,"
                                sSQL = sSQL & " idarticolo,"
                                sSQL = sSQL & " idseriale,"
                                sSQL = sSQL & " qta,"
                                sSQL = sSQL & " idudm,"
                                sSQL = sSQL & " scala_udm,"
                                sSQL = sSQL & " idtipo_giacenza,"
                                sSQL = sSQL & " idcausale_mag,"
                                sSQL = sSQL & " idmitt,"
                                sSQL = sSQL & " idcat_mitt,"
                                sSQL = sSQL & " data_usc,"
                                sSQL = sSQL & " iddest,"
                                sSQL = sSQL & " idcat_dest,"
                                sSQL = sSQL & " data_ent,"
                                sSQL = sSQL & " scadenza,"
                                sSQL = sSQL & " idprezzo,"
                                sSQL = sSQL & " idoperatore,"
                                sSQL = sSQL & " idpostazione,"
                                sSQL = sSQL & " idvend_prec,"
                                sSQL = sSQL & " idmov_prec,"
                                sSQL = sSQL & " idgruppo,"
                                sSQL = sSQL & " sub_riga,"
                                sSQL = sSQL & " val_sconto,"
                                sSQL = sSQL & " importo,"
                                sSQL = sSQL & " importo_scontato,"
                                sSQL = sSQL & " idsconto,"
                                sSQL = sSQL & " perc_idsconto,"
                                sSQL = sSQL & " num_confezioni,"
                                sSQL = sSQL & " prc_sconto1,"
                                sSQL = sSQL & " prc_sconto2,"
                                sSQL = sSQL & " qta_scontata,"
                                sSQL = sSQL & " idpromo,"
                                sSQL = sSQL & " contatore_promo,"
                                sSQL = sSQL & " gruppo_promo"
                                sSQL = sSQL & " )"

                                sSQL = sSQL & " values"
                                sSQL = sSQL & " ("
                                ' Every new row is inserted with idstato 0, and its two timestamps
                                ' are the manual date or sysdate.
                                sSQL = sSQL & " 0,"

                                If lDataInsManuale = True Then
                                    sSQL = sSQL & " to_date('"
                                    sSQL = sSQL & dDataInsManuale.Day.ToString("00") & "-"
                                    sSQL = sSQL & dDataInsManuale.Month.ToString("00") & "-"
                                    sSQL = sSQL & dDataInsManuale.Year.ToString("0000") & " "
                                    sSQL = sSQL & dDataInsManuale.Hour.ToString("00") & "."
                                    sSQL = sSQL & dDataInsManuale.Minute.ToString("00") & "."
                                    sSQL = sSQL & dDataInsManuale.Second.ToString("00") & "','DD-MM-YYYY HH24.MI.SS'),"
                                    sSQL = sSQL & " to_date('"
                                    sSQL = sSQL & dDataInsManuale.Day.ToString("00") & "-"
                                    sSQL = sSQL & dDataInsManuale.Month.ToString("00") & "-"
                                    sSQL = sSQL & dDataInsManuale.Year.ToString("0000") & " "
                                    sSQL = sSQL & dDataInsManuale.Hour.ToString("00") & "."
                                    sSQL = sSQL & dDataInsManuale.Minute.ToString("00") & "."
                                    sSQL = sSQL & dDataInsManuale.Second.ToString("00") & "','DD-MM-YYYY HH24.MI.SS'),"
                                Else
                                    sSQL = sSQL & " sysdate,"
                                    sSQL = sSQL & " sysdate,"
                                End If


                                sSQL = sSQL & nIdDoc.ToString & ","
                                sSQL = sSQL & Riga.NumRiga.ToString & ","
                                ' A row without a progress state is stored with 0.
                                If Riga.StatoAvanzamento Is Nothing Then
                                    sSQL = sSQL & " 0,"
                                Else
                                    sSQL = sSQL & " " & Riga.StatoAvanzamento.IdStato.ToString & ","
                                End If
                                sSQL = sSQL & Riga.Articolo.IdArticolo.ToString & ","
                                If Riga.Articolo.Serializzabile Then
                                    sSQL = sSQL & " 0,"
                                Else
                                    sSQL = sSQL & " 0,"
                                End If
                                sSQL = sSQL & Riga.Qta.ToString.Replace(",", ".") & ","
                                sSQL = sSQL & Riga.Udm.IdUdm.ToString & ","
                                sSQL = sSQL & Riga.ScalaUdm.ScalaUdm.ToString & ","

                                ' The default stock type is assigned to the row object itself, so
                                ' it remains on Riga after the save. It is 1 when the document
                                ' type manages stock and 0 otherwise.
                                If Riga.TipoGiacenza Is Nothing Then
                                    Riga.TipoGiacenza = New clsTipoGiacenza(IIf(TipoDocumento.GiacenzaGestibile = True, 1, 0))
                                End If

                                sSQL = sSQL & Riga.TipoGiacenza.IdTipoGiacenza.ToString & ","

                                ' For these eight document types: the row's sender, or the
                                ' document's sender, is written with category 6; data_usc is
                                ' sysdate; and the goods recipient comes from the row, or from the
                                ' document, also with category 6. When the row has no goods
                                ' recipient, the document's DestinatarioMerce must be set.
                                If TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoFATTURA_IMMEDIATA OrElse TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoORDINE_CLIENTE OrElse TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoPRE_CONTO OrElse TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoPRIMA_NOTA OrElse TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoRICEVUTA_FISCALE OrElse TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoScontrinoNORMALE OrElse TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoSospesoScontrino OrElse TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoScontrinoSTORNO Then
                                    If Riga.Causale Is Nothing Then
                                        ' The default reason is stored on the row, not just
                                        ' written to SQL. The update path reads Riga.Causale
                                        ' without a Nothing check, and this assignment makes it
                                        ' available there.
                                        Riga.Causale = Me.TipoDocumento.Causale
                                    End If
                                    sSQL = sSQL & Riga.Causale.IdCausale.ToString & ","
                                    If Riga.Mittente IsNot Nothing Then
                                        sSQL = sSQL & Riga.Mittente.IdAnagrafica.ToString & ","
                                        sSQL = sSQL & " 6,"
                                    Else
                                        sSQL = sSQL & Mittente.IdAnagrafica.ToString & ","
                                        sSQL = sSQL & " 6,"
                                    End If
                                    sSQL = sSQL & " sysdate,"
                                    If Riga.DestinatarioMerce Is Nothing Then
                                        sSQL = sSQL & DestinatarioMerce.IdAnagrafica.ToString & ","
                                        sSQL = sSQL & "6,"
                                    Else
                                        sSQL = sSQL & Riga.DestinatarioMerce.IdAnagrafica.ToString & ","
                                        sSQL = sSQL & "6,"
                                    End If
                                Else
                                    If Riga.Causale Is Nothing Then
                                        Riga.Causale = Me.TipoDocumento.Causale
                                    End If
                                    sSQL = sSQL & Riga.Causale.IdCausale.ToString & ","
                                    ' For other types, the sender comes from the row or from the
                                    ' document. The row's own category is used only for INVENTARIO
                                    ' and the listed Bolla types. Every other type writes the
                                    ' fixed value 6.
                                    If Riga.Mittente Is Nothing Then
                                        sSQL = sSQL & Mittente.IdAnagrafica.ToString & ","
                                        If TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoINVENTARIO Then
                                            sSQL = sSQL & Riga.IdCategoriaMittente.ToString & ","
                                        ElseIf TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoBollaDiEntrata OrElse
                                                TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoENTRATA_MERCE_AUTOMATICA OrElse
                                                TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoBollaDiReso OrElse
                                                TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoBollaDiUscitaTrasferimento OrElse
                                                TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoBollaDiUscitaPerDanni OrElse
                                                TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoBollaDiUscita Then

                                            sSQL = sSQL & Riga.IdCategoriaMittente.ToString & ","
                                        Else
                                            sSQL = sSQL & " 6,"
                                        End If

                                    Else
                                        sSQL = sSQL & Riga.Mittente.IdAnagrafica.ToString & ","
                                        If TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoINVENTARIO Then
                                            sSQL = sSQL & Riga.IdCategoriaMittente.ToString & ","
                                        ElseIf TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoBollaDiEntrata OrElse
                                               TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoENTRATA_MERCE_AUTOMATICA OrElse
                                               TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoBollaDiReso OrElse
                                                TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoBollaDiUscitaTrasferimento OrElse
                                                TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoBollaDiUscitaPerDanni OrElse
                                                TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoBollaDiUscita Then

                                            sSQL = sSQL & Riga.IdCategoriaMittente.ToString & ","
                                        Else
                                            sSQL = sSQL & " 6,"
                                        End If
                                    End If
                                    ' An unset exit date, meaning the default Date, is stored as
                                    ' sysdate. A set one is written with the same to_date pattern
                                    ' used for the header.
                                    If Riga.DataUsc = Nothing OrElse Riga.DataUsc = Nothing Then
                                        sSQL = sSQL & " sysdate,"
                                    Else
                                        sSQL = sSQL & " to_date('"
                                        sSQL = sSQL & Riga.DataUsc.Day.ToString("00") & "-"
                                        sSQL = sSQL & Riga.DataUsc.Month.ToString("00") & "-"
                                        sSQL = sSQL & Riga.DataUsc.Year.ToString("0000") & " "
                                        sSQL = sSQL & Riga.DataUsc.Hour.ToString("00") & "."
                                        sSQL = sSQL & Riga.DataUsc.Minute.ToString("00") & "."
                                        sSQL = sSQL & Riga.DataUsc.Second.ToString("00") & "','DD-MM-YYYY HH24.MI.SS'),"
                                    End If
                                    ' The goods recipient falls back to the document's recipient.
                                    ' The category always comes from the row, whichever recipient
                                    ' is used.
                                    If Riga.DestinatarioMerce Is Nothing Then
                                        sSQL = sSQL & DestinatarioMerce.IdAnagrafica.ToString & ","
                                        sSQL = sSQL & Riga.IdCategoriaDestinatarioMerce.ToString & ","
                                    Else
                                        sSQL = sSQL & Riga.DestinatarioMerce.IdAnagrafica.ToString & ","
                                        sSQL = sSQL & Riga.IdCategoriaDestinatarioMerce.ToString & ","
                                    End If
                                End If
                                ' For the same eight types, data_ent is always sysdate. For the
                                ' others it is the row's DataEnt, or sysdate when that is unset.
                                If TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoFATTURA_IMMEDIATA OrElse TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoORDINE_CLIENTE OrElse TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoPRE_CONTO OrElse TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoPRIMA_NOTA OrElse TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoRICEVUTA_FISCALE OrElse TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoScontrinoNORMALE OrElse TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoSospesoScontrino OrElse TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoScontrinoSTORNO Then
                                    sSQL = sSQL & " sysdate,"
                                Else
                                    If Riga.DataEnt = Nothing OrElse Riga.DataEnt = Nothing Then
                                        sSQL = sSQL & " sysdate,"
                                    Else
                                        sSQL = sSQL & " to_date('"
                                        sSQL = sSQL & Riga.DataEnt.Day.ToString("00") & "-"
                                        sSQL = sSQL & Riga.DataEnt.Month.ToString("00") & "-"
                                        sSQL = sSQL & Riga.DataEnt.Year.ToString("0000") & " "
                                        sSQL = sSQL & Riga.DataEnt.Hour.ToString("00") & "."
                                        sSQL = sSQL & Riga.DataEnt.Minute.ToString("00") & "."
                                        sSQL = sSQL & Riga.DataEnt.Second.ToString("00") & "','DD-MM-YYYY HH24.MI.SS'),"
                                    End If
                                End If
                                ' The scadenza column is always null on insert. Listino must be
                                ' set on every row, because IdPrezzo is read without a check.
                                sSQL = sSQL & " null,"
                                sSQL = sSQL & Riga.Listino.IdPrezzo.ToString & ","
                                sSQL = sSQL & IdOperatore.ToString & ","
                                sSQL = sSQL & IdPostazione.ToString & ","
                                ' Only a positive previous-row id is written, and otherwise NULL.
                                ' idmov_prec is always NULL on insert.
                                If Riga.IdVendPrec > 0 Then
                                    sSQL = sSQL & Riga.IdVendPrec.ToString & ","
                                Else
                                    sSQL = sSQL & " NULL,"
                                End If
                                sSQL = sSQL & " NULL,"
                                ' A group id of 0 becomes NULL on insert. The update path writes
                                ' the 0 as it is.
                                If Riga.IdGruppo = 0 Then
                                    sSQL = sSQL & " NULL,"
                                Else
                                    sSQL = sSQL & " " & Riga.IdGruppo.ToString & ","
                                End If
                                sSQL = sSQL & " " & Riga.SubRiga.ToString & ","
                                sSQL = sSQL & " " & Riga.ValSconto.ToString.Replace(",", ".") & ","
                                sSQL = sSQL & " " & Riga.Importo.ToString.Replace(",", ".") & ","
                                sSQL = sSQL & " " & Riga.ImportoScontato.ToString.Replace(",", ".") & ","
                                sSQL = sSQL & " " & Riga.IdSconto.ToString & ","
                                sSQL = sSQL & " " & Riga.PercIdSconto.ToString.Replace(",", ".") & ","
                                sSQL = sSQL & " " & Riga.NumConfezioni.ToString.Replace(",", ".") & ","
                                sSQL = sSQL & " " & Riga.PercSconto1.ToString.Replace(",", ".") & ","
                                sSQL = sSQL & " " & Riga.PercSconto2.ToString.Replace(",", ".") & ","
                                sSQL = sSQL & " " & Riga.QtaScontata.ToString.Replace(",", ".") & ","
                                sSQL = sSQL & " " & Riga.IdPromo.ToString & ","
                                sSQL = sSQL & " " & Riga.ContatorePromo.ToString & ","
                                sSQL = sSQL & " " & Riga.GruppoPromo.ToString

                                sSQL = sSQL & " )"

                                ' The new id returned by the insert is stored on the row. A later
                                ' save of the same document then finds it in VENDITE and takes the
                                ' update path instead of inserting the row again.
                                Riga.IdVend = Convert.ToInt64(Connection.ExecuteNonQuery(sSQL, "IDVEND", False))
                                ' For items with login protection, FATTURA_IMMEDIATA,
                                ' RICEVUTA_FISCALE and ScontrinoNORMALE record the new sale row. A
                                ' ScontrinoSTORNO that refers to an earlier row removes the record
                                ' stored for that earlier IdVendPrec.
                                If Riga.Articolo.ProtezioneLogin Then
                                    If TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoFATTURA_IMMEDIATA OrElse TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoRICEVUTA_FISCALE OrElse TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoScontrinoNORMALE Then
                                        clsArticolo.InsertArticoloProtettoVendite(Riga.Articolo.IdArticolo, Me.IdOperatore, Riga.IdVend, oConnection)
                                    ElseIf TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoScontrinoSTORNO AndAlso Riga.IdVendPrec > 0 Then
                                        clsArticolo.DeleteArticoloProtettoVendite(Riga.Articolo.IdArticolo, Me.IdOperatore, Riga.IdVendPrec, oConnection)
                                    End If
                                End If
                                ' A new row note takes the row's IdVend as its id before it is
                                ' saved. The caller's transaction flag is passed on unchanged.
                                If Riga.Nota IsNot Nothing AndAlso Riga.Nota.Id = 0 Then
                                    Riga.Nota.Id = Riga.IdVend
                                    Riga.Nota.Save(TransactionInProgess)
                                End If
                                ' The seller link is written only when a row is inserted. The
                                ' update path does not touch VENDITORI_VENDITE, so changing the
                                ' seller of a saved row is not stored here.
                                If Riga.Venditore IsNot Nothing AndAlso Riga.Venditore.IdVenditore > 0 Then
                                    sSQL = "INSERT INTO VENDITORI_VENDITE (IDVEND, IDVENDITORE)" &
                                           " VALUES (:pIDVEND, :pIDVENDITORE)"

                                    Dim params As New Priradex.Data.clsParameters
                                    params.Add(":pIDVEND", Riga.IdVend)
                                    params.Add(":pIDVENDITORE", Riga.Venditore.IdVenditore)

                                    Connection.ExecuteNonQuery(sSQL, params, False)
                                End If
                            End If
                        Else
                            ' An existing INVENTARIO_PROVVISORIO row with zero quantity reaches
                            ' this point with bToRemove False and fails this test. So nothing is
                            ' written for it, and bRet keeps its value.
                            If Riga.Qta <> 0 OrElse TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoINVENTARIO Then
                                sErr = "aggiorno VENDITE"
                                ' The update takes sender and recipient from the document, not
                                ' from the row. It also takes operator and workstation from the
                                ' row, resets idvend_prec and idmov_prec to 0, and does not
                                ' rewrite the dates other than data_agg.
                                sSQL = "update vendite"
                                sSQL = sSQL & " set "
                                sSQL = sSQL & " idstato = 0,"
                                sSQL = sSQL & " data_agg = sysdate,"
                                sSQL = sSQL & " num_riga = " & Riga.NumRiga.ToString & ","
                                If Riga.StatoAvanzamento IsNot Nothing Then
                                    sSQL = sSQL & " idstato_avanzamento = " & Riga.StatoAvanzamento.IdStato.ToString & ","
                                Else
                                    sSQL = sSQL & " idstato_avanzamento = 0,"
                                End If
                                sSQL = sSQL & " idarticolo = " & Riga.Articolo.IdArticolo.ToString & ","
                                ' A serializable item is stored with a null serial. Any other item
                                ' is stored with Articolo.IdSeriale.
                                If Riga.Articolo.Serializzabile Then
                                    sSQL = sSQL & " idseriale = null,"
                                Else
                                    sSQL = sSQL & " idseriale = " & Riga.Articolo.IdSeriale.ToString & ","
                                End If
                                sSQL = sSQL & " qta = " & Riga.Qta.ToString.Replace(",", ".") & ","
                                sSQL = sSQL & " idudm = " & Riga.Udm.IdUdm.ToString & ","
                                sSQL = sSQL & " scala_udm = " & Riga.ScalaUdm.ScalaUdm.ToString & ","
                                sSQL = sSQL & " idcausale_mag = " & Riga.Causale.IdCausale.ToString & ","
                                sSQL = sSQL & " idmitt = " & Mittente.IdAnagrafica.ToString & ","
                                sSQL = sSQL & " iddest = " & Destinatario.IdAnagrafica.ToString & ","
                                sSQL = sSQL & " idprezzo = " & Riga.Listino.IdPrezzo.ToString & ","
                                sSQL = sSQL & " idoperatore = " & Riga.IdOperatore.ToString & ","
                                sSQL = sSQL & " idpostazione = " & Riga.IdPostazione.ToString & ","
                                sSQL = sSQL & " idvend_prec = 0,"
                                sSQL = sSQL & " idmov_prec = 0,"
                                sSQL = sSQL & " idgruppo = " & Riga.IdGruppo.ToString & ","
                                sSQL = sSQL & " sub_riga = " & Riga.SubRiga.ToString & ","
                                sSQL = sSQL & " val_sconto = " & Riga.ValSconto.ToString.Replace(",", ".") & ","
                                sSQL = sSQL & " importo = " & Riga.Importo.ToString.Replace(",", ".") & ","
                                sSQL = sSQL & " importo_scontato = " & Riga.ImportoScontato.ToString.Replace(",", ".") & ","
                                sSQL = sSQL & " idsconto = " & Riga.IdSconto.ToString & ","
                                sSQL = sSQL & " perc_idsconto = " & Riga.PercIdSconto.ToString.Replace(",", ".") & ","
                                sSQL = sSQL & " num_confezioni = " & Riga.NumConfezioni.ToString.Replace(",", ".") & ","
                                sSQL = sSQL & " prc_sconto1 = " & Riga.PercSconto1.ToString.Replace(",", ".") & ","
                                sSQL = sSQL & " prc_sconto2 = " & Riga.PercSconto2.ToString.Replace(",", ".") & ","
                                sSQL = sSQL & " qta_scontata = " & Riga.QtaScontata.ToString.Replace(",", ".") & ","
                                sSQL = sSQL & " idpromo = " & Riga.IdPromo.ToString & ","
                                sSQL = sSQL & " contatore_promo = " & Riga.ContatorePromo.ToString & ","
                                sSQL = sSQL & " gruppo_promo = " & Riga.GruppoPromo.ToString

                                sSQL = sSQL & " where"
                                sSQL = sSQL & " idvend = " & Riga.IdVend.ToString
                                ' If no row matches the IdVend, bRet turns False, which ends the
                                ' loop and fails the whole save.
                                bRet = Connection.ExecuteNonQuery(sSQL, False) > 0
                                If bRet = True Then
                                    If Riga.Articolo.ProtezioneLogin Then
                                        If TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoFATTURA_IMMEDIATA OrElse TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoRICEVUTA_FISCALE OrElse TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoScontrinoNORMALE Then
                                            clsArticolo.InsertArticoloProtettoVendite(Riga.Articolo.IdArticolo, Me.IdOperatore, Riga.IdVend, oConnection)
                                        ElseIf TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoScontrinoSTORNO AndAlso Riga.IdVendPrec > 0 Then
                                            clsArticolo.DeleteArticoloProtettoVendite(Riga.Articolo.IdArticolo, Me.IdOperatore, Riga.IdVendPrec, oConnection)
                                        End If
                                    End If
                                    If bRet = True Then
                                        ' A note with Id 0 is linked to the row and saved. A note
                                        ' that already has an id is left alone. When the row has
                                        ' no note, any stored notes for the row are deleted.
                                        If Riga.Nota IsNot Nothing Then
                                            If Riga.Nota.Id = 0 Then
                                                Riga.Nota.Id = Riga.IdVend
                                                Riga.Nota.Save(TransactionInProgess)
                                            End If
                                        Else
                                            sSQL = "delete from note_vendite where idvend = " & Riga.IdVend.ToString
                                            Connection.ExecuteNonQuery(sSQL, False)
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Else
                        ' A deleted row also loses its notes and seller links, but only if the
                        ' VENDITE delete removed something. Then, unless NoRemomeRowQtaZero is
                        ' set, the row is dropped from the in-memory document through RemoveRiga.
                        If bToRemove = True Then
                            sErr = "elimino VENDITE"
                            sSQL = "delete from vendite where idvend = " & Riga.IdVend.ToString
                            ' Deleting zero rows counts as a failure, so a row that disappeared in
                            ' the meantime stops the loop.
                            bRet = Connection.ExecuteNonQuery(sSQL, False) > 0
                            If bRet Then
                                sSQL = "delete from note_vendite where idvend = " & Riga.IdVend.ToString
                                Connection.ExecuteNonQuery(sSQL, False)
                            End If
                            If bRet Then
                                sSQL = "delete from venditori_vendite where idvend = " & Riga.IdVend.ToString
                                Connection.ExecuteNonQuery(sSQL, False)
                            End If
                            If bRet AndAlso NoRemomeRowQtaZero = False Then
                                RemoveRiga(Riga, True)
                            End If
                        End If
                    End If
                    If bRet = False Then
                        Exit For
                    End If
                Next

            End If

            ' Payment due dates are rebuilt from TipoDocumento.CondPag, not from
            ' CondizioniDiPagamento. When that condition has fractions, at least one due date must
            ' come back, or the save fails. When it has none, the old dates are removed and no new
            ' ones are created.
            If bRet = True Then
                EliminaScadenze(True)
                If TipoDocumento.CondPag.FrazioniCondPag.Count > 0 Then
                    Scadenze = TipoDocumento.CondPag.CreaScadenzeDocumento(Me, ValSconto, PercSconto, False, Connection)
                    bRet = Scadenze.Count > 0
                End If
            End If


            If bRet = True Then
                ' Document notes with Id 0 take the document id. They share this connection, and
                ' an exception while saving them fails the save.
                If Note Is Nothing = False AndAlso Note.Count > 0 Then
                    Try
                        For Each Nota As clsNota In Note
                            If Nota.Id = 0 Then
                                Nota.Id = IdDoc
                            End If
                            Nota.Connection = Connection
                            Nota.Save(TransactionInProgess)
                        Next
                    Catch ex As Exception
                        Throw
                    End Try
                End If
            End If


            If bRet Then
                'inserisco i totali dell'iva
                Dim lTotaliIvaCancellati As Boolean = False
                Try
                    ' VAT totals are rewritten from scratch for each rate. VAL_IVA is gross minus
                    ' taxable, for example 122 - 100 = 22. A database without IVA_DOCUMENTI fails
                    ' the delete and saves no totals; an exception after the delete fails the save.
                    Connection.ExecuteNonQuery("delete from IVA_DOCUMENTI where IDDOC = :pIDDOC", New Priradex.Data.clsParameters(":pIDDOC", IdDoc), False)
                    lTotaliIvaCancellati = True

                    ' Each entry of GetTotaliIVA holds the summary for one VAT rate. Its key is
                    ' not used. Only the value's rate, taxable total and gross total are written.
                    For Each oKeyValue As DictionaryEntry In GetTotaliIVA(Nothing)
                        Dim oRiep As clsRigaRiepilogoIvaDocumento = oKeyValue.Value

                        Dim oParams As New Priradex.Data.clsParameters
                        oParams.Add(":pIDDOC", IdDoc)
                        oParams.Add(":pIDIVA", oRiep.Iva.IdIva)
                        oParams.Add(":pPERC", oRiep.Iva.Perc)
                        oParams.Add(":pIMPONIBILE", oRiep.TotaleImponibileScontatoPerAliquota)
                        oParams.Add(":pVAL_IVA", oRiep.TotaleImportoScontatoPerAliquota - oRiep.TotaleImponibileScontatoPerAliquota)

                        sSQL = "insert into IVA_DOCUMENTI (IDDOC, IDIVA, PERC, IMPONIBILE, VAL_IVA) values (:pIDDOC, :pIDIVA, :pPERC, :pIMPONIBILE, :pVAL_IVA)"
                        Connection.ExecuteNonQuery(sSQL, oParams, False)

                    Next
                Catch ex As Exception
                    If lTotaliIvaCancellati Then Throw
                End Try
            End If

            If bRet Then
                Try
                    ' The card stage never changes bRet. A failed delete, or a failed insert for
                    ' one card, is swallowed. For example, with two cards whose second insert
                    ' fails, the first card is stored and the document is still committed.
                    Connection.ExecuteNonQuery("delete from CARDS_DOCUMENTI where IDDOC = :pIDDOC", New Priradex.Data.clsParameters(":pIDDOC", IdDoc), False)

                    If Me.Cards IsNot Nothing AndAlso Me.Cards.List IsNot Nothing AndAlso Me.Cards.List.Count > 0 Then
                        For Each oKeyPair As DictionaryEntry In Me.Cards.List
                            Dim oCard As clsCard = oKeyPair.Value

                            Try
                                sSQL = "insert into CARDS_DOCUMENTI (IDDOC, IDTIPO_CARD, CARD_CODE) values (:pIDDOC, :pIDTIPO_CARD, :pCARD_CODE)"

                                Dim oParams As New Priradex.Data.clsParameters
                                oParams.Add(":pIDDOC", IdDoc)
                                oParams.Add(":pIDTIPO_CARD", oCard.TipoCard.IdTipoCard)
                                oParams.Add(":pCARD_CODE", oCard.CardCode)

                                Connection.ExecuteNonQuery(sSQL, oParams, False)
                            Catch ex As Exception

                            End Try
                        Next
                    End If

                Catch ex As Exception

                End Try

            End If

            If bRet Then
                ' The result of SaveRifDocumento is not checked, so it does not affect bRet or the
                ' commit.
                SaveRifDocumento(False)
            End If

            ' With a caller-owned transaction, a False result leaves the statements run so far
            ' pending. The caller must then decide whether to commit or roll back.
            If bRet = True Then
                If TransactionInProgess = False Then
                    Connection.EndTransaction()
                End If
            Else
                If TransactionInProgess = False Then
                    Connection.RollBack()
                End If
            End If
        Catch ex As Exception
            ' When the transaction is owned here, the error is logged, rolled back, shown in a
            ' message box, and followed by a raw ROLLBACK statement. With a caller-owned
            ' transaction, it is only logged, and the caller sees False.
            bRet = False
            WriteErrorSaveDocumento(ex, sErr, sSQL)
            If TransactionInProgess = False Then
                Connection.RollBack()
                MsgBox("Errore nel salvataggio del documento" & vbNewLine & ex.ToString)
                Connection.ExecuteNonQuery("ROLLBACK", False)
            End If
        End Try
        ' These lines are outside the Try, so the manual insertion date is cleared after every
        ' save, successful or not. The next save uses the database's own timestamps unless a new
        ' date is set.
        lDataInsManuale = False
        dDataInsManuale = Nothing

        Return bRet
    End Function

#End Region


End Class
End Namespace
