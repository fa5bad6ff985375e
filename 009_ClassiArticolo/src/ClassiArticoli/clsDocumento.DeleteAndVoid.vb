' Archives, deletes and logs a document stored in DOCUMENTI, together with its lines in VENDITE
' and the tables linked to them, and builds grouping keys for the lines to print. All database
' work goes through Me.Connection and is keyed by Me.IdDoc. BackupAnnulloTecnicoDocumento copies
' the stored rows into the atc_ tables, and EliminaDocumento removes those same rows inside one
' transaction. LogAnnulloDocumento writes the in-memory header and Righe into LOG_ tables,
' creating them on demand. The backup reads the very rows the delete removes, so it captures them
' only when called first; the key functions chain from row key to variant key to full line key.
Imports ClassiInterfaccia.FunzioniUtilita

Imports Priradex.Data

Namespace ClassiArticoli
Partial Public Class clsDocumento



    ''' <summary>
    ''' Copies each stored row linked to the current IdDoc into the matching atc_ table with
    ''' insert-select, one statement per table. Each statement has its own Try, so a failing copy is
    ''' skipped and the following ones still run. Nothing here opens a transaction or reports
    ''' success, and select * requires each atc_ table to have the same column order as its source.
    ''' </summary>
    Public Sub BackupAnnulloTecnicoDocumento()
        Try
            Dim Sql As String = ""

            'eseguo la copia dei pagamenti
            Try
                ' Payments carry no IDDOC, so they are reached through the document's scadenze
                ' rows: a payment is copied when its idscad belongs to one of them.
                Sql = "insert into atc_pagamenti select p.* from pagamenti p where exists(select null from scadenze where iddoc = :pIDDOC and idscad = p.idscad)"
                Me.Connection.ExecuteNonQuery(Sql, New clsParameters(":pIDDOC", Me.IdDoc), False)
            Catch ex As Exception
            End Try
            Try
                'eseguo la copia delle scadenze
                Sql = "insert into atc_scadenze select * from scadenze where iddoc = :pIDDOC"
                Me.Connection.ExecuteNonQuery(Sql, New clsParameters(":pIDDOC", Me.IdDoc), False)
            Catch ex As Exception
            End Try
            ' Protected articles, line notes and linked sellers hang off lines, so these copies
            ' select by IDVEND among the document's vendite rows rather than by IDDOC.
            Try

                'eseguo la copia degli articoli protetti
                Sql = "insert into atc_articoli_protetti_vendite select APV.* from ARTICOLI_PROTETTI_VENDITE APV where exists (select null from vendite where IDVEND = APV.IDVEND and IDDOC = :pIDDOC)"
                Me.Connection.ExecuteNonQuery(Sql, New clsParameters(":pIDDOC", Me.IdDoc), False)
            Catch ex As Exception
            End Try
            Try

                'eseguo la copia delle note delle righe del documento
                Sql = "insert into atc_note_vendite select n.* from note_vendite n where exists (select null from vendite where idvend = n.idvend and iddoc = :pIDDOC)"
                Me.Connection.ExecuteNonQuery(Sql, New clsParameters(":pIDDOC", Me.IdDoc), False)
            Catch ex As Exception
            End Try
            Try

                'eseguo la copia dei rif_documenti
                Sql = "insert into atc_rif_documenti select * from rif_documenti where iddoc = :pIDDOC"
                Me.Connection.ExecuteNonQuery(Sql, New clsParameters(":pIDDOC", Me.IdDoc), False)
            Catch ex As Exception
            End Try
            Try

                'eseguo la copia delle cards documenti
                Sql = "insert into atc_cards_documenti select * from cards_documenti where iddoc = :pIDDOC"
                Me.Connection.ExecuteNonQuery(Sql, New clsParameters(":pIDDOC", Me.IdDoc), False)
            Catch ex As Exception
            End Try
            Try

                'eseguo la copia delle note dei documenti
                Sql = "insert into atc_note_documenti select * from note_documenti where iddoc = :pIDDOC"
                Me.Connection.ExecuteNonQuery(Sql, New clsParameters(":pIDDOC", Me.IdDoc), False)
            Catch ex As Exception
            End Try
            Try

                'eseguo la copia dei venditori associati
                Sql = "insert into atc_venditori_vendite select vv.* from venditori_vendite vv where exists (select null from vendite where iddoc = :pIDDOC and idvend = vv.idvend)"
                Me.Connection.ExecuteNonQuery(Sql, New clsParameters(":pIDDOC", Me.IdDoc), False)
            Catch ex As Exception
            End Try
            ' The lines and then the header row are copied last, after all the tables that refer
            ' to them.
            Try

                'eseguo la copia delle vendite
                Sql = "insert into atc_vendite select * from vendite where iddoc = :pIDDOC"
                Me.Connection.ExecuteNonQuery(Sql, New clsParameters(":pIDDOC", Me.IdDoc), False)
            Catch ex As Exception
            End Try
            Try

                'eseguo la copia del documento
                Sql = "insert into atc_documenti select * from documenti where iddoc = :pIDDOC"
                Me.Connection.ExecuteNonQuery(Sql, New clsParameters(":pIDDOC", Me.IdDoc), False)
            Catch ex As Exception
            End Try
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the document, its lines and the linked rows inside one transaction, and returns True
    ''' only when the whole chain succeeded. EliminaScadenze(True) runs first, and its Boolean gates
    ''' the rest. A False from it, from the lines delete or from the header delete leads to RollBack
    ''' instead of EndTransaction.
    ''' </summary>
    Public Function EliminaDocumento() As Boolean
        Dim Ris As Boolean = False

        Me.Connection.BeginTransaction()
        Try

            'eseguo la cancellazione delle scadenze/pagamenti
            Ris = Me.EliminaScadenze(True)

            ' With IdDoc 0 or negative, no further delete runs and the outcome is just that of
            ' EliminaScadenze: True commits and False rolls back.
            If Ris AndAlso Me.IdDoc > 0 Then

                Dim Sql As String

                ' The linked tables are cleared before vendite and documenti, because their rows
                ' are found through vendite or carry the document id. Each delete has its own Try,
                ' so one failure does not stop the others or the transaction.
                Try
                    'elimino gli articoli protetti
                    Sql = "delete from ARTICOLI_PROTETTI_VENDITE APV where exists (select idvend from vendite where IDVEND = APV.IDVEND and IDDOC = :pIDDOC)"
                    Me.Connection.ExecuteNonQuery(Sql, New clsParameters(":pIDDOC", Me.IdDoc), False)
                Catch ex As Exception
                End Try
                Try
                    'elimino le note delle righe del documento
                    Sql = "delete from note_vendite n where exists (select null from vendite where idvend = n.idvend and iddoc = :pIDDOC)"
                    Me.Connection.ExecuteNonQuery(Sql, New clsParameters(":pIDDOC", Me.IdDoc), False)
                Catch ex As Exception
                End Try
                Try
                    'elimino i rif_documenti
                    Sql = "delete from rif_documenti where iddoc = :pIDDOC"
                    Me.Connection.ExecuteNonQuery(Sql, New clsParameters(":pIDDOC", Me.IdDoc), False)
                Catch ex As Exception
                End Try
                Try
                    'elimino le cards associate al documento
                    Sql = "delete from cards_documenti where iddoc = :pIDDOC"
                    Me.Connection.ExecuteNonQuery(Sql, New clsParameters(":pIDDOC", Me.IdDoc), False)
                Catch ex As Exception
                End Try
                Try
                    'elimino le note del documento
                    Sql = "delete from note_documenti where iddoc = :pIDDOC"
                    Me.Connection.ExecuteNonQuery(Sql, New clsParameters(":pIDDOC", Me.IdDoc), False)
                Catch ex As Exception
                End Try
                Try
                    'elimino i venditori associati al documento
                    Sql = "delete from venditori_vendite vv where exists (select null from vendite where iddoc = :pIDDOC and idvend = vv.idvend)"
                    Me.Connection.ExecuteNonQuery(Sql, New clsParameters(":pIDDOC", Me.IdDoc), False)
                Catch ex As Exception
                End Try

                'elimino le righe del documento
                Sql = "delete from vendite where iddoc = " & Me.IdDoc.ToString
                ' The lines delete must touch at least one row. A document with no lines gives 0,
                ' so Ris becomes False, the header delete is skipped and the whole transaction is
                ' rolled back.
                Ris = (Me.Connection.ExecuteNonQuery(Sql, False) > 0)

                If Ris Then

                    'elimino il documento
                    Sql = "delete from documenti where iddoc = " & Me.IdDoc.ToString
                    ' The header delete follows the same rule: Ris stays True only if a row with
                    ' this IdDoc was removed.
                    Ris = (Me.Connection.ExecuteNonQuery(Sql, False) > 0)

                End If

            End If

            ' Commit happens only when every gated step returned True; any False along the way
            ' rolls back all statements issued since BeginTransaction.
            If Ris Then
                Me.Connection.EndTransaction()
            Else
                Me.Connection.RollBack()
            End If
        Catch ex As Exception
            ' Any exception not absorbed by the inner blocks, for example from EliminaScadenze or
            ' from the lines or header delete, forces False and rolls back.
            Ris = False
            Me.Connection.RollBack()
        End Try

        Return Ris
    End Function

    ''' <summary>
    ''' Writes the document's current in-memory state into LOG_DOCUMENTI_ANN and LOG_VENDITE_ANN in
    ''' one transaction: the header comes from the object's properties and the lines from Righe.
    ''' Returns True only after every line has been inserted; any exception rolls back and returns
    ''' False.
    ''' </summary>
    Public Function LogAnnulloDocumento() As Boolean

        Dim Ris As Boolean = False

        Try

            Dim Sql As String = ""
            ' This local copy shadows the property. When the document has no id yet, it is
            ' replaced by the id generated for the log header, and every log line below uses this
            ' value.
            Dim IdDoc As Long = Me.IdDoc

            'creo le tabelle di log se non presenti
            Me.Connection.BeginTransaction()
            ' Looks the table up in user_tables; an empty result (EOF) means it must be created.
            ' The create copies DOCUMENTI's columns through a select on IDDOC = -1, so the new
            ' table gets the same layout and, as long as no document has that id, no rows.
            Sql = "select table_name from user_tables where table_name = 'LOG_DOCUMENTI_ANN'"
            If CType(Me.Connection.ExecuteQuery(Sql), IRecordSet).EOF Then
                Sql = "create table LOG_DOCUMENTI_ANN as select * from DOCUMENTI where IDDOC = -1"
                Me.Connection.ExecuteNonQuery(Sql, False)
            End If
            Sql = "select table_name from user_tables where table_name = 'LOG_VENDITE_ANN'"
            If CType(Me.Connection.ExecuteQuery(Sql), IRecordSet).EOF Then
                Sql = "create table LOG_VENDITE_ANN as select * from VENDITE where IDDOC = -1"
                Me.Connection.ExecuteNonQuery(Sql, False)
            End If

            'inserisco la riga su testa documento
            Sql = ""
            ' The 20 columns listed here must match the values appended below one for one and in
            ' order. Every branch below appends exactly one value followed by a comma, except the
            ' last value. Values appended without a leading space rely on the preceding comma as
            ' separator.
            Sql = "insert into LOG_DOCUMENTI_ANN"
            Sql &= " ("
            Sql &= " iddoc,"
            Sql &= " idstato,"
            Sql &= " idtip_doc,"
            Sql &= " data_ins,"
            Sql &= " data_agg,"
            Sql &= " idmitt,"
            Sql &= " idcat_mit,"
            Sql &= " iddest,"
            Sql &= " idcat_dest,"
            Sql &= " iddest_merce,"
            Sql &= " idcat_dest_merce,"
            Sql &= " idvettore,"
            Sql &= " idbanca,"
            Sql &= " idcond_pag,"
            Sql &= " idtipo_giacenza,"
            Sql &= " idcausale_mag,"
            Sql &= " idvaluta,"
            Sql &= " idoperatore,"
            Sql &= " idpostazione,"
            Sql &= " iddoc_prec"
            Sql &= " )"
            Sql &= " values"
            Sql &= " ("
            ' A positive id is written literally; otherwise SEQ_IDDOC.NEXTVAL supplies a new one,
            ' which is read back after the insert.
            If IdDoc > 0 Then
                Sql &= " " & IdDoc.ToString & ","
            Else
                Sql &= " SEQ_IDDOC.NEXTVAL,"
            End If
            If CLng(Me.StatoDocumento) = 0 Then
                Sql &= " 0,"
            Else
                Sql &= " " & CStr(CLng(Me.StatoDocumento)) & ","
            End If
            Sql &= Me.TipoDocumento.IdTipoDocumento.ToString & ","
            Sql &= " sysdate,"
            Sql &= " sysdate,"
            Sql &= Me.Mittente.IdAnagrafica.ToString & ","
            ' Sender and recipient categories default to the fixed value 6 when 0, while the goods
            ' recipient's category defaults to null.
            If Me.IdCategoriaMittente = 0 Then
                Sql &= " 6,"
            Else
                Sql &= Me.IdCategoriaMittente.ToString & ","
            End If
            Sql &= Me.Destinatario.IdAnagrafica.ToString & ","
            If Me.IdCategoriaDestinatario = 0 Then
                Sql &= " 6,"
            Else
                Sql &= Me.IdCategoriaDestinatario.ToString & ","
            End If
            ' Without a goods recipient, both its anagrafica column and its category column are
            ' null.
            If Not Me.DestinatarioMerce Is Nothing Then
                Sql &= Me.DestinatarioMerce.IdAnagrafica.ToString & ","
                If Me.IdCategoriaDestinatarioMerce = 0 Then
                    Sql &= " null,"
                Else
                    Sql &= Me.IdCategoriaDestinatarioMerce.ToString & ","
                End If
            Else
                Sql &= " null,"
                Sql &= " null,"
            End If
            ' idvettore and idbanca are always written as null.
            Sql &= " null,"
            Sql &= " null,"
            If Me.CondizioniDiPagamento Is Nothing Then
                Sql &= " null,"
            Else
                Sql &= Me.CondizioniDiPagamento.IdCondPag.ToString & ","
            End If
            ' idtipo_giacenza is 1 only when the document type manages stock and is an inventory,
            ' an incoming delivery note or an automatic goods entry. Any other stock-managing type
            ' gets 0, as does every type that does not manage stock.
            If Me.TipoDocumento.GiacenzaGestibile Then
                If Me.TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoINVENTARIO Then
                    Sql &= " 1,"
                ElseIf Me.TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoBollaDiEntrata OrElse
                           Me.TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoENTRATA_MERCE_AUTOMATICA Then
                    Sql &= " 1,"
                Else
                    Sql &= " 0,"
                End If
            Else
                Sql &= " 0,"
            End If
            Sql &= Me.TipoDocumento.IdCausale.ToString & ","
            ' The currency id is the only quoted text value; single quotes are doubled, so a value
            ' like A'B is written as 'A''B'.
            Sql &= " '" & Me.Valuta.IdValuta.Replace("'", "''") & "',"
            ' The header takes the nIdOperatore and nIdPostazione members, while the lines below
            ' read the IdOperatore and IdPostazione properties.
            Sql &= Me.nIdOperatore.ToString & ","
            Sql &= Me.nIdPostazione.ToString & ","
            ' iddoc_prec is always 0.
            Sql &= " 0"
            Sql &= " )"
            ' A literal id needs no read-back. With the sequence, the overload naming IDDOC is
            ' used, and its result, converted to Long, becomes the IdDoc written on each log line.
            If IdDoc > 0 Then
                Me.Connection.ExecuteNonQuery(Sql, False)
            Else
                IdDoc = Convert.ToInt64(Me.Connection.ExecuteNonQuery(Sql, "IDDOC", False))
            End If

            'inserisco le righe
            For Each Riga As clsRigaDocumento In Me.Righe
                ' One insert per line in Righe, with 29 columns matched in order by the values
                ' below. idvend always comes from SEQ_VENDITE, so the log line gets a new id
                ' rather than the line's own, and idstato is always 0.
                Sql = "insert into LOG_VENDITE_ANN"
                Sql &= " ("
                Sql &= " idvend,"
                Sql &= " idstato,"
                Sql &= " data_ins,"
                Sql &= " data_agg,"
                Sql &= " iddoc,"
                Sql &= " num_riga,"
                Sql &= " idstato_avanzamento,"
                Sql &= " idarticolo,"
                Sql &= " idseriale,"
                Sql &= " qta,"
                Sql &= " idudm,"
                Sql &= " scala_udm,"
                Sql &= " idtipo_giacenza,"
                Sql &= " idcausale_mag,"
                Sql &= " idmitt,"
                Sql &= " idcat_mitt,"
                Sql &= " data_usc,"
                Sql &= " iddest,"
                Sql &= " idcat_dest,"
                Sql &= " data_ent,"
                Sql &= " scadenza,"
                Sql &= " idprezzo,"
                Sql &= " idoperatore,"
                Sql &= " idpostazione,"
                Sql &= " idvend_prec,"
                Sql &= " idmov_prec,"
                Sql &= " idgruppo,"
                Sql &= " sub_riga,"
                Sql &= " val_sconto"
                Sql &= " )"
                Sql &= " values"
                Sql &= " ("
                Sql &= " SEQ_VENDITE.NEXTVAL,"
                Sql &= " 0,"
                Sql &= " sysdate,"
                Sql &= " sysdate,"
                Sql &= IdDoc.ToString & ","
                Sql &= Riga.NumRiga.ToString & ","
                ' A line without a progress state is logged with 0.
                If Riga.StatoAvanzamento Is Nothing Then
                    Sql &= " 0,"
                Else
                    Sql &= " " & Riga.StatoAvanzamento.IdStato.ToString & ","
                End If
                Sql &= Riga.Articolo.IdArticolo.ToString & ","
                If Riga.Articolo.Serializzabile Then
                    Sql &= " 0,"
                Else
                    Sql &= " 0,"
                End If
                ' Numbers are formatted with the current culture, and any comma is turned into a
                ' dot so SQL reads it as a decimal: a quantity of 2,5 becomes 2.5. ValSconto at
                ' the end gets the same treatment.
                Sql &= Riga.Qta.ToString.Replace(",", ".") & ","

                Sql &= Riga.Udm.IdUdm.ToString & ","
                Sql &= Riga.ScalaUdm.ScalaUdm.ToString & ","
                If Riga.TipoGiacenza Is Nothing Then
                    ' A missing stock type and a missing causal are filled in on the line object
                    ' itself, so these defaults stay on Righe after the call. The stock type
                    ' becomes 1 when the document type manages stock and 0 otherwise, and the
                    ' causal becomes the document type's.
                    Riga.TipoGiacenza = New clsTipoGiacenza(IIf(Me.TipoDocumento.GiacenzaGestibile, 1, 0))
                End If
                Sql &= Riga.TipoGiacenza.IdTipoGiacenza.ToString & ","
                If Riga.Causale Is Nothing Then
                    Riga.Causale = Me.TipoDocumento.Causale
                End If
                Sql &= Riga.Causale.IdCausale.ToString & ","
                ' The sender falls back to the header's when the line has none, and both branches
                ' pick the category the same way. For an inventory, incoming delivery note or
                ' automatic goods entry, it is the line's category or, if that is 0, the document
                ' type's IdCausale; any other type gets 6. For example, an inventory line with
                ' category 0 and IdCausale 12 logs 12.
                If Riga.Mittente Is Nothing Then
                    Sql &= Me.Mittente.IdAnagrafica.ToString & ","
                    If Me.TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoINVENTARIO Then
                        If Riga.IdCategoriaMittente = 0 Then
                            Sql &= Me.TipoDocumento.IdCausale.ToString & ","
                        Else
                            Sql &= Riga.IdCategoriaMittente.ToString & ","
                        End If
                    ElseIf Me.TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoBollaDiEntrata OrElse
                                Me.TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoENTRATA_MERCE_AUTOMATICA Then
                        If Riga.IdCategoriaMittente = 0 Then
                            Sql &= Me.TipoDocumento.IdCausale.ToString & ","
                        Else
                            Sql &= Riga.IdCategoriaMittente.ToString & ","
                        End If
                    Else
                        Sql &= " 6,"
                    End If
                Else
                    Sql &= Riga.Mittente.IdAnagrafica.ToString & ","
                    If Me.TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoINVENTARIO Then
                        If Riga.IdCategoriaMittente = 0 Then
                            Sql &= Me.TipoDocumento.IdCausale.ToString & ","
                        Else
                            Sql &= Riga.IdCategoriaMittente.ToString & ","
                        End If
                    ElseIf Me.TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoBollaDiEntrata OrElse
                                Me.TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoENTRATA_MERCE_AUTOMATICA Then
                        If Riga.IdCategoriaMittente = 0 Then
                            Sql &= Me.TipoDocumento.IdCausale.ToString & ","
                        Else
                            Sql &= Riga.IdCategoriaMittente.ToString & ","
                        End If
                    Else
                        Sql &= " 6,"
                    End If
                End If
                ' data_usc here and data_ent below are both set to the database time of the
                ' insert, and scadenza is null.
                Sql &= " sysdate,"
                ' The goods recipient is a null pair when neither the line nor the header has one.
                ' When only the line lacks one, the header's is used, with its category taken from
                ' the line's causal or the type's. Otherwise the line's own is used, with its
                ' category or, when 0, the type's IdCausale. Other document types get 6 in both
                ' cases.
                If Riga.DestinatarioMerce Is Nothing AndAlso Me.DestinatarioMerce Is Nothing Then
                    Sql &= " null,"
                    Sql &= " null,"
                ElseIf Riga.DestinatarioMerce Is Nothing Then
                    Sql &= Me.DestinatarioMerce.IdAnagrafica.ToString & ","
                    If Me.TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoINVENTARIO Then
                        If Riga.Causale Is Nothing Then
                            Sql &= Me.TipoDocumento.IdCausale.ToString & ","
                        Else
                            Sql &= Riga.Causale.IdCausale.ToString & ","
                        End If
                    ElseIf Me.TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoBollaDiEntrata OrElse
                                Me.TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoENTRATA_MERCE_AUTOMATICA Then
                        If Riga.Causale Is Nothing Then
                            Sql &= Me.TipoDocumento.IdCausale.ToString & ","
                        Else
                            Sql &= Riga.Causale.IdCausale.ToString & ","
                        End If
                    Else
                        Sql &= " 6,"
                    End If
                Else
                    Sql &= Riga.DestinatarioMerce.IdAnagrafica.ToString & ","
                    If Me.TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoINVENTARIO Then
                        If Riga.IdCategoriaDestinatarioMerce = 0 Then
                            Sql &= Me.TipoDocumento.IdCausale.ToString & ","
                        Else
                            Sql &= Riga.IdCategoriaDestinatarioMerce.ToString & ","
                        End If
                    ElseIf Me.TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoBollaDiEntrata OrElse
                                Me.TipoDocumento.IdTipoDocumento = DefTipiDocumento.DocumentoENTRATA_MERCE_AUTOMATICA Then
                        If Riga.IdCategoriaDestinatarioMerce = 0 Then
                            Sql &= Me.TipoDocumento.IdCausale.ToString & ","
                        Else
                            Sql &= Riga.IdCategoriaDestinatarioMerce.ToString & ","
                        End If
                    Else
                        Sql &= " 6,"
                    End If
                End If
                Sql &= " sysdate,"
                Sql &= " null,"
                Sql &= Riga.Listino.IdPrezzo.ToString & ","
                Sql &= Me.IdOperatore.ToString & ","
                Sql &= Me.IdPostazione.ToString & ","
                ' Non-positive previous-line ids become 0, idmov_prec is always 0, and a zero
                ' group is stored as NULL.
                If Riga.IdVendPrec > 0 Then
                    Sql &= Riga.IdVendPrec.ToString & ","
                Else
                    Sql &= " 0,"
                End If
                Sql &= " 0,"
                If Riga.IdGruppo = 0 Then
                    Sql &= " NULL,"
                Else
                    Sql &= " " & Riga.IdGruppo.ToString & ","
                End If
                Sql &= " " & Riga.SubRiga.ToString & ","
                Sql &= " " & Riga.ValSconto.ToString.Replace(",", ".")
                Sql &= " )"
                Me.Connection.ExecuteNonQuery(Sql, False)
            Next
            ' Reached only after every line of Righe has been inserted.
            Ris = True
            Me.Connection.EndTransaction()
        Catch ex As Exception
            'rollback per errore
            Me.Connection.RollBack()
        End Try

        Return Ris
    End Function

    ''' <summary>
    ''' Builds the comparison key of one line from fixed-width parts, so equal lines give equal
    ''' strings. The parts are IdGruppo in 10 digits, 0 for an eliminated line or 1 otherwise, the
    ''' state in 4 digits, the description padded to 100 characters, the article id in 10 digits,
    ''' then the promo fields unpadded. For example, group 12 and article 345 give 0000000012… and
    ''' …0000000345. Without an article, the key is only the sign.
    ''' </summary>
    Private Shared Function GetKeyRigaOrdineOttimizzato(ByVal Riga As clsRigaDocumento) As String
        Dim Key As String = ""

        If Not Riga.Articolo Is Nothing Then
            ' PadRight never truncates, so a description longer than 100 characters is kept whole
            ' and shifts the parts after it.
            Key = Riga.IdGruppo.ToString("0000000000") &
                IIf(Riga.StatoAvanzamento.IdStato = clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Eliminato, "0", "1") &
                Riga.StatoAvanzamento.IdStato.ToString("0000") &
                Riga.Articolo.Descr.PadRight(100, " "c) &
                Riga.Articolo.IdArticolo.ToString("0000000000") &
                Riga.IdPromo.ToString &
                Riga.ContatorePromo.ToString &
                Riga.DescPromoRiga
        End If
        ' The sign of Qta separates positive from negative lines; zero counts as +, so the key is
        ' never empty.
        If Riga.Qta >= 0 Then
            Key &= "+"
        ElseIf Riga.Qta < 0 Then
            Key &= "-"
        End If

        Return Key
    End Function

    ''' <summary>
    ''' Combines the keys of a line's variants: the rows with the same IdGruppo and NumRiga and a
    ''' SubRiga above 0. The SortedList orders the keys and drops duplicates, so variants with keys
    ''' B, A, A give AB whatever their order in the collection. A line without variants gives an
    ''' empty string.
    ''' </summary>
    Private Shared Function GetKeyRigaOrdineOttimizzatoVarianti(ByVal RigheDaStampare As Collection,
                                                                ByVal IdGruppo As Long,
                                                                ByVal NumRiga As Long) As String

        Dim Key As String = ""
        Dim KeyTemp As String

        'prelevo le chiavi delle varianti
        Dim ListOrdinaChiaviVarianti As New SortedList
        Dim objRigaTemp As clsRigaDocumento

        ' The loop variable is typed, so every item of RigheDaStampare must be a clsRigaDocumento.
        For Each objRigaTemp In RigheDaStampare
            If objRigaTemp.IdGruppo = IdGruppo AndAlso
                 objRigaTemp.NumRiga = NumRiga AndAlso
                 objRigaTemp.SubRiga > 0 Then
                KeyTemp = clsDocumento.GetKeyRigaOrdineOttimizzato(objRigaTemp)
                If Not ListOrdinaChiaviVarianti.ContainsKey(KeyTemp) Then
                    ListOrdinaChiaviVarianti.Add(KeyTemp, KeyTemp)
                End If
            End If
        Next

        For Each KeyValue As DictionaryEntry In ListOrdinaChiaviVarianti
            Key &= KeyValue.Value.ToString
        Next
        Return Key
    End Function

    ''' <summary>
    ''' The full key of a line is the key of its main row (SubRiga 0, first match wins) followed by
    ''' its variants' key. Because a row key always ends with a sign, KeyRiga is empty only when no
    ''' main row exists, and then the result is the empty string.
    ''' </summary>
    Private Shared Function GetKeyRigaOrdineOttimizzatoFull(ByVal RigheDaStampare As Collection,
                                                            ByVal IdGruppo As Long,
                                                            ByVal NumRiga As Long) As String

        Dim Key As String = ""
        Dim KeyRiga As String = ""
        Dim KeyVarianti As String = ""

        'prelevo la chiave della riga
        For Each objRigaTemp As clsRigaDocumento In RigheDaStampare
            If objRigaTemp.IdGruppo = IdGruppo AndAlso
                 objRigaTemp.NumRiga = NumRiga AndAlso
                 objRigaTemp.SubRiga = 0 Then
                KeyRiga = clsDocumento.GetKeyRigaOrdineOttimizzato(objRigaTemp)
                Exit For
            End If
        Next

        'se la chiave della riga è identificativa determino la chiave delle varianti
        If KeyRiga.Trim <> "" Then
            KeyVarianti = clsDocumento.GetKeyRigaOrdineOttimizzatoVarianti(RigheDaStampare,
                                                                            IdGruppo,
                                                                            NumRiga)
            'restituisco chiave della riga + chiave delle varianti sequenziali
            Key = KeyRiga & KeyVarianti
        End If
        Return Key
    End Function

    Public Shared Function GetKeyMinIdGruppoNumRigaOrdineOttimizzato(ByVal RigheDaStampare As Collection,
                                                                            ByVal Riga As clsRigaDocumento) As String

        Dim Key As String
        Dim IdGruppo, NumRiga As Long
        Key = clsDocumento.GetKeyRigaOrdineOttimizzatoFull(RigheDaStampare,
                                                            Riga.IdGruppo,
                                                            Riga.NumRiga)
        'trovo il minimo idgruppo/numriga
        IdGruppo = Riga.IdGruppo
        NumRiga = Riga.NumRiga
        For Each objRigaTemp As clsRigaDocumento In RigheDaStampare
            ' The row key begins with IdGruppo, so only rows of the same group can match here, and
            ' the search settles on the smallest matching NumRiga within Riga's group. When Riga's
            ' line has no main row, the key is empty and matches every other line that also lacks
            ' one.
            If clsDocumento.GetKeyRigaOrdineOttimizzatoFull(RigheDaStampare,
                                                            objRigaTemp.IdGruppo,
                                                            objRigaTemp.NumRiga) = Key Then
                ' This keeps the minimum in (IdGruppo, NumRiga) order: a smaller group wins
                ' outright and brings its NumRiga along, while within the same group only a
                ' smaller NumRiga replaces the current one.
                If objRigaTemp.IdGruppo < IdGruppo Then
                    IdGruppo = objRigaTemp.IdGruppo
                    NumRiga = objRigaTemp.NumRiga
                ElseIf objRigaTemp.IdGruppo = IdGruppo AndAlso
                       objRigaTemp.NumRiga < NumRiga Then
                    NumRiga = objRigaTemp.NumRiga
                End If
            End If
        Next

        'restituisco la chiave
        Return IdGruppo.ToString("0000000000") & NumRiga.ToString("0000000000")

    End Function

End Class
End Namespace
