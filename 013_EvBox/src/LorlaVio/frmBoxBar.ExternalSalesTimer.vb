' Turns stored orders and queued external requests into till receipts on this form.
' CreaDocumentoDaOrdineInCassa reads the open rows of one stored order and adds them to the
' current Documento. Main rows go in first, and each later sub-row is attached to the receipt row
' created for its parent. The TimerVenditeEsterne handler takes one document per tick from
' oQueueExternDoc, and only when the till is idle. It then builds, saves, pays and prints that
' document under oSyncLockObjectExternProcess and places it on oQueueExternDocResponse. Each stage
' runs only if lOk is still True from the stage before, and the stages set the document's Stato to
' report the outcome.
Imports ClassiArticolo.ClassiArticoli
Imports ClassiArticolo.mdlBaseClasses
Imports ClassiInterfaccia

Namespace EvBox
Partial Public Class frmBoxBar
    Inherits ClassiInterfaccia.frmBase


#Region " Close & Open "

#End Region

#Region " EVENT CLASS ARTICOLO "


#End Region


#Region "variable for multi document proprieties"
#End Region

#Region "resolve relational document"


    ''' <summary>
    ''' Returns whether the query found any row for nIdDoc, not whether rows were added.
    ''' lCreatedDocumentoDaOrdineInCassa becomes True only when at least one row actually reaches
    ''' the receipt. Every exception is swallowed, so a failure before the first read returns False,
    ''' and a later failure returns the value already computed.
    ''' </summary>
    Private Function CreaDocumentoDaOrdineInCassa(ByVal nIdDoc As Long) As Boolean

        Dim nIdArt As Long = 0
        Dim oArticolo As clsArticolo = Nothing
        Dim lValido As Boolean = False
        Dim strSql As New Text.StringBuilder

        ' Reset so that the flag reflects only this call, even if the query finds nothing or
        ' throws.
        lCreatedDocumentoDaOrdineInCassa = False

        Try

            'Carichiamo l'ordine che non deve essere ancora stato evaso totalmente
            strSql.Append("select VENDITE.* ")
            ' The join has no column condition between the two tables; both sides are restricted
            ' to the same id through the repeated :pIDDOC placeholder.
            strSql.Append(" from VENDITE, DOCUMENTI")
            strSql.Append(" where ")
            strSql.Append(" DOCUMENTI.IDDOC = :pIDDOC")
            strSql.Append(" and ")
            ' The header must have this document type and one of the two listed states. The rows
            ' must have state 0 and a progress state other than 24; these numbers are kept as they
            ' stand.
            strSql.Append(" DOCUMENTI.IDTIP_DOC = 16")
            strSql.Append(" and ")
            strSql.Append(" (DOCUMENTI.IDSTATO = 0 OR DOCUMENTI.IDSTATO = 2)")
            strSql.Append(" and ")
            strSql.Append(" VENDITE.IDDOC = :pIDDOC")
            strSql.Append(" and ")
            strSql.Append(" VENDITE.IDSTATO = 0")
            strSql.Append(" and ")
            strSql.Append(" VENDITE.IDSTATO_AVANZAMENTO <> 24 ")
            strSql.Append(" order by")
            ' This ordering places the sub_riga 0 row of a group before its positive sub-rows. The
            ' parent is therefore already registered in the grouping list when its children are
            ' read.
            strSql.Append(" IDGRUPPO, NUM_RIGA, SUB_RIGA, IDVEND")

            Dim oRs As Priradex.Data.IRecordSet
            ' One named parameter serves both occurrences of :pIDDOC in the query.
            oRs = Me.Connection.ExecuteQuery(strSql.ToString(), New Priradex.Data.clsParameters( _
                                                                                                                ":pIDDOC", nIdDoc))

            ' Read before the loop, so the return value only means the order had at least one
            ' qualifying row.
            lValido = Not oRs.EOF

            'raggruppiamo le varianti in questo modo:
            '- per ogni variante si cerca all'interno della lista variante 
            '- se la variante cercata viene trovata, si prendono i dati del gruppo RIGA, SUBRIGA della riga con la stessa variante
            '- incrementiamo la subriga
            '- inseriamo di fatto la nuova subriga
            Dim oListaFigli As New SortedList

            ' oListaFigli maps the idvend of each parent row to a clsRaggruppaVariantiOrdine
            ' record. The record links the order's idgruppo and num_riga to the group and row
            ' number that parent received on the receipt.
            If lValido Then
                ' The view is detached while rows are added. The Finally block reattaches
                ' Me.Documento whether or not an exception occurs.
                Me.usrViewScontrino.Scontrino = Nothing

                Dim lOk As Boolean = True
                ' The loop stops at the first row that cannot be added. Rows added before it stay
                ' in the document, and the rows after it are not read.
                While Not oRs.EOF AndAlso lOk <> False
                    ' oBarCodeScanned caches articles under the string form of their id. Contains
                    ' gets the Long converted to a string, which matches the key used by Item and
                    ' Add, so each article is loaded from the connection only once.
                    nIdArt = oRs.Fields("idarticolo").Value

                    oArticolo = Nothing
                    If Me.oBarCodeScanned.Contains(nIdArt) Then
                        oArticolo = CType(Me.oBarCodeScanned.Item(nIdArt.ToString), clsArticolo)
                    Else
                        oArticolo = New clsArticolo(nIdArt, Me.Connection)
                        Me.oBarCodeScanned.Add(oArticolo, nIdArt.ToString, Nothing, Nothing)
                    End If
                    If Not oArticolo Is Nothing Then

                        ' A row whose idvend the document already records as a previous sale is
                        ' skipped, so reloading the same order does not duplicate rows.
                        If Not Me.Documento.ExistIdVendPrec(oRs.Fields("idvend").Value) Then

                            ' A null or zero sub_riga marks a main row. It gets a fresh sequential
                            ' row number, incremented before the call, together with the order
                            ' quantity and its idvend.
                            If oRs.Fields("sub_riga").IsNull OrElse oRs.Fields("sub_riga").Value = 0 Then
                                Me.nNumRigaArticoliVarianti += 1
                                lOk = ExecuteArticoloPressed(oArticolo, oRs.Fields("qta").Value, oRs.Fields("idvend").Value, 1, Me.nNumRigaArticoliVarianti)
                                If lOk Then
                                    'Ok aggiungiamo alla lista queste variabili che ci serviranno poi dopo
                                    Me.lCreatedDocumentoDaOrdineInCassa = True

                                    ' Only main rows with a positive idgruppo and num_riga are
                                    ' registered as parents. Other main rows are added alone, and
                                    ' any sub-rows pointing at them find no parent and are
                                    ' dropped.
                                    If Not oRs.Fields("idgruppo").IsNull AndAlso oRs.Fields("idgruppo").Value > 0 AndAlso Not oRs.Fields("num_riga").IsNull AndAlso oRs.Fields("num_riga").Value > 0 Then
                                        ' LastRiga is taken right after a successful add, so it is
                                        ' the receipt row just created for this order row. That
                                        ' row supplies the price-list type, group and row number
                                        ' that its children will reuse.
                                        Dim oRig As clsRigaDocumento = Me.Documento.LastRiga
                                        Dim oRaggr As New clsRaggruppaVariantiOrdine(oRs.Fields("idvend").Value, oRs.Fields("idgruppo").Value, oRs.Fields("num_riga").Value, _
                                                                                    oRig.Listino.TipoListino.IdTipoListino, oRig.IdGruppo, oRig.NumRiga)

                                        ' Keyed by the parent's idvend; a second record with the
                                        ' same key is ignored.
                                        If Not oListaFigli.ContainsKey(oRaggr.IdVendPrec) Then
                                            oListaFigli.Add(oRaggr.IdVendPrec, oRaggr)
                                        End If

                                    End If
                                Else
                                    BoxMsgBox.Message("Impossibile aggiungere la riga" + vbCrLf + oArticolo.Descr, MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                                End If
                            Else
                                ' Sub-rows with quantity 0 are ignored. Positive and negative
                                ' quantities are both attached to the parent.
                                If oRs.Fields("qta").Value <> 0 Then
                                    Dim oADD As clsRaggruppaVariantiOrdine = Nothing
                                    If Not oRs.Fields("idgruppo").IsNull AndAlso oRs.Fields("idgruppo").Value > 0 AndAlso _
                                        Not oRs.Fields("num_riga").IsNull AndAlso oRs.Fields("num_riga").Value > 0 Then
                                        ' Linear search over the registered parents; the first one
                                        ' with the same idgruppo and num_riga wins. Example: an
                                        ' order row with idgruppo 5, num_riga 2 and sub_riga 0 is
                                        ' registered first, and a later row with idgruppo 5,
                                        ' num_riga 2 and sub_riga 1 finds that record.
                                        For Each o As DictionaryEntry In oListaFigli
                                            Dim oRaggr As clsRaggruppaVariantiOrdine = o.Value
                                            If oRaggr.IdGruppo = oRs.Fields("idgruppo").Value And oRaggr.NumRiga = oRs.Fields("num_riga").Value Then
                                                oADD = oRaggr
                                                Exit For
                                            End If
                                        Next
                                    End If
                                    'sub riga<>0 con quantita positiva negativa
                                    If Not oADD Is Nothing Then
                                        'controllo integrativo: sub_riga>0
                                        oADD.SubRiga += 1
                                        ' The record's SubRiga grows by one for each attached
                                        ' child, so successive children of one parent get
                                        ' consecutive sub-row numbers. The record is removed and
                                        ' added back under the same idvend key.
                                        oListaFigli.RemoveAt(oListaFigli.IndexOfKey(oADD.IdVendPrec))
                                        oListaFigli.Add(oADD.IdVendPrec, oADD) 'come chiave do sempre idvend

                                        ' The child row goes into the parent's receipt group and
                                        ' row, with the parent's price-list type and the new
                                        ' sub-row number. A failure ends the loop through lOk.
                                        lOk = AggiungiRigaDocumentoGruppo(oArticolo, oRs.Fields("qta").Value, oADD.IdTipoListino, oADD.IdGruppoScontrino, oADD.NumRigaScontrino, oADD.SubRiga, 0, Nothing)
                                        If Not lOk Then
                                            BoxMsgBox.Message("Impossibile aggiungere la riga" + vbCrLf + oArticolo.Descr, MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                                        Else
                                            Me.lCreatedDocumentoDaOrdineInCassa = True
                                        End If

                                    End If
                                End If
                            End If
                        End If

                    End If
                    oRs.MoveNext()
                End While
            End If
            oRs.Close()

        Catch ex As Exception
        Finally
            ' Runs on every path, including after an exception, so the view always shows the
            ' current document again.
            Me.usrViewScontrino.Scontrino = Me.Documento
        End Try

        ' Callers that need to know whether anything reached the receipt must read
        ' lCreatedDocumentoDaOrdineInCassa instead.
        Return lValido
    End Function

#End Region

#Region "DEBUG EMISSIONI AUTOMATICHE "

    ''' <summary>
    ''' Forwards to the two-argument overload with no exception.
    ''' </summary>
    Private Sub DebugVenditeEsterne(ByVal Message As String)
        Me.DebugVenditeEsterne(Message, Nothing)
    End Sub

    Private Sub DebugVenditeEsterne(ByVal Message As String, ByVal ex As Exception)
    End Sub

#End Region

#Region "lista coda documenti esterni "
#End Region

#Region "variable for timer emissione automatica"



#End Region

#Region "TIMER RICHIESTE SCONTRINI ESTERNI"

    ''' <summary>
    ''' Handles one queued external document per tick. The timer is stopped first and restarted only
    ''' at the end. Without this, the DoEvents calls made during processing could deliver further
    ''' ticks and start a second emission in the middle of this one.
    ''' </summary>
    Private Sub TimerVenditeEsterne_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerVenditeEsterne.Tick

        Dim lOk As Boolean = False

        DebugVenditeEsterne("TimerVenditeEsterne_Tick INIZIO")
        Me.TimerVenditeEsterne.Stop()


        'lettura documento esterno è su separato timer

        Try
            ' When the queue is empty, nothing happens except the restart of the timer.
            If Me.oQueueExternDoc.Count > 0 Then

                DebugVenditeEsterne("TimerVenditeEsterne_Tick Me.oQueueExternDoc.Count " + Me.oQueueExternDoc.Count.ToString)
                'verifichiamo la condizione che renderebbe possibile l'emissione automatica
                'INIZIO: qusta verifica verifica di essere veramente a "cassa sostanziale" ovvero
                '   c'è un solo operatore e che non ci siano stati inserimenti manuali 
                If (Me.Documento Is Nothing OrElse Me.Documento.Righe.Count = 0) AndAlso Me.btnEMETTI.Enabled = False And _
                        Me.lCreatingDocumento = False Then
                    'problemi di sincronizzazione
                    DebugVenditeEsterne("TimerVenditeEsterne_Tick SyncLock Me.oSyncLockObjectExternProcess BEGIN")
                    ' The lock is held for the whole emission, including the cleanup and the final
                    ' CreaDocumento call. Any other code that locks oSyncLockObjectExternProcess
                    ' is kept out until it ends.
                    SyncLock Me.oSyncLockObjectExternProcess
                        DebugVenditeEsterne("TimerVenditeEsterne_Tick SyncLock Me.oSyncLockObjectExternProcess OK")
                        ' These flags expose the running emission to the rest of the form; they
                        ' are reversed once the inner work ends.
                        lEmissioneAutomaticaInCorso = True
                        lEmissioneAutomaticaTerminata = False
                        MyBase.UseWaitCursor = True
                        ' The wait form sits at the top-left corner and shows the current stage.
                        ' Each Refresh followed by DoEvents lets the new message paint while the
                        ' UI thread is busy.
                        Dim oForm As New ClassiInterfaccia.frmWaitMessage
                        oForm.Title = "Emissione Automatica"
                        oForm.Message = "Scontrino Automatico..."
                        oForm.StartPosition = System.Windows.Forms.FormStartPosition.Manual
                        oForm.DesktopLocation = New Point(10, 10)
                        oForm.Show()
                        oForm.Refresh()
                        My.Application.DoEvents()

                        Try
                            'CREAZIONE DELLO SCONTRINO AUTOMATICO
                            Dim oRig As clsRigaDocumento = Nothing
                            Dim oScontrinoRow As frmBoxBar.clsExternRow = Nothing

                            ' The document leaves the queue before processing starts, so a failed
                            ' document is not retried by this handler. It goes to the response
                            ' queue after the print stage whatever the outcome, with Stato
                            ' describing the result, unless an exception escapes to the outer
                            ' handler.
                            Me.oExternDoc = oQueueExternDoc.Dequeue()
                            If Not oExternDoc Is Nothing Then
                                'CARICO LO SCONTRINO ED INIZIO A DECODIFICARLO E CREARLO
                                Me.btnEMETTI.Enabled = False
                                Me.btnEmiSubTotale.Enabled = False
                                Me.panelMenuTop.Enabled = False
                                Me.PanelTASTIERA.Enabled = False
                                Me.PanelCALCDOC.Enabled = False
                                ' Keeps the document's incoming status; a print failure later
                                ' falls back to this value.
                                ReflectorStatus = oExternDoc.Stato
                                oForm.Message = "Costruzione Scontrino..."
                                oForm.Refresh()
                                My.Application.DoEvents()
                                'INIZIO: Creazione del documento
                                lOk = CreaDocumento(clsDocumento.DefTipiDocumento.DocumentoScontrinoNORMALE)
                                If lOk Then
                                    'INIZIO: Verifica dello stato della stampante fiscale
                                    Try
                                        ' The printer is checked only for a fiscal printer, a
                                        ' normal receipt and an existing printer object. In every
                                        ' other case lOk stays True.
                                        If Me.lPrinterFiscale AndAlso Me.Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoScontrinoNORMALE AndAlso Not Me.Printer Is Nothing Then
                                            lOk = CheckStampanteFiscale(False)
                                            If Not lOk Then
                                                BackGroundMessagePrinterError(lOk, "")
                                                ' On a failed check, the status decoded from the
                                                ' printer becomes the external document's status, so
                                                ' the requester learns the printer state.
                                                ReflectorStatus = GetDecodeReflectorStatus(Me.Printer)
                                                If Not oExternDoc Is Nothing Then
                                                    oExternDoc.Stato = ReflectorStatus
                                                End If
                                                oForm.Message = "Errore Inizializzazione Stampante..."
                                                oForm.Refresh()
                                                My.Application.DoEvents()
                                                DebugVenditeEsterne("TimerVenditeEsterne Errore Inizializzazione Stampante...")
                                            End If
                                        End If
                                        BackGroundMessagePrinterError(lOk, "")
                                    Catch ex As Exception
                                        If Not oExternDoc Is Nothing Then oExternDoc.Stato = ReflectorStatusDef.Errore_Generico
                                        oForm.Message = "Errore Verifica stampante..."
                                        oForm.Refresh()
                                        My.Application.DoEvents()
                                        DebugVenditeEsterne("TimerVenditeEsterne ERROR verifica stampante", ex)
                                    End Try
                                Else
                                    If Not oExternDoc Is Nothing Then oExternDoc.Stato = ReflectorStatusDef.Errore_Generico
                                    oForm.Message = "Errore Creazione Scontrino..."
                                    oForm.Refresh()
                                    My.Application.DoEvents()
                                    DebugVenditeEsterne("TimerVenditeEsterne_Tick Errore Creazione Scontrino...")
                                End If
                                'FINE: Verifica dello stato della stampante fiscale

                                'INIZIO: AGGIUNTA RIGHE
                                If lOk Then
                                    ' The operator of the external document replaces the
                                    ' document's operator only when it is positive.
                                    If oExternDoc.IdOperatore > 0 Then
                                        If Me.Documento.IdOperatore <> oExternDoc.IdOperatore Then
                                            Me.Documento.IdOperatore = oExternDoc.IdOperatore
                                        End If
                                    End If
                                    ' Each external row becomes one receipt line with quantity 1,
                                    ' the row's amount, the document's currency and its default
                                    ' price list. NumRiga copies RowNum so the line can be matched
                                    ' back to its row after printing.
                                    For Each oscontrinorowENumerator As DictionaryEntry In Me.oExternDoc.Rows
                                        oScontrinoRow = CType(oscontrinorowENumerator.Value, frmBoxBar.clsExternRow)
                                        Try
                                            oRig = New clsRigaDocumento(oScontrinoRow.IdArticolo, Me.Documento.Valuta.IdValuta, Me.Documento.IdTipoListinoDefault, 1, oScontrinoRow.Importo, Me.Connection)
                                            oRig.NumRiga = oScontrinoRow.RowNum
                                            'A livello logico lo sconto di riga di riga modifica il valore delle righe
                                            '    non ha subito senso la cosa ma tant'è
                                            'quì correggiamo il prezzo nel vecchi getionale
                                            If oScontrinoRow.ValSconto > 0 Then
                                                oRig.ValSconto = oScontrinoRow.ValSconto
                                            End If
                                            Try
                                                ' Extended description lines go into the note first,
                                                ' then the discount description, all in one
                                                ' NOTE_VENDITE note keyed on the line's IDVEND. The
                                                ' note is created only when first needed, and a
                                                ' failure while building it is swallowed, so the
                                                ' line is still added.
                                                If oScontrinoRow.DescSconto.Trim <> "" OrElse Not oScontrinoRow.ExtendedDescriptions Is Nothing Then
                                                    If Not oScontrinoRow.ExtendedDescriptions Is Nothing AndAlso oScontrinoRow.ExtendedDescriptions.Length > 0 Then
                                                        If oRig.Nota Is Nothing Then oRig.Nota = New clsNota("NOTE_VENDITE", "IDVEND", oRig.IdVend, 0, Me.Connection)
                                                        For Each strLine As String In oScontrinoRow.ExtendedDescriptions
                                                            oRig.Nota.AddRiga(strLine)
                                                        Next
                                                    End If
                                                    If oScontrinoRow.DescSconto.Trim <> "" Then
                                                        If oRig.Nota Is Nothing Then oRig.Nota = New clsNota("NOTE_VENDITE", "IDVEND", oRig.IdVend, 0, Me.Connection)
                                                        oRig.Nota.AddRiga(oScontrinoRow.DescSconto)
                                                    End If
                                                End If
                                            Catch ex As Exception
                                            End Try
                                            Me.Documento.AddRiga(oRig)
                                        Catch ex As Exception
                                            lOk = False
                                            oExternDoc.Stato = ReflectorStatusDef.Errore_Generico
                                            oForm.Message = "Errore Creazione Righe Scontrino..."
                                            oForm.Refresh()
                                            My.Application.DoEvents()
                                            DebugVenditeEsterne("TimerVenditeEsterne ERROR clsRigaDocumento", ex)
                                            Exit For
                                        End Try
                                        Me.btnEMETTI.Enabled = False
                                        Me.btnEmiSubTotale.Enabled = False
                                        ' Progress text is the description padded to 50 characters
                                        ' and the amount right-aligned in 20. Example: 1234.5
                                        ' formatted with "#,##0.00" gives 1,234.50 in the current
                                        ' culture's separators.
                                        oForm.Message = oRig.Articolo.Descr.PadRight(50) + " " + Format(oRig.Importo, "#,##0.00").PadLeft(20) + " €"
                                        oForm.Refresh()
                                        My.Application.DoEvents()
                                    Next
                                End If
                                'FINE: AGGIUNTA RIGHE

                                'INIZIO: SALVATAGGIO DOCUMENTO
                                If lOk Then
                                    Me.usrViewScontrino.Invalidate()
                                    oForm.Message = "Salvataggio Scontrino..."
                                    oForm.Refresh()
                                    My.Application.DoEvents()
                                    ' The view's handler is removed before saving the document.
                                    Me.usrViewScontrino.RemoveHandlerScontrino()
                                    Try
                                        ' The save's result or exception decides lOk; only a saved
                                        ' document moves on to the counters.
                                        lOk = Me.Documento.SaveDocumento(False)
                                    Catch ex As Exception
                                        lOk = False
                                        DebugVenditeEsterne("TimerVenditeEsterne ERROR SaveDocumento", ex)
                                    End Try
                                    If Not lOk Then
                                        oExternDoc.Stato = ReflectorStatusDef.Errore_Generico
                                        oForm.Message = "Errore nel Salvataggio Scontrino..."
                                        oForm.Refresh()
                                        My.Application.DoEvents()
                                        DebugVenditeEsterne("TimerVenditeEsterne Errore nel Salvataggio Scontrino...")
                                    End If
                                End If
                                'FINE: SALVATAGGIO DOCUMENTO

                                'INIZIO: SALVATAGGIO CONTATORI
                                If lOk Then
                                    Try
                                        ' Counters are saved only after the document itself was
                                        ' saved successfully.
                                        lOk = Me.Documento.SaveContatoreDocumento(False)
                                    Catch ex As Exception
                                        lOk = False
                                        DebugVenditeEsterne("TimerVenditeEsterne ERROR SaveContatoreDocumento", ex)
                                    End Try

                                    If Not lOk Then
                                        oExternDoc.Stato = ReflectorStatusDef.Errore_Generico
                                        oForm.Message = "Errore nel Salvataggio Contatori..."
                                        oForm.Refresh()
                                        My.Application.DoEvents()
                                        DebugVenditeEsterne("TimerVenditeEsterne Errore nel Salvataggio Contatori...")
                                    End If
                                End If
                                'FINE: SALVATAGGIO CONTATORI

                                'INIZIO: ASSEGNAZIONE PAGAMENTO
                                If lOk Then
                                    oForm.Message = "Pagamento in contanti..."
                                    oForm.Refresh()
                                    My.Application.DoEvents()
                                    Try
                                        ' a questo punto devo assegnare e cospensare (mi pare già incorporata in assegnapagamenti) il pagamento in
                                        'contanti, su richiesta del pag cliente non gestito.
                                        AssegnaNuovoPagamento(clsModPag.GetFirstCashModPag(Connection), Me.Documento.Importo)
                                    Catch ex As Exception
                                        lOk = False
                                        oExternDoc.Stato = ReflectorStatusDef.Errore_Generico
                                        oForm.Message = "Errore Assegnazione Pagamento Contanti..."
                                        oForm.Refresh()
                                        My.Application.DoEvents()
                                        DebugVenditeEsterne("TimerVenditeEsterne ERROR MODPAG", ex)
                                    End Try
                                End If
                                'FINE: ASSEGNAZIONE PAGAMENTO

                                'INIZIO: STAMPA SCONTRINO
                                If lOk Then
                                    oForm.Message = "Stampa..."
                                    oForm.Refresh()
                                    My.Application.DoEvents()
                                    Try
                                        ' Only a successful print sets Elaborato. Each receipt
                                        ' line then writes its IdVend into the first external row
                                        ' whose RowNum equals its NumRiga. Example: the external
                                        ' row with RowNum 3 gets the IdVend of the receipt line
                                        ' numbered 3.
                                        lOk = StampaScontrino()
                                        If lOk Then
                                            oExternDoc.Stato = ReflectorStatusDef.Elaborato
                                            For Each oRigDoc As clsRigaDocumento In Documento.Righe
                                                For Each oRigExt As DictionaryEntry In oExternDoc.Rows
                                                    Dim oRowExt As frmBoxBar.clsExternRow = CType(oRigExt.Value, frmBoxBar.clsExternRow)
                                                    If oRowExt.RowNum = oRigDoc.NumRiga Then
                                                        oRowExt.IdVend = oRigDoc.IdVend
                                                        Exit For
                                                    End If
                                                Next
                                            Next
                                        Else
                                            ' A print that returns False sets the status from
                                            ' ReflectorStatus, which was taken from the document
                                            ' when it was dequeued unless changed since.
                                            oExternDoc.Stato = ReflectorStatus
                                            DebugVenditeEsterne("TimerVenditeEsterne Errore in StampaScontrino")
                                        End If
                                    Catch ex As Exception
                                        lOk = False
                                        oExternDoc.Stato = ReflectorStatusDef.Errore_Generico
                                        DebugVenditeEsterne("TimerVenditeEsterne ERROR StampaScontrino", ex)
                                    End Try
                                End If
                                'FINE: STAMPA 
                                oQueueExternDocResponse.Enqueue(oExternDoc)
                            End If

                        Catch ex As Exception
                            ' Errors inside the lock are logged here, so the cleanup below still
                            ' runs and the flags are always reset.
                            DebugVenditeEsterne("TimerVenditeEsterne ERROR 0", ex)
                        End Try
                        ' The wait form is closed and disposed, and the wait cursor and flags are
                        ' cleared. CreaDocumento(Nothing) then runs while the lock is still held.
                        oForm.Close()
                        oForm.Dispose()
                        My.Application.DoEvents()
                        MyBase.UseWaitCursor = False
                        lEmissioneAutomaticaInCorso = False
                        lEmissioneAutomaticaTerminata = True
                        CreaDocumento(Nothing)
                    End SyncLock
                    DebugVenditeEsterne("TimerVenditeEsterne_Tick SyncLock Me.oSyncLockObjectExternProcess END")
                Else
                    ' The till is busy, so a waiting message is shown and each blocking condition
                    ' is logged. The queued document is left in place for a later tick.
                    Me.BackGroundMessagePrinterError(Nothing, "Emissioni Automatiche In attesa...")
                    DebugVenditeEsterne("TimerVendite Esterne EMISSIONE NON POSSIBILE Condizioni:")
                    If Me.Documento Is Nothing OrElse Me.Documento.Righe.Count = 0 Then
                        DebugVenditeEsterne(" TRUE                              Me.Documento Is Nothing OrElse Me.Documento.Righe.Count = 0")
                    Else
                        DebugVenditeEsterne(" FALSE                             Me.Documento Is Nothing OrElse Me.Documento.Righe.Count = 0")
                    End If
                    DebugVenditeEsterne("TimerVenditeEsterne Me.btnEMETTI.Enabled " + Me.btnEMETTI.Enabled.ToString)
                    DebugVenditeEsterne("TimerVenditeEsterne Me.lCreatingDocumento " + Me.lCreatingDocumento.ToString)
                End If
                'FINE dell verifica della condizione che renderebbe possibile l'emiisione automatica

            Else
                DebugVenditeEsterne("TimerVenditeEsterne Me.oQueueExternDoc.Count = 0")
            End If
        Catch ex As Exception
            ' Errors outside the lock are logged, and the timer is restarted anyway.
            DebugVenditeEsterne("TimerVenditeEsterne ERROR 1", ex)
        End Try

        DebugVenditeEsterne("TimerVenditeEsterne RIAVVIO IL TIMER (FINE PROCEDURA)")
        ' Restarting here, after all processing, keeps the next tick from overlapping this one.
        Me.TimerVenditeEsterne.Start()

    End Sub

#End Region

End Class
End Namespace
