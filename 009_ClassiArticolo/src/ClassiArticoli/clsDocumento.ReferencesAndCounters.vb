' Saves a document's side data: its reference and shipping row, its signature image and its fiscal
' counter. It also deletes the document's due dates (scadenze) together with their payments. Every
' method works from the document's own state, such as IdDoc, Connection and the reference fields.
' EliminaScadenze calls EliminaPagamenti first, so payments linked to the due dates are gone
' before the due dates themselves, inside a transaction opened here unless the caller already
' holds one. Most failures are caught and logged through WriteErrorSaveDocumento, then reported to
' the caller as False.
Imports System.Text
Imports System.Data.OleDb
Imports ClassiInterfaccia.clsEnum
Imports Priradex.Data

Namespace ClassiArticoli
    Partial Public Class clsDocumento

#Region " ATTRIBUTI Privati "

#End Region ' " ATTRIBUTI Privati 

#Region " PRIVATE "
        ''' <summary>
        ''' Appends four lines to a text file in the application directory: the operation, the
        ''' query, the exception text and the stack trace, all with the same timestamp. The whole
        ''' body sits in a Try with an empty Catch, so a logging failure never throws out of the
        ''' callers' own Catch blocks.
        ''' </summary>
        Private Sub WriteErrorSaveDocumento(ByVal oError As Exception, ByVal cOperazione As String, ByVal cQuery As String)
            Try
                Dim cLog As String
                Dim cFileLog As String
                Dim cNow As String

                ' The timestamp has the form year-month-day hours.minutes.seconds, using dots in
                ' the time part. Each part is zero-padded, so single-digit values still produce
                ' fixed-width fields.
                cNow = Date.Now.Year.ToString("0000") & "-" & Date.Now.Month.ToString("00") & "-" & Date.Now.Day.ToString("00") & " " & Date.Now.Hour.ToString("00") & "." & Date.Now.Minute.ToString("00") & "." & Date.Now.Second.ToString("00")

                ' The file name carries only the date, so every error logged on one day goes into
                ' the same file. Each call appends to it rather than overwriting it.
                cFileLog = My.Application.Info.DirectoryPath & "\logErrSaveDocumento" & Date.Now.Year.ToString("0000") & "-" & Date.Now.Month.ToString("00") & "-" & Date.Now.Day.ToString("00") & ".txt"

                cLog = cNow & " MESSAGGIO " & cOperazione
                System.IO.File.AppendAllText(cFileLog, cLog & vbCrLf)

                cLog = cNow & " QUERY     " & cQuery
                System.IO.File.AppendAllText(cFileLog, cLog & vbCrLf)

                cLog = cNow & " ECCEZIONE " & oError.ToString
                System.IO.File.AppendAllText(cFileLog, cLog & vbCrLf)

                cLog = cNow & " STACK     " & oError.StackTrace
                System.IO.File.AppendAllText(cFileLog, cLog & vbCrLf)
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Deletes every payment whose due date belongs to this document. It finds them with a join
        ''' of scadenze and pagamenti on idscad, then deletes them one by one by idpag. It opens no
        ''' transaction of its own and relies on the caller for atomicity. It returns False only
        ''' when an exception occurs.
        ''' </summary>
        Private Function EliminaPagamenti() As Boolean
            Dim bResult As Boolean = False
            Dim cSQL As String = ""
            Dim cOperazione As String = ""

            Try
                Dim oRs As IRecordSet = Nothing

                ' An IdDoc of zero or less means there is nothing to look up, and the method still
                ' returns True.
                If IdDoc > 0 Then
                    cOperazione = "ricerca in PAGAMENTI"
                    clsPagamento.LogScadenzePagamenti(Connection, "clsDocumento.EliminaPagamenti() IdDoc = " & IdDoc.ToString & " inizio")

                    cSQL = "select "
                    cSQL &= " p.idpag"
                    cSQL &= " from"
                    cSQL &= " pagamenti p, scadenze s"
                    cSQL &= " where"
                    cSQL = cSQL & " s.iddoc = " & IdDoc.ToString
                    cSQL &= " and"
                    cSQL &= " s.idscad = p.idscad"

                    clsPagamento.LogScadenzePagamenti(Connection, "clsDocumento.EliminaPagamenti() query = " & cSQL)

                    oRs = Connection.ExecuteQuery(cSQL)
                    ' Each row found produces its own delete statement, run while the result set
                    ' is still being read on the same connection.
                    While Not oRs.EOF
                        cOperazione = "elimino PAGAMENTI"
                        cSQL = "delete from pagamenti where idpag = " & oRs.Fields("idpag").Value.ToString
                        clsPagamento.LogScadenzePagamenti(Connection, "clsDocumento.EliminaPagamenti() trovato pagamento cSQ = " & cSQL)
                        Connection.ExecuteNonQuery(cSQL, False)
                        oRs.MoveNext()
                    End While
                    oRs.Close()
                End If

                bResult = True
            Catch ex As Exception
                bResult = False
                ' cOperazione and cSQL hold the step that was running, so the log records the
                ' exact query that failed.
                WriteErrorSaveDocumento(ex, cOperazione, cSQL)
            End Try

            Return bResult
        End Function

#End Region ' " PRIVATE "

#Region " PUBLIC "
        ''' <summary>
        ''' Replaces the signature image stored for the document. The existing row is always deleted
        ''' first, so when ImageFirma is Nothing the net effect is removing the signature. Any
        ''' exception yields False without being logged.
        ''' </summary>
        Public Function SaveFirmaDocumento() As Boolean
            Dim bResult As Boolean = False

            Try
                Dim sbSQL As New StringBuilder
                sbSQL.Append("DELETE FROM IMAGE_FIRMA_DOCUMENTO WHERE IDDOC = :pIDDOC")
                Connection.ExecuteNonQuery(sbSQL.ToString, New clsParameters(":pIDDOC", IdDoc), True)

                If ImageFirma IsNot Nothing Then
                    sbSQL = New StringBuilder
                    ' The row is created with IDDOC only. SaveStream then writes the PNG bytes
                    ' into its IMAGE column, locating the row through the IDDOC filter.
                    sbSQL.Append("INSERT INTO IMAGE_FIRMA_DOCUMENTO (IDDOC) VALUES (:pIDDOC)")
                    Connection.ExecuteNonQuery(sbSQL.ToString, New clsParameters(":pIDDOC", IdDoc), True)

                    Dim oStream As New System.IO.MemoryStream
                    ImageFirma.Save(oStream, System.Drawing.Imaging.ImageFormat.Png)
                    Connection.SaveStream("IMAGE_FIRMA_DOCUMENTO", "IMAGE", "IDDOC = " & IdDoc.ToString, oStream)
                End If

                bResult = True
            Catch ex As Exception
                bResult = False
            End Try

            Return bResult
        End Function

        ''' <summary>
        ''' Inserts, updates or deletes the reference and shipping row for the document. Lookup
        ''' order: RIF_DOCUMENTI first, then STORICO_RIF_DOCUMENTI. An existing row is changed in
        ''' whichever table holds it. Errors are logged and reported as False.
        ''' </summary>
        Public Function SaveRifDocumento(Optional ByVal TransactionInProgress As Boolean = False) As Boolean
            Dim bResult As Boolean
            Dim cSQL As String = ""
            Dim cOperazione As String = ""

            Try
                cOperazione = "ricerca in RIF_DOCUMENTI"
                cSQL = "select * from RIF_DOCUMENTI where IDDOC = :pIDDOC"
                Dim oRs As IRecordSet = Connection.ExecuteQuery(cSQL, New clsParameters(":pIDDOC", IdDoc))
                Dim bTrovato As Boolean = Not oRs.EOF
                Dim bStorico As Boolean = False
                oRs.Close()

                If Not bTrovato Then
                    cOperazione = "ricerca in STORICO_RIF_DOCUMENTI"
                    cSQL = "select * from STORICO_RIF_DOCUMENTI where IDDOC = :pIDDOC"
                    ' bStorico becomes True only when the row is missing from RIF_DOCUMENTI but
                    ' present in the historical table.
                    bTrovato = Not CType(Connection.ExecuteQuery(cSQL, New clsParameters(":pIDDOC", IdDoc)), IRecordSet).EOF
                    bStorico = bTrovato
                End If

                Dim oParams As New clsParameters

                ' In this branch no row was found in either table, so bStorico is False and the
                ' insert always targets RIF_DOCUMENTI.
                If Not bTrovato Then
                    ' A row is written only if at least one field has a value. A date counts as
                    ' unset when it equals DateTime.MinValue, which is also the value Nothing
                    ' gives a Date.
                    If Riferimento.Trim <> "" OrElse Porto.Trim <> "" OrElse AspettoEsteriore.Trim <> "" OrElse NumColli > 0 OrElse TrackId.Trim <> "" OrElse _
                       (DataDocumento <> DateTime.MinValue AndAlso DataDocumento <> Nothing) OrElse _
                       (DataConsegna <> DateTime.MinValue AndAlso DataConsegna <> Nothing) OrElse _
                       (DataSpedizione <> DateTime.MinValue AndAlso DataSpedizione <> Nothing) Then

                        cOperazione = "inserimento in RIF_DOCUMENTI o STORICO_RIF_DOCUMENTI"
                        cSQL = "insert into " & IIf(bStorico, "STORICO_RIF_DOCUMENTI", "RIF_DOCUMENTI")
                        cSQL &= " (IDDOC, RIFERIMENTO, DATA_DOCUMENTO, NUM_COLLI, PORTO, ASPETTO_ESTERIORE, DATA_SPEDIZIONE, DATA_CONSEGNA, TRACK_ID, BAR_CODE)"
                        cSQL &= " values "
                        cSQL &= " (:pIDDOC,"
                        cSQL &= " :pRIFERIMENTO,"
                        cSQL &= " :pDATA_DOCUMENTO,"
                        ' Each optional column gets either a parameter placeholder or a literal
                        ' NULL. The parameters added below are guarded by the same conditions, so
                        ' a placeholder and its value must always be changed together.
                        cSQL &= " " & IIf(NumColli > 0, ":pNUM_COLLI", "NULL") & ","
                        cSQL &= " " & IIf(Porto.Trim <> "", ":pPORTO", "NULL") & ","
                        cSQL &= " " & IIf(AspettoEsteriore.Trim <> "", ":pASPETTO_ESTERIORE", "NULL") & ","
                        cSQL &= " " & IIf(DataSpedizione <> DateTime.MinValue AndAlso DataSpedizione <> Nothing, ":pDATA_SPEDIZIONE", "NULL") & ","
                        cSQL &= " " & IIf(dDataConsegna <> DateTime.MinValue AndAlso dDataConsegna <> Nothing, ":pDATA_CONSEGNA", "NULL") & ","
                        cSQL &= " " & IIf(TrackId.Trim <> "", ":pTRACK_ID", "NULL") & ","

                        ' The {IDDOC} token is replaced by the real id, and the property itself is
                        ' updated. For example, "SP-{IDDOC}" with IdDoc 42 becomes "SP-42".
                        If BarCodeRiferimento.Trim <> "" AndAlso BarCodeRiferimento.Contains("{IDDOC}") Then
                            BarCodeRiferimento = BarCodeRiferimento.Replace("{IDDOC}", IdDoc.ToString)
                        End If

                        cSQL &= " " & IIf(BarCodeRiferimento.Trim <> "", ":pBAR_CODE", "NULL") & ")"

                        oParams.Add(":pIDDOC", IdDoc)
                        ' An unset document date falls back to DataIns, so DATA_DOCUMENTO always
                        ' receives a value.
                        oParams.Add(":pDATA_DOCUMENTO", IIf(DataDocumento = DateTime.MinValue, DataIns, DataDocumento))

                        If Riferimento.Trim <> "" Then
                            If Riferimento.Contains("{IDDOC}") Then
                                Riferimento = Riferimento.Replace("{IDDOC}", IdDoc.ToString)
                            End If
                            oParams.Add(":pRIFERIMENTO", Riferimento)
                        Else
                            ' An empty reference is stored as the document id in text form. This
                            ' means RIFERIMENTO is never written empty.
                            oParams.Add(":pRIFERIMENTO", IdDoc.ToString)
                        End If

                        If NumColli > 0 Then
                            oParams.Add(":pNUM_COLLI", NumColli)
                        End If
                        If Porto.Trim <> "" Then
                            oParams.Add(":pPORTO", Porto)
                        End If
                        If AspettoEsteriore.Trim <> "" Then
                            oParams.Add(":pASPETTO_ESTERIORE", AspettoEsteriore)
                        End If
                        If DataSpedizione <> DateTime.MinValue AndAlso DataSpedizione <> Nothing Then
                            oParams.Add(":pDATA_SPEDIZIONE", DataSpedizione)
                        End If
                        If DataConsegna <> DateTime.MinValue AndAlso DataConsegna <> Nothing Then
                            oParams.Add(":pDATA_CONSEGNA", DataConsegna)
                        End If
                        If TrackId.Trim <> "" Then
                            oParams.Add(":pTRACK_ID", TrackId)
                        End If
                        If BarCodeRiferimento.Trim <> "" Then
                            oParams.Add(":pBAR_CODE", BarCodeRiferimento)
                        End If

                        Connection.ExecuteNonQuery(cSQL, oParams, False)
                    End If
                Else
                    ' Uses the same "any field set" test as the insert branch. When the test
                    ' fails, the existing row is deleted below instead of being updated.
                    If Riferimento.Trim <> "" OrElse Porto.Trim <> "" OrElse AspettoEsteriore.Trim <> "" OrElse NumColli > 0 OrElse TrackId.Trim <> "" OrElse _
                       (DataDocumento <> DateTime.MinValue AndAlso DataDocumento <> Nothing) OrElse _
                       (DataConsegna <> DateTime.MinValue AndAlso DataConsegna <> Nothing) OrElse _
                       (DataSpedizione <> DateTime.MinValue AndAlso DataSpedizione <> Nothing) Then

                        cOperazione = "aggiorno RIF_DOCUMENTI o STORICO_RIF_DOCUMENTI"
                        ' The update targets the table where the row was found, so historical rows
                        ' stay in STORICO_RIF_DOCUMENTI.
                        cSQL = "update " & IIf(bStorico, "STORICO_RIF_DOCUMENTI", "RIF_DOCUMENTI")
                        cSQL &= " set "
                        cSQL &= " RIFERIMENTO = :pRIFERIMENTO,"
                        cSQL &= " DATA_DOCUMENTO = :pDATA_DOCUMENTO,"
                        cSQL &= " NUM_COLLI = " & IIf(NumColli > 0, ":pNUM_COLLI", "NULL") & ","
                        cSQL &= " PORTO = " & IIf(Porto.Trim <> "", ":pPORTO", "NULL") & ","
                        cSQL &= " ASPETTO_ESTERIORE = " & IIf(AspettoEsteriore.Trim <> "", ":pASPETTO_ESTERIORE", "NULL") & ","
                        cSQL &= " DATA_SPEDIZIONE = " & IIf(DataSpedizione <> DateTime.MinValue AndAlso DataSpedizione <> Nothing, ":pDATA_SPEDIZIONE", "NULL") & ","
                        cSQL &= " DATA_CONSEGNA = " & IIf(dDataConsegna <> DateTime.MinValue AndAlso dDataConsegna <> Nothing, ":pDATA_CONSEGNA", "NULL") & ","
                        cSQL &= " TRACK_ID = " & IIf(TrackId.Trim <> "", ":pTRACK_ID", "NULL") & ","
                        cSQL &= " BAR_CODE = " & IIf(BarCodeRiferimento.Trim <> "", ":pBAR_CODE", "NULL")
                        cSQL &= " where IDDOC = :pIDDOC"

                        oParams.Add(":pIDDOC", IdDoc)
                        oParams.Add(":pDATA_DOCUMENTO", IIf(DataDocumento = DateTime.MinValue, DataIns, DataDocumento))

                        ' In this branch Riferimento is written as it stands, and no {IDDOC}
                        ' substitution happens for it or for the bar code.
                        If Riferimento.Trim <> "" Then
                            oParams.Add(":pRIFERIMENTO", Riferimento)
                        Else
                            oParams.Add(":pRIFERIMENTO", IdDoc.ToString)
                        End If

                        If NumColli > 0 Then
                            oParams.Add(":pNUM_COLLI", NumColli)
                        End If
                        If Porto.Trim <> "" Then
                            oParams.Add(":pPORTO", Porto)
                        End If
                        If AspettoEsteriore.Trim <> "" Then
                            oParams.Add(":pASPETTO_ESTERIORE", AspettoEsteriore)
                        End If
                        If DataSpedizione <> DateTime.MinValue AndAlso DataSpedizione <> Nothing Then
                            oParams.Add(":pDATA_SPEDIZIONE", DataSpedizione)
                        End If
                        If DataConsegna <> DateTime.MinValue AndAlso DataConsegna <> Nothing Then
                            oParams.Add(":pDATA_CONSEGNA", DataConsegna)
                        End If
                        If TrackId.Trim <> "" Then
                            oParams.Add(":pTRACK_ID", TrackId)
                        End If
                        If BarCodeRiferimento.Trim <> "" Then
                            oParams.Add(":pBAR_CODE", BarCodeRiferimento)
                        End If

                        Connection.ExecuteNonQuery(cSQL, oParams, False)
                    Else
                        ' All fields are empty, so the stored row is removed instead of being kept
                        ' with blank columns.
                        oParams.Add(":pIDDOC", IdDoc)
                        cOperazione = "elimino RIF_DOCUMENTI o STORICO_RIF_DOCUMENTI"
                        cSQL = "delete from " & IIf(bStorico, "STORICO_RIF_DOCUMENTI", "RIF_DOCUMENTI") & " where IDDOC = :pIDDOC"
                        Connection.ExecuteNonQuery(cSQL, oParams, False)
                    End If
                End If

                bResult = True
            Catch ex As Exception
                WriteErrorSaveDocumento(ex, cOperazione, cSQL)
            End Try

            Return bResult
        End Function

        ''' <summary>
        ''' Only the document types listed here get a progressive number. The work is delegated to
        ''' clsProgressivoDocumento.InsertRifDocumento, passing the year, the counter and the
        ''' reference fields. Any other type returns False without touching the database.
        ''' </summary>
        Public Function SaveContatoreDocumento(Optional ByVal TransactionInProgress As Boolean = False, Optional ByVal IdTipDocOrg As Long = 0) As Boolean
            Dim bResult As Boolean = False

            Select Case TipoDocumento.IdTipoDocumento
                Case DefTipiDocumento.DocumentoFATTURA_IMMEDIATA, DefTipiDocumento.DocumentoScontrinoNORMALE, DefTipiDocumento.DocumentoScontrinoSTORNO, DefTipiDocumento.DocumentoRICEVUTA_FISCALE, DefTipiDocumento.DocumentoPRE_CONTO
                    bResult = clsProgressivoDocumento.InsertRifDocumento(Connection, TipoDocumento.IdTipoDocumento, IdDoc, nAnno, nContatore, cRifDocumento, TransactionInProgress, IdTipDocOrg)
            End Select

            Return bResult
        End Function

        ''' <summary>
        ''' Sets nContatore to the supplied number before delegating to InsertRifDocumentoManuale.
        ''' PRE_CONTO is not in this list, unlike in SaveContatoreDocumento. The Boolean result is
        ''' returned as Object, and for other types nContatore stays unchanged and the result is
        ''' False.
        ''' </summary>
        Public Function SaveContatoreDocumentoManuale(ByVal Numero As Long, Optional ByVal TransactionInProgres As Boolean = False, Optional ByVal nIdTipDocOrg As Long = 0) As Object
            Dim bResult As Boolean = False

            Select Case TipoDocumento.IdTipoDocumento
                Case DefTipiDocumento.DocumentoFATTURA_IMMEDIATA, DefTipiDocumento.DocumentoScontrinoNORMALE, DefTipiDocumento.DocumentoScontrinoSTORNO, DefTipiDocumento.DocumentoRICEVUTA_FISCALE
                    nContatore = Numero
                    bResult = clsProgressivoDocumento.InsertRifDocumentoManuale(Connection, TransactionInProgres, TipoDocumento.IdTipoDocumento, IdDoc, nAnno, nContatore, cRifDocumento, nIdTipDocOrg)
            End Select

            Return bResult
        End Function

        ''' <summary>
        ''' Deletes payments first and due dates second. When TransactionAlreadyInProgress is False,
        ''' the method opens, commits or rolls back its own transaction. Otherwise commit and
        ''' rollback are left to the caller, and the result reports the outcome.
        ''' </summary>
        Public Function EliminaScadenze(ByVal TransactionAlreadyInProgress As Boolean) As Boolean
            Dim bResult As Boolean = False
            Dim cOperazione As String = ""
            Dim cSQL As String = ""

            Try
                ' Each logging call has its own empty Try, so a failure while logging cannot stop
                ' the deletion.
                clsPagamento.LogScadenzePagamenti(oConnection, "clsDocumento.EliminaScadenze INIZIO TransactionAlreadyInProgress = " & TransactionAlreadyInProgress.ToString)
            Catch ex As Exception
            End Try

            Try
                If Not TransactionAlreadyInProgress Then
                    Connection.BeginTransaction()
                End If

                ' EliminaPagamenti reports failure through its result rather than by throwing.
                ' That False reaches the ElseIf below, which rolls back the transaction this
                ' method opened.
                bResult = EliminaPagamenti()

                If bResult Then
                    cOperazione = "elimino SCADENZE"
                    ' Due dates are deleted only after all their payments have gone.
                    cSQL = "delete from scadenze where iddoc = " & IdDoc.ToString

                    Try
                        clsPagamento.LogScadenzePagamenti(oConnection, "clsDocumento.EliminaScadenze cSQ = " & cSQL)
                    Catch ex As Exception
                    End Try

                    Connection.ExecuteNonQuery(cSQL, False)

                    If Not TransactionAlreadyInProgress Then
                        ' The commit happens only after both deletes succeed, so either both are
                        ' kept or neither is.
                        Connection.EndTransaction()
                    End If
                ElseIf Not TransactionAlreadyInProgress Then
                    Connection.RollBack()
                End If
            Catch ex As Exception
                ' The rollback happens before logging, and only when this method owns the
                ' transaction. With a caller's transaction, the False result is the only signal to
                ' undo it.
                bResult = False
                If Not TransactionAlreadyInProgress Then
                    Connection.RollBack()
                End If
                WriteErrorSaveDocumento(ex, cOperazione, cSQL)
            End Try

            Return bResult
        End Function

#End Region ' " PUBLIC "

    End Class
End Namespace
