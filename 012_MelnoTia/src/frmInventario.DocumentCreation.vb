' Confirms an inventory entered in the frmInventario grid by turning it into a stored document:
' either a new definitive INVENTARIO document or the reloaded provisional one.
' CreaDocumentoInventario first refuses to go on when active documents of certain types were
' inserted after the manual inventory date. It then reads the sale-side stock category from
' general properties, asks for confirmation and builds one document row for each filled grid row.
' The document save, its stock movements and the emptying of BACK_INVENTARIO_PROVVISORIO run in
' one transaction on the document's connection; the INVENTARIO or INVENTARIO_PROVVISORIO snapshot
' is rebuilt afterwards in a second transaction. The code depends on form state such as
' dDataInventario, nIdTipDocInventario, nIdDocInventarioProvvisorio, lEditPrezzi, oNota and the
' named grid columns.
Imports ClassiArticolo.ClassiArticoli
Imports Priradex.Data

Partial Public Class frmInventario
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' Builds and saves the inventory document from the grid, writes its stock movements, then
    ''' rebuilds the stored inventory snapshot. Returns False if later documents exist, the user
    ''' declines, a cost cannot be resolved, or preparing, saving or rebuilding the snapshot fails.
    ''' </summary>
    Private Function CreaDocumentoInventario() As Boolean
        ' Result flag, threaded through every later stage. Each stage runs only while it is still
        ' True, so the first failure skips everything after it. The False set here is overwritten
        ' as soon as the date check finishes.
        Dim bRit As Boolean = False

        ' Finds active documents (IDSTATO = 0) of the listed type ids inserted after the manual
        ' inventory date, with one row per type description. Each row carries that type's latest
        ' DATA_INS and how many documents it has. For example, two such documents of one type give
        ' a single row with NUMERO 2 and the later of their two insert dates.
        Dim sSQL As String = "select TIPO_DOCUMENTO.DESCR, max(V_DOCUMENTI.DATA_INS) as DATA_INS, nvl(COUNT(*),0) AS NUMERO " _
            & "from TIPO_DOCUMENTO, V_DOCUMENTI " _
            & "where V_DOCUMENTI.DATA_INS > :pDATA_MANUALE " _
            & "and V_DOCUMENTI.IDSTATO = 0 " _
            & "and V_DOCUMENTI.IDTIP_DOC = TIPO_DOCUMENTO.IDTIP_DOC " _
            & "and V_DOCUMENTI.IDTIP_DOC IN (14, 20, 22, 26, 30, 32, 34, 36) " _
            & "GROUP BY TIPO_DOCUMENTO.DESCR"
        ' dDataInventario is the inventory date held by the form; it is bound as a parameter, not
        ' concatenated into the SQL.
        Dim oRs As IRecordSet = Connection.ExecuteQuery(sSQL, New clsParameters(":pDATA_MANUALE", dDataInventario))
        Dim sMsg As String = ""
        Do While Not oRs.EOF
            ' Rows whose count is null or zero add nothing to the message, so only types that
            ' really have later documents are reported.
            If Not oRs.Fields("numero").IsNull AndAlso oRs.Fields("numero").Value > 0 Then
                ' The first reported type brings the header line; each further type starts on a
                ' new line. A line reads as the type description, its latest insert date formatted
                ' "dd-MM-yyyy HH.mm", and the count.
                sMsg &= IIf(sMsg.Trim = "", "Data manuale precedente agli ultimi documenti di Inventario/Entrata/Uscita inseriti:" & ControlChars.CrLf, ControlChars.CrLf) _
                    & oRs.Fields("descr").Value.ToString & " " _
                    & Format(oRs.Fields("data_ins").Value, "dd-MM-yyyy HH.mm") & " " _
                    & oRs.Fields("numero").Value.ToString
            End If
            oRs.MoveNext()
        Loop
        ' The recordset is closed before any dialog is shown or any other query runs on the
        ' connection.
        oRs.Close()

        ' The inventory can go on only when no later document was found. Otherwise the list is
        ' shown and the function returns False without opening the progress form or asking for
        ' confirmation.
        bRit = (sMsg.Trim = "")
        If Not bRit Then ClassiInterfaccia.BoxMsgBox.Message(sMsg, MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)

        ' Stock category used for the sale side of every row and passed to the snapshot query. It
        ' is 2 unless the general properties below change it.
        Dim nIdMagazzinoVendita As Int64 = 2
        If bRit Then
            Try
                nIdMagazzinoVendita = 2
                Try
                    ' The presence of FLG_EDIT_CATGIACENZA with value ABILITATO switches the
                    ' default to 6 and also lets MAGAZZINO_VENDITA override it.
                    Dim sSql2 As String = "SELECT * FROM PROPRIETA_GENERALI" _
                        & " WHERE PROPRIETA = 'FLG_EDIT_CATGIACENZA'" _
                        & " AND VALORE = 'ABILITATO'"
                    Dim bAbilitato As Boolean = False
                    ' Errors while reading these properties are swallowed by the surrounding Try
                    ' blocks. The category then keeps whatever value it had reached: 2, or 6 if
                    ' the flag row had already been read.
                    Dim oRs5 As IRecordSet = oConnection.ExecuteQuery(sSql2)
                    If Not oRs5.EOF Then
                        bAbilitato = True
                        nIdMagazzinoVendita = 6
                    End If
                    oRs5.Close()

                    If bAbilitato Then
                        sSql2 = "SELECT * FROM PROPRIETA_GENERALI" _
                            & " WHERE PROPRIETA = 'MAGAZZINO_VENDITA'"
                        oRs5 = oConnection.ExecuteQuery(sSql2)
                        If Not oRs5.EOF Then
                            If Not oRs5.Fields("VALORE").IsNull Then
                                ' Only a non-null numeric VALORE replaces the category; a missing,
                                ' null or non-numeric value leaves 6 in place.
                                If IsNumeric(oRs5.Fields("VALORE").Value.ToString) Then
                                    nIdMagazzinoVendita = CLng(oRs5.Fields("VALORE").Value.ToString)
                                End If
                            End If
                        End If
                        oRs5.Close()
                    End If
                Catch ex As Exception

                End Try
            Catch ex As Exception

            End Try
        End If

        If bRit Then
            ' Progress form shown for the whole save. It is closed and disposed after the outer
            ' Try, whatever the outcome.
            Dim oFrm As New ClassiInterfaccia.frmProgressBar
            oFrm.ApplyHourglassImage()
            oFrm.InfoText = "Preparazione al salvataggio..."
            oFrm.Show()
            oFrm.Value = 0

            ' DoEvents lets the progress form and the wait cursor paint before the long
            ' synchronous work starts on the UI thread.
            My.Application.DoEvents()
            Try
                UseWaitCursor = True
                My.Application.DoEvents()

                ' The first phase counts grid rows; the maximum is reset later to the number of
                ' document rows for the movements phase.
                oFrm.MaxValue = dgvInventario.Rows.Count
                If bRit Then
                    ' The user confirms only after the date check has passed. Answering No leaves
                    ' bRit False, so nothing is built or saved and the function returns False.
                    bRit = (ClassiInterfaccia.BoxMsgBox.Message("Confermare l'Inventario ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes)
                    My.Application.DoEvents()
                End If
                If bRit Then
                    ' This first instance with id 0 only supplies its Connection to the
                    ' constructors below; both branches replace it.
                    Dim oDoc As New ClassiArticolo.ClassiArticoli.clsDocumento(0, Connection)
                    ' For a provisional inventory, the existing provisional document is reloaded
                    ' and its rows are cleared, so the grid fully replaces its previous content.
                    ' Otherwise a new document (id 0) of type INVENTARIO is created.
                    If nIdTipDocInventario = clsDocumento.DefTipiDocumento.INVENTARIO_PROVVISORIO Then
                        oDoc = New ClassiArticolo.ClassiArticoli.clsDocumento(nIdDocInventarioProvvisorio, oDoc.Connection)
                        oDoc.ClearRighe()
                        oDoc.TipoDocumento = New ClassiArticolo.ClassiArticoli.clsTipoDocumento(clsDocumento.DefTipiDocumento.INVENTARIO_PROVVISORIO, oDoc.Connection)
                    Else
                        oDoc = New ClassiArticolo.ClassiArticoli.clsDocumento(0, oDoc.Connection)
                        oDoc.TipoDocumento = New ClassiArticolo.ClassiArticoli.clsTipoDocumento(clsDocumento.DefTipiDocumento.INVENTARIO, oDoc.Connection)
                    End If
                    ' Sender, recipient and goods recipient are all the company's own record in
                    ' the STOCK category; the per-row parties set below decide the real stock
                    ' direction.
                    oDoc.Mittente = New ClassiArticolo.ClassiArticoli.clsAnagrafica((New clsAzienda()).IdAzienda, oDoc.Connection)
                    oDoc.IdCategoriaMittente = clsGiacenza.DefCodCategorieGiacenza.STOCK
                    oDoc.Destinatario = New ClassiArticolo.ClassiArticoli.clsAnagrafica((New clsAzienda()).IdAzienda, oDoc.Connection)
                    oDoc.IdCategoriaDestinatario = clsGiacenza.DefCodCategorieGiacenza.STOCK
                    oDoc.DestinatarioMerce = New ClassiArticolo.ClassiArticoli.clsAnagrafica((New clsAzienda()).IdAzienda, oDoc.Connection)
                    oDoc.IdCategoriaDestinatarioMerce = clsGiacenza.DefCodCategorieGiacenza.STOCK
                    ' The document currency is the sender's currency, reloaded through clsValuta
                    ' on the same connection.
                    oDoc.Valuta = New ClassiArticolo.ClassiArticoli.clsValuta(oDoc.Mittente.Valuta.IdValuta, oDoc.Connection)
                    oDoc.IdOperatore = ClassiArticolo.ClassiArticoli.clsEvWorking.IdOperatore
                    oDoc.IdPostazione = ClassiArticolo.ClassiArticoli.clsEvWorking.IdPostazione
                    ' A positive ClientID from oClientPc overrides the workstation id taken from
                    ' clsEvWorking. Any exception while reading it sets the workstation id to 0
                    ' instead of stopping the save.
                    Try
                        If Not oClientPc Is Nothing Then
                            If oClientPc.ClientID > 0 Then
                                oDoc.IdPostazione = oClientPc.ClientID
                            End If
                        End If
                    Catch ex As Exception
                        oDoc.IdPostazione = 0
                    End Try
                    Dim oRG As clsRigaDocumento = Nothing
                    Try
                        ' nNumRigaEntrata receives the causale id chosen for each row;
                        ' nNumRigaInventario numbers only the rows actually added to the document.
                        Dim nNumRigaEntrata As Int64 = 0
                        Dim nNumRigaInventario As Int64 = 0
                        oDoc.DataIns = dDataInventario
                        ' The inventory date is both the document's insert date and the manual
                        ' date used when saving, so the movements are dated on the inventory day
                        ' rather than on the save time.
                        oDoc.SetDataInsManualeSalvataggio(oDoc.DataIns)

                        bRit = True
                        ' Any exception inside this loop is caught below, the preparation fails,
                        ' and no transaction has been opened yet.
                        For Each oReg As DataGridViewRow In dgvInventario.Rows
                            oFrm.Value += 1
                            oFrm.InfoText = "Preparazione al salvataggio..." & oFrm.Value.ToString & " di " & dgvInventario.RowCount.ToString
                            Application.DoEvents()

                            ' Rows with an empty first cell are skipped: they advance the progress
                            ' bar but add no document row.
                            If Not oReg.Cells(0).Value Is Nothing Then
                                Dim nIdListinoDoc As Int64 = 0
                                Dim oArt As clsArticolo = CType(oReg.Cells(GetColumnIndex("ARTICOLO")).Value, clsArticolo)
                                ' With price editing off, the row's existing price id is used as
                                ' is. With it on, CheckCreateCosto receives the article, the new
                                ' cost, supplier, VAT, currency and the previous price id, and
                                ' returns the price list id to use.
                                If Not lEditPrezzi Then
                                    nIdListinoDoc = CType(oReg.Cells(GetColumnIndex("IDPREZZO")).Value, Int64)
                                Else
                                    nIdListinoDoc = CheckCreateCosto(CType(oReg.Cells(GetColumnIndex("ARTICOLO")).Value, clsArticolo).IdArticolo, _
                                        CType(oReg.Cells(GetColumnIndex("COSTO_NEW")).Value, Decimal), _
                                        CType(oReg.Cells(GetColumnIndex("IDFORNITORE")).Value, Int64), _
                                        CType(oReg.Cells(GetColumnIndex("IDIVA")).Value, Int64), _
                                        oReg.Cells(GetColumnIndex("IDVALUTA")).Value.ToString, _
                                        CType(oReg.Cells(GetColumnIndex("IDPREZZO")).Value, Int64))
                                End If


                                ' A price id of zero or less stops the whole preparation: the
                                ' message names the article, bRit becomes False and the loop
                                ' exits. Nothing is saved in that case.
                                If nIdListinoDoc > 0 Then
                                    ' Each document row is priced on the COSTI list type in the
                                    ' document currency, starting from the QTA_MOV quantity.
                                    oRG = New clsRigaDocumento(CType(oReg.Cells(GetColumnIndex("ARTICOLO")).Value, clsArticolo).IdArticolo, _
                                        oDoc.Valuta.IdValuta, _
                                        (New ClassiArticolo.ClassiArticoli.clsTipoListino(clsTipoListino.DefTipiListino.COSTI, oDoc.Connection)).IdTipoListino, _
                                        CType(oReg.Cells(GetColumnIndex("QTA_MOV")).Value, Decimal), _
                                        oDoc.Connection, _
                                        0)
                                    oRG.Listino = New clsListino(nIdListinoDoc, oDoc.Connection)

                                    'MITTENTE E DESTINATARIO PER USCITA
                                    If oDoc.TipoDocumento.IdTipoDocumento = CType(clsDocumento.DefTipiDocumento.INVENTARIO, Int64) Then
                                        ' For a definitive inventory the causale depends on the
                                        ' direction of the change. If the new stock is higher (for
                                        ' example GIACENZA 5, GIACENZA_NEW 8), goods move from
                                        ' anagrafica 3 in STOCK to the company in the sale
                                        ' category under SCARICO_INVENTARIO. A lower stock (8 to
                                        ' 5) or an equal one uses SCARICO_INVENTARIO_VENDITA, from
                                        ' the company's sale category to anagrafica 2 in STOCK.
                                        If oReg.Cells(GetColumnIndex("GIACENZA")).Value < oReg.Cells(GetColumnIndex("GIACENZA_NEW")).Value Then
                                            nNumRigaEntrata = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.SCARICO_INVENTARIO
                                            oRG.Causale = New clsCausale(nNumRigaEntrata, oDoc.Connection)

                                            oRG.Mittente = New clsAnagrafica(3, oDoc.Connection)
                                            oRG.IdCategoriaMittente = CType(clsGiacenza.DefCodCategorieGiacenza.STOCK, Int64)

                                            oRG.Destinatario = New clsAnagrafica((New clsAzienda).IdAzienda, oDoc.Connection)
                                            oRG.IdCategoriaDestinatario = nIdMagazzinoVendita

                                            oRG.DestinatarioMerce = New clsAnagrafica((New clsAzienda).IdAzienda, oDoc.Connection)
                                            oRG.IdCategoriaDestinatarioMerce = nIdMagazzinoVendita
                                        ElseIf oReg.Cells(GetColumnIndex("GIACENZA")).Value > oReg.Cells(GetColumnIndex("GIACENZA_NEW")).Value Then
                                            nNumRigaEntrata = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.SCARICO_INVENTARIO_VENDITA
                                            oRG.Causale = New clsCausale(nNumRigaEntrata, oDoc.Connection)

                                            oRG.Mittente = New clsAnagrafica((New clsAzienda).IdAzienda, oDoc.Connection)
                                            oRG.IdCategoriaMittente = nIdMagazzinoVendita

                                            oRG.Destinatario = New clsAnagrafica(2, oDoc.Connection)
                                            oRG.IdCategoriaDestinatario = CType(clsGiacenza.DefCodCategorieGiacenza.STOCK, Int64)

                                            oRG.DestinatarioMerce = New clsAnagrafica(2, oDoc.Connection)
                                            oRG.IdCategoriaDestinatarioMerce = CType(clsGiacenza.DefCodCategorieGiacenza.STOCK, Int64)
                                        Else
                                            ' GIACENZA = GIACENZA_NEW
                                            nNumRigaEntrata = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.SCARICO_INVENTARIO_VENDITA
                                            oRG.Causale = New clsCausale(nNumRigaEntrata, oDoc.Connection)

                                            oRG.Mittente = New clsAnagrafica((New clsAzienda).IdAzienda, oDoc.Connection)
                                            oRG.IdCategoriaMittente = nIdMagazzinoVendita

                                            oRG.Destinatario = New clsAnagrafica(2, oDoc.Connection)
                                            oRG.IdCategoriaDestinatario = CType(clsGiacenza.DefCodCategorieGiacenza.STOCK, Int64)

                                            oRG.DestinatarioMerce = New clsAnagrafica(2, oDoc.Connection)
                                            oRG.IdCategoriaDestinatarioMerce = CType(clsGiacenza.DefCodCategorieGiacenza.STOCK, Int64)
                                        End If
                                    ElseIf oReg.Cells(GetColumnIndex("GIACENZA")).Value < oReg.Cells(GetColumnIndex("GIACENZA_NEW")).Value Then
                                        nNumRigaEntrata = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.SCARICO_INVENTARIO_VENDITA
                                        oRG.Causale = New clsCausale(nNumRigaEntrata, oDoc.Connection)

                                        oRG.Mittente = New clsAnagrafica(3, oDoc.Connection)
                                        oRG.IdCategoriaMittente = CType(clsGiacenza.DefCodCategorieGiacenza.STOCK, Int64)

                                        oRG.Destinatario = New clsAnagrafica((New clsAzienda).IdAzienda, oDoc.Connection)
                                        oRG.IdCategoriaDestinatario = nIdMagazzinoVendita

                                        oRG.DestinatarioMerce = New clsAnagrafica((New clsAzienda).IdAzienda, oDoc.Connection)
                                        oRG.IdCategoriaDestinatarioMerce = nIdMagazzinoVendita
                                    ElseIf oReg.Cells(GetColumnIndex("GIACENZA")).Value > oReg.Cells(GetColumnIndex("GIACENZA_NEW")).Value Then
                                        nNumRigaEntrata = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.SCARICO_INVENTARIO_VENDITA
                                        oRG.Causale = New clsCausale(nNumRigaEntrata, oDoc.Connection)

                                        oRG.Mittente = New clsAnagrafica((New clsAzienda).IdAzienda, oDoc.Connection)
                                        oRG.IdCategoriaMittente = nIdMagazzinoVendita

                                        oRG.Destinatario = New clsAnagrafica(2, oDoc.Connection)
                                        oRG.IdCategoriaDestinatario = CType(clsGiacenza.DefCodCategorieGiacenza.STOCK, Int64)

                                        oRG.DestinatarioMerce = New clsAnagrafica(2, oDoc.Connection)
                                        oRG.IdCategoriaDestinatarioMerce = CType(clsGiacenza.DefCodCategorieGiacenza.STOCK, Int64)
                                    Else
                                        ' GIACENZA = GIACENZA_NEW
                                        nNumRigaEntrata = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.SCARICO_INVENTARIO_VENDITA
                                        oRG.Causale = New clsCausale(nNumRigaEntrata, oDoc.Connection)

                                        oRG.Mittente = New clsAnagrafica((New clsAzienda).IdAzienda, oDoc.Connection)
                                        oRG.IdCategoriaMittente = nIdMagazzinoVendita

                                        oRG.Destinatario = New clsAnagrafica(2, oDoc.Connection)
                                        oRG.IdCategoriaDestinatario = CType(clsGiacenza.DefCodCategorieGiacenza.STOCK, Int64)

                                        oRG.DestinatarioMerce = New clsAnagrafica(2, oDoc.Connection)
                                        oRG.IdCategoriaDestinatarioMerce = CType(clsGiacenza.DefCodCategorieGiacenza.STOCK, Int64)
                                    End If
                                    If oDoc.TipoDocumento.IdTipoDocumento = CType(clsDocumento.DefTipiDocumento.INVENTARIO, Int64) Then
                                        ' The quantity comes from QTA_MOV for both document types,
                                        ' and it overwrites the value given to the constructor.
                                        oRG.Qta = oReg.Cells(GetColumnIndex("QTA_MOV")).Value
                                    Else
                                        oRG.Qta = oReg.Cells(GetColumnIndex("QTA_MOV")).Value
                                    End If
                                    ' Every row uses the STOCK stock type, and its currency,
                                    ' operator and workstation are copied from the document
                                    ' header.
                                    oRG.TipoGiacenza = New clsTipoGiacenza(clsTipoGiacenza.DefTipiGiacenza.STOCK, oDoc.Connection)

                                    oRG.Valuta = oDoc.Valuta

                                    oRG.IdOperatore = oDoc.IdOperatore
                                    oRG.IdPostazione = oDoc.IdPostazione

                                    ' Entry and exit dates are both the inventory date. The
                                    ' definitive movements read DataEnt, the provisional ones read
                                    ' DataUsc.
                                    oRG.DataEnt = oDoc.DataIns
                                    oRG.DataUsc = oDoc.DataIns

                                    ' Numbering counts only added rows, so skipped grid rows leave
                                    ' no gaps: with grid rows 1 to 3 and row 2 empty, the document
                                    ' rows are numbered 1 and 2.
                                    nNumRigaInventario += 1
                                    oRG.NumRiga = nNumRigaInventario

                                    oDoc.AddRiga(oRG)
                                Else
                                    'A CAUSA DI PROBLEMI DI IMPOSSIBILITA' DI DETERMINARE IL COSTO SUL LISTINO STOP
                                    bRit = False
                                    ClassiInterfaccia.BoxMsgBox.Message("Impossibile determinare il costo per l'articolo " & CType(oReg.Cells(GetColumnIndex("ARTICOLO")).Value, clsArticolo).Descr, MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                                    Exit For
                                End If
                            End If
                        Next

                    Catch ex As Exception
                        ' A preparation error shows the full exception text and leaves bRit False,
                        ' so the save transaction below is never opened.
                        bRit = False
                        ClassiInterfaccia.BoxMsgBox.Message("Errore preparazione inventario." & ControlChars.CrLf & ex.ToString, MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
                    End Try

                    If bRit Then
                        oFrm.InfoText = "Salvataggio..."
                        ' One transaction covers the document save, the link to the provisional
                        ' document, the movements and the clearing of BACK_INVENTARIO_PROVVISORIO.
                        ' It is committed or rolled back as a whole below.
                        oDoc.Connection.BeginTransaction()
                        ' The pending note held by the form is appended to the document's notes,
                        ' and the collection is created first if the document has none.
                        If Not oNota Is Nothing Then
                            If oDoc.Note Is Nothing Then oDoc.Note = New Collection
                            oDoc.Note.Add(oNota)
                        End If
                        Try
                            bRit = oDoc.SaveDocumento(True, False)
                            If Not bRit Then
                                ' A False result from SaveDocumento skips the later steps and
                                ' leads to the rollback.
                                ClassiInterfaccia.BoxMsgBox.Message("Errore salvataggio documento inventario.", MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
                            End If
                            ' When a definitive inventory is confirmed while a provisional
                            ' document exists, the new document's IDDOC_PREC is set to the
                            ' provisional document's id, inside the same transaction.
                            If bRit AndAlso oDoc.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.INVENTARIO AndAlso nIdDocInventarioProvvisorio > 0 Then
                                Dim sSQL0 As String = "update DOCUMENTI set IDDOC_PREC = :pIDDOC_PREC where IDDOC = :pIDDOC"
                                Dim oPars As New clsParameters
                                oPars.Add(":pIDDOC_PREC", nIdDocInventarioProvvisorio)
                                oPars.Add(":pIDDOC", oDoc.IdDoc)
                                oDoc.Connection.ExecuteNonQuery(sSQL0, oPars, False)
                            End If

                            If bRit Then
                                Dim sSQL0 As String = ""
                                oFrm.InfoText = "Movimenti..."
                                oFrm.MaxValue = oDoc.Righe.Count
                                oFrm.Value = 0
                                ' The movements branch is chosen by nIdTipDocInventario. A
                                ' definitive inventory writes to movimenti only for rows that have
                                ' no movement yet; a provisional one rebuilds movimenti_prov.
                                If nIdTipDocInventario = CType(clsDocumento.DefTipiDocumento.INVENTARIO, Int64) Then
                                    For Each oRiga As clsRigaDocumento In oDoc.Righe
                                        ' A row that already has a movement for its IdVend is not
                                        ' inserted again; only its entry side goes through
                                        ' UpdateQtaPrec.
                                        Dim sSqlMov As String = "select idmov from movimenti where idvend = :pIDVEND"
                                        Dim oRsMov As IRecordSet = oDoc.Connection.ExecuteQuery(sSqlMov, New clsParameters(":pIDVEND", oRiga.IdVend))
                                        oFrm.Value += 1
                                        If oRsMov.EOF Then

                                            'RIGA USCITA DOCUMENTO SCARICO INVENTARIO
                                            'RIGA RIENTRO DOCUMENTO SCARICO INVENTARIO DA VENDITE
                                            If Not oRiga.Causale Is Nothing AndAlso Not oRiga.Causale.TipoCausale Is Nothing AndAlso oRiga.Causale.TipoCausale.TipoMovimento.Uscita AndAlso oRiga.Causale.TipoCausale.Scarico.Tipo = "A" Then
                                                If oRiga.Articolo.TipoCausaleUsc.Scarico.Tipo = "A" And oRiga.Mittente.TipoGiacenza.IdTipoGiacenza = CType(clsTipoGiacenza.DefTipiGiacenza.STOCK, Int64) Then
                                                    Dim oParsMov As New clsParameters
                                                    ' A nonzero quantity takes the movement type and
                                                    ' causale from the row's causale. A zero quantity
                                                    ' instead writes the fixed type 'E' and causale 4.
                                                    If oRiga.Qta <> 0 Then
                                                        sSQL0 = "insert into movimenti"
                                                        sSQL0 &= " ("
                                                        sSQL0 &= " idvend,"
                                                        sSQL0 &= " tipo,"
                                                        sSQL0 &= " idstato,"
                                                        sSQL0 &= " idcausale,"
                                                        sSQL0 &= " idanagrafica,"
                                                        sSQL0 &= " idcat_giacenza,"
                                                        sSQL0 &= " idarticolo,"
                                                        sSQL0 &= " idseriale,"
                                                        sSQL0 &= " qta,"
                                                        sSQL0 &= " idudm,"
                                                        sSQL0 &= " scala_udm,"
                                                        sSQL0 &= " inizio_giacenza,"
                                                        sSQL0 &= " fine_giacenza,"
                                                        sSQL0 &= " idmov_prec,"
                                                        sSQL0 &= " data_ins,"
                                                        sSQL0 &= " iddistinta,"
                                                        sSQL0 &= " riga_distinta"
                                                        sSQL0 &= " )"
                                                        sSQL0 &= " values"
                                                        sSQL0 &= " ("
                                                        sSQL0 &= " :pIDVEND,"
                                                        oParsMov.Add(":pIDVEND", oRiga.IdVend)
                                                        sSQL0 &= " :pTIPO,"
                                                        oParsMov.Add(":pTIPO", oRiga.Causale.TipoCausale.TipoMovimento.Tipo)
                                                        sSQL0 &= " 0,"
                                                        sSQL0 &= " :pIDCAUSALE,"
                                                        oParsMov.Add(":pIDCAUSALE", oRiga.Causale.IdCausale)
                                                        sSQL0 &= " :pIDANAGRAFICA,"
                                                        oParsMov.Add(":pIDANAGRAFICA", oRiga.Mittente.IdAnagrafica)
                                                        sSQL0 &= " :pIDCAT_GIACENZA,"
                                                        oParsMov.Add(":pIDCAT_GIACENZA", oRiga.IdCategoriaMittente)
                                                        sSQL0 &= " :pIDARTICOLO,"
                                                        oParsMov.Add(":pIDARTICOLO", oRiga.Articolo.IdArticolo)
                                                        ' idstato and idseriale are written as 0, and
                                                        ' fine_giacenza, idmov_prec and the two distinta
                                                        ' columns as null.
                                                        sSQL0 &= " 0,"
                                                        sSQL0 &= " :pQTA,"
                                                        oParsMov.Add(":pQTA", oRiga.Qta)
                                                        sSQL0 &= " :pIDUDM,"
                                                        oParsMov.Add(":pIDUDM", oRiga.Udm.IdUdm)
                                                        sSQL0 &= " :pSCALA_UDM,"
                                                        oParsMov.Add(":pSCALA_UDM", oRiga.ScalaUdm.ScalaUdm)
                                                        ' When DataEnt is the default Date value, the
                                                        ' database's sysdate is used for both
                                                        ' inizio_giacenza and data_ins; otherwise both take
                                                        ' DataEnt, which was set to the inventory date when
                                                        ' the row was built.
                                                        If oRiga.DataEnt = #12:00:00 AM# OrElse oRiga.DataEnt = #12:00:00 AM# Then
                                                            sSQL0 &= " sysdate,"
                                                        Else
                                                            sSQL0 &= " :pINIZIO_GIACENZA,"
                                                            oParsMov.Add(":pINIZIO_GIACENZA", oRiga.DataEnt)
                                                        End If
                                                        sSQL0 &= " null,"
                                                        sSQL0 &= " null,"
                                                        If oRiga.DataEnt = #12:00:00 AM# OrElse oRiga.DataEnt = #12:00:00 AM# Then
                                                            sSQL0 &= " sysdate,"
                                                        Else
                                                            sSQL0 &= " :pDATA_INS,"
                                                            oParsMov.Add(":pDATA_INS", oRiga.DataEnt)
                                                        End If
                                                        sSQL0 &= " null,"
                                                        sSQL0 &= " null"
                                                        sSQL0 &= " )"
                                                    Else
                                                        ' This statement differs from the nonzero one only
                                                        ' in its fixed tipo and idcausale values; the
                                                        ' anagrafica, category, quantity and date handling
                                                        ' are the same.
                                                        sSQL0 = "insert into movimenti"
                                                        sSQL0 &= " ("
                                                        sSQL0 &= " idvend,"
                                                        sSQL0 &= " tipo,"
                                                        sSQL0 &= " idstato,"
                                                        sSQL0 &= " idcausale,"
                                                        sSQL0 &= " idanagrafica,"
                                                        sSQL0 &= " idcat_giacenza,"
                                                        sSQL0 &= " idarticolo,"
                                                        sSQL0 &= " idseriale,"
                                                        sSQL0 &= " qta,"
                                                        sSQL0 &= " idudm,"
                                                        sSQL0 &= " scala_udm,"
                                                        sSQL0 &= " inizio_giacenza,"
                                                        sSQL0 &= " fine_giacenza,"
                                                        sSQL0 &= " idmov_prec,"
                                                        sSQL0 &= " data_ins,"
                                                        sSQL0 &= " iddistinta,"
                                                        sSQL0 &= " riga_distinta"
                                                        sSQL0 &= " )"
                                                        sSQL0 &= " values"
                                                        sSQL0 &= " ("
                                                        sSQL0 &= " :pIDVEND,"
                                                        oParsMov.Add(":pIDVEND", oRiga.IdVend)
                                                        sSQL0 &= " 'E',"
                                                        sSQL0 &= " 0,"
                                                        sSQL0 &= " 4,"
                                                        sSQL0 &= " :pIDANAGRAFICA,"
                                                        oParsMov.Add(":pIDANAGRAFICA", oRiga.Mittente.IdAnagrafica)
                                                        sSQL0 &= " :pIDCAT_GIACENZA,"
                                                        oParsMov.Add(":pIDCAT_GIACENZA", oRiga.IdCategoriaMittente)
                                                        sSQL0 &= " :pIDARTICOLO,"
                                                        oParsMov.Add(":pIDARTICOLO", oRiga.Articolo.IdArticolo)
                                                        sSQL0 &= " 0,"
                                                        sSQL0 &= " :pQTA,"
                                                        oParsMov.Add(":pQTA", oRiga.Qta)
                                                        sSQL0 &= " :pIDUDM,"
                                                        oParsMov.Add(":pIDUDM", oRiga.Udm.IdUdm)
                                                        sSQL0 &= " :pSCALA_UDM,"
                                                        oParsMov.Add(":pSCALA_UDM", oRiga.ScalaUdm.ScalaUdm)
                                                        If oRiga.DataEnt = #12:00:00 AM# OrElse oRiga.DataEnt = #12:00:00 AM# Then
                                                            sSQL0 &= " sysdate,"
                                                        Else
                                                            sSQL0 &= " :pINIZIO_GIACENZA,"
                                                            oParsMov.Add(":pINIZIO_GIACENZA", oRiga.DataEnt)
                                                        End If
                                                        sSQL0 &= " null,"
                                                        sSQL0 &= " null,"
                                                        If oRiga.DataEnt = #12:00:00 AM# OrElse oRiga.DataEnt = #12:00:00 AM# Then
                                                            sSQL0 &= " sysdate,"
                                                        Else
                                                            sSQL0 &= " :pDATA_INS,"
                                                            oParsMov.Add(":pDATA_INS", oRiga.DataEnt)
                                                        End If
                                                        sSQL0 &= " null,"
                                                        sSQL0 &= " null"
                                                        sSQL0 &= " )"
                                                    End If

                                                    ' The insert runs on the document connection, so it
                                                    ' takes part in the open transaction and is rolled
                                                    ' back with it.
                                                    oDoc.Connection.ExecuteNonQuery(sSQL0, oParsMov, False)

                                                    ' UpdateQtaPrec runs right after the movement insert
                                                    ' for the same row, on the same connection and
                                                    ' transaction.
                                                    UpdateQtaPrec(oRiga, oDoc.Connection)
                                                End If

                                            ElseIf Not oRiga.Causale Is Nothing AndAlso Not oRiga.Causale.TipoCausale Is Nothing AndAlso oRiga.Causale.TipoCausale.TipoMovimento.Entrata AndAlso oRiga.Causale.TipoCausale.Carico.Tipo = "A" Then
                                                If oRiga.Articolo.TipoCausaleEnt.Carico.Tipo = "A" And oRiga.DestinatarioMerce.TipoGiacenza.IdTipoGiacenza = CType(clsTipoGiacenza.DefTipiGiacenza.STOCK, Int64) Then
                                                    UpdateQtaPrec(oRiga, oDoc.Connection)
                                                End If
                                            End If
                                        Else
                                            ' For rows that already have a movement, only the
                                            ' entry case is handled; exit rows are left untouched.
                                            If Not oRiga.Causale Is Nothing AndAlso Not oRiga.Causale.TipoCausale Is Nothing AndAlso oRiga.Causale.TipoCausale.TipoMovimento.Entrata AndAlso oRiga.Causale.TipoCausale.Carico.Tipo = "A" Then
                                                If oRiga.Articolo.TipoCausaleEnt.Carico.Tipo = "A" And oRiga.DestinatarioMerce.TipoGiacenza.IdTipoGiacenza = CType(clsTipoGiacenza.DefTipiGiacenza.STOCK, Int64) Then
                                                    UpdateQtaPrec(oRiga, oDoc.Connection)
                                                End If
                                            End If
                                        End If
                                        ' Each per-row recordset is closed before moving to the
                                        ' next document row.
                                        oRsMov.Close()
                                    Next

                                Else
                                    ' Before the provisional movements are written, entries in
                                    ' movimenti_prov whose idvend no longer exists in vendite are
                                    ' removed.
                                    sSQL0 = "delete from movimenti_prov where idvend not in (select idvend from vendite)"
                                    oDoc.Connection.ExecuteNonQuery(sSQL0, False)

                                    For Each oRiga As clsRigaDocumento In oDoc.Righe
                                        oFrm.Value += 1
                                        oFrm.InfoText = "Movimenti..." & oFrm.Value.ToString & " di " & oDoc.Righe.Count.ToString
                                        Application.DoEvents()

                                        ' GetTipMovEntUsc returns "E", another code, or an empty
                                        ' string. An empty string skips the insert, but
                                        ' UpdateQtaPrec still runs for the row.
                                        Dim sTipMov As String = GetTipMovEntUsc(oRiga)
                                        If sTipMov <> "" Then
                                            Dim oCau As clsCausale
                                            Dim nIdMag As Int64 = 0
                                            Dim nIdTipoGiacenzaMag As Int64 = 0
                                            ' "E" rows are written under SCARICO_INVENTARIO
                                            ' against anagrafica 3, and the others under
                                            ' SCARICO_INVENTARIO_VENDITA against the company. Both
                                            ' use the STOCK category, not the sale category used
                                            ' on the document rows.
                                            If sTipMov = "E" Then
                                                oCau = New clsCausale(clsDocumento.DefTipiDocumento.SCARICO_INVENTARIO, oDoc.Connection)
                                                nIdMag = New clsAnagrafica(3, oDoc.Connection).IdAnagrafica
                                                nIdTipoGiacenzaMag = CType(clsGiacenza.DefCodCategorieGiacenza.STOCK, Int64)
                                                Dim nIdMagPrecedente As Int64 = New clsAnagrafica((New clsAzienda).IdAzienda, oDoc.Connection).IdAnagrafica
                                            Else
                                                oCau = New clsCausale(clsDocumento.DefTipiDocumento.SCARICO_INVENTARIO_VENDITA, oDoc.Connection)
                                                nIdMag = New clsAnagrafica((New clsAzienda).IdAzienda, oDoc.Connection).IdAnagrafica
                                                nIdTipoGiacenzaMag = CType(clsGiacenza.DefCodCategorieGiacenza.STOCK, Int64)
                                                Dim nIdMagPrecedente As Int64 = New clsAnagrafica(2, oDoc.Connection).IdAnagrafica
                                            End If
                                            Dim oParsMov As New clsParameters
                                            sSQL0 = "insert into movimenti_prov"
                                            sSQL0 &= " ("
                                            sSQL0 &= " idvend,"
                                            sSQL0 &= " tipo,"
                                            sSQL0 &= " idstato,"
                                            sSQL0 &= " idcausale,"
                                            sSQL0 &= " idanagrafica,"
                                            sSQL0 &= " idcat_giacenza,"
                                            sSQL0 &= " idarticolo,"
                                            sSQL0 &= " idseriale,"
                                            sSQL0 &= " qta,"
                                            sSQL0 &= " idudm,"
                                            sSQL0 &= " scala_udm,"
                                            sSQL0 &= " inizio_giacenza,"
                                            sSQL0 &= " fine_giacenza,"
                                            sSQL0 &= " idmov_prec,"
                                            sSQL0 &= " data_ins,"
                                            sSQL0 &= " iddistinta,"
                                            sSQL0 &= " riga_distinta"
                                            sSQL0 &= " )"
                                            sSQL0 &= " values"
                                            sSQL0 &= " ("
                                            sSQL0 &= " :pIDVEND,"
                                            oParsMov.Add(":pIDVEND", oRiga.IdVend)
                                            sSQL0 &= " :pTIPO,"
                                            oParsMov.Add(":pTIPO", oCau.TipoCausale.TipoMovimento.Tipo)
                                            sSQL0 &= " 0,"
                                            sSQL0 &= " :pIDCAUSALE,"
                                            oParsMov.Add(":pIDCAUSALE", oCau.IdCausale)
                                            sSQL0 &= " :pIDANAGRAFICA,"
                                            oParsMov.Add(":pIDANAGRAFICA", nIdMag)
                                            sSQL0 &= " :pIDCAT_GIACENZA,"
                                            oParsMov.Add(":pIDCAT_GIACENZA", nIdTipoGiacenzaMag)
                                            sSQL0 &= " :pIDARTICOLO,"
                                            oParsMov.Add(":pIDARTICOLO", oRiga.Articolo.IdArticolo)
                                            sSQL0 &= " 0,"
                                            sSQL0 &= " :pQTA,"
                                            oParsMov.Add(":pQTA", oRiga.Qta)
                                            sSQL0 &= " :pIDUDM,"
                                            oParsMov.Add(":pIDUDM", oRiga.Udm.IdUdm)
                                            sSQL0 &= " :pSCALA_UDM,"
                                            oParsMov.Add(":pSCALA_UDM", oRiga.ScalaUdm.ScalaUdm)
                                            ' Provisional movements take inizio_giacenza from
                                            ' DataUsc and always use sysdate for data_ins.
                                            sSQL0 &= " :pINIZIO_GIACENZA,"
                                            oParsMov.Add(":pINIZIO_GIACENZA", oRiga.DataUsc)
                                            sSQL0 &= " null,"
                                            sSQL0 &= " null,"
                                            sSQL0 &= " sysdate,"
                                            sSQL0 &= " null,"
                                            sSQL0 &= " null"
                                            sSQL0 &= " )"
                                            oDoc.Connection.ExecuteNonQuery(sSQL0, oParsMov, False)
                                        End If

                                        ' Every document row goes through UpdateQtaPrec in the
                                        ' provisional branch, whether or not a provisional
                                        ' movement was inserted.
                                        UpdateQtaPrec(oRiga, oDoc.Connection)
                                    Next
                                End If

                            End If


                            If bRit Then
                                ' BACK_INVENTARIO_PROVVISORIO is emptied completely, for both
                                ' document types, and only as part of a successful save.
                                Dim sSQL0 = "delete from BACK_INVENTARIO_PROVVISORIO"
                                oDoc.Connection.ExecuteNonQuery(sSQL0, False)
                            End If

                        Catch ex As Exception
                            ' Any exception from the save, the link update or the movements clears
                            ' bRit, so the whole transaction is rolled back just below.
                            bRit = False
                            ClassiInterfaccia.BoxMsgBox.Message("Errore salvataggio movimenti inventario." & ControlChars.CrLf & ex.ToString, MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
                        End Try

                        If bRit Then
                            ' The commit happens only after every step above has succeeded;
                            ' otherwise the document, its movements and the table cleanup are all
                            ' undone together.
                            oDoc.Connection.EndTransaction()
                        Else
                            oDoc.Connection.RollBack()
                        End If
                    End If

                    ' The snapshot is rebuilt in a second, separate transaction, and only after
                    ' the first one has been committed. If this step fails, only the snapshot
                    ' changes are rolled back. The saved document and its movements stay
                    ' committed; the error is shown and the returned value is False.
                    If bRit Then
                        ' The snapshot table matches the document type: INVENTARIO for a
                        ' definitive inventory, INVENTARIO_PROVVISORIO otherwise.
                        oFrm.InfoText = "Consolidamento..."
                        Dim sSqlInv As String = ""
                        Connection.BeginTransaction()
                        Try
                            ' For the chosen table, the rows stored under this document id are
                            ' deleted first, then PrepareInventario runs, then the INSERT built by
                            ' QueryCreateInventarioNormalizzato fills the table again. Running it
                            ' again for the same document therefore replaces its snapshot instead
                            ' of duplicating it.
                            If nIdTipDocInventario = clsDocumento.DefTipiDocumento.INVENTARIO Then
                                sSqlInv = "DELETE FROM INVENTARIO WHERE IDINVENTARIO = :pIDINVENTARIO"
                                Connection.ExecuteNonQuery(sSqlInv, New clsParameters(":pIDINVENTARIO", oDoc.IdDoc), False)
                                PrepareInventario(Connection, clsDocumento.DefTipiDocumento.INVENTARIO, oDoc.IdDoc, FlagScaricoImmediato(), True)
                                ' The sale category resolved at the start is passed to the query,
                                ' so the snapshot uses the same category as the document rows.
                                sSqlInv = "INSERT INTO INVENTARIO " & QueryCreateInventarioNormalizzato(clsDocumento.DefTipiDocumento.INVENTARIO, oDoc.IdDoc, nIdMagazzinoVendita)
                            Else
                                sSqlInv = "DELETE FROM INVENTARIO_PROVVISORIO WHERE IDINVENTARIO = :pIDINVENTARIO"
                                Connection.ExecuteNonQuery(sSqlInv, New clsParameters(":pIDINVENTARIO", oDoc.IdDoc), False)
                                PrepareInventario(Connection, clsDocumento.DefTipiDocumento.INVENTARIO_PROVVISORIO, oDoc.IdDoc, FlagScaricoImmediato(), True)
                                sSqlInv = "INSERT INTO INVENTARIO_PROVVISORIO " & QueryCreateInventarioNormalizzato(clsDocumento.DefTipiDocumento.INVENTARIO_PROVVISORIO, oDoc.IdDoc, nIdMagazzinoVendita)
                            End If
                            Connection.ExecuteNonQuery(sSqlInv, False)
                            ' Only a definitive confirmation removes the INVENTARIO_DATA_LOCK
                            ' property. A failure there is ignored, so it never blocks the
                            ' snapshot commit.
                            If nIdTipDocInventario = clsDocumento.DefTipiDocumento.INVENTARIO Then
                                'siamo alla conferma inventario vecchio stile, quindi sblocco l'edit della data di inventario
                                Try
                                    Connection.ExecuteNonQuery("DELETE FROM PROPRIETA_GENERALI WHERE PROPRIETA = 'INVENTARIO_DATA_LOCK'", False)
                                Catch ex As Exception

                                End Try
                            End If
                            Connection.EndTransaction()
                        Catch ex As Exception
                            ' A snapshot failure rolls back only this second transaction, shows
                            ' the full exception text and makes the function return False.
                            Connection.RollBack()
                            bRit = False
                            ClassiInterfaccia.BoxMsgBox.Message("Errore consolidamento inventario." & ControlChars.CrLf & ex.ToString, MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
                        End Try
                    End If

                End If
            Catch ex As Exception
                ' Errors not caught by the inner blocks end up here, for example while building
                ' the document header or asking for confirmation. They are shown with their full
                ' text and make the result False.
                ClassiInterfaccia.BoxMsgBox.Message("Errore salvataggio inventario." & ControlChars.CrLf & ex.ToString, MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
                bRit = False
            Finally
                ' The wait cursor is cleared in Finally, so it is reset on success, on failure and
                ' on any caught exception.
                UseWaitCursor = False
                My.Application.DoEvents()
            End Try
            ' The progress form is closed and disposed only on the path that opened it. When the
            ' date check fails it was never created.
            oFrm.Close()
            oFrm.Dispose()
        End If

        ' True only when the date check, the confirmation, the preparation, the save with its
        ' movements, and the snapshot rebuild all succeeded.
        Return bRit
    End Function

End Class
