' Confirms a branch's pending supplier order and, when that supplier is itself another branch,
' copies the order as a customer order into that branch's database. ConfermaOrdineFornitoreFiliale
' lets the user pick an order on the requesting branch. It resolves the order's supplier through
' the sede database and, if the supplier is listed in FILIALI, opens a second Oracle connection by
' TNS name. GetDecodeFiliale carries registry, article and price IDs between databases through the
' decode tables. The status update and the new order are written inside transactions, then each
' order is printed to PDF, previewed and mailed. One flag, FlgConnectFiliale, carries each step's
' outcome and at the end decides between commit and rollback.
Imports ClassiInterfaccia.BoxMsgBox
Imports ClassiInterfaccia
Imports Priradex.Data
Imports libAnagrafica
Imports Ev.IO
Imports System.io
Imports System.Text
Imports ClassiArticolo.ClassiArticoli
Imports MelnoTia
Imports MelnoTia.mdlUdc

Partial Public Module MdlDocEntrataUscita

    ''' <summary>
    ''' Works across three connections: the sede database, the requesting branch, and an optional
    ''' destination branch opened here. nIdAnagraficaFiliale is the requesting branch's registry ID
    ''' as known on the sede. It is used to read the branch's email and, decoded on the destination,
    ''' as the customer of the new order. The routine returns without doing anything unless both
    ''' feature properties are enabled.
    ''' </summary>
    Public Sub ConfermaOrdineFornitoreFiliale(ByVal ConnectionSede As Priradex.Data.IConnection, ByVal oConnectionFilialeRichiedente As Priradex.Data.IConnection, ByVal nIdAnagraficaFiliale As Long)
        ' Two switches must both read ABILITATO: FLG_PROPAGAZIONE on the sede and
        ' FLG_ORDINI_PROVVISORI on the requesting branch. Any other value, including the
        ' DISABILITATO passed as third argument, leaves the sub silently.
        If GetProprietaGenerale(ConnectionSede, "FLG_PROPAGAZIONE", "DISABILITATO") = "ABILITATO" Then
            If GetProprietaGenerale(oConnectionFilialeRichiedente, "FLG_ORDINI_PROVVISORI", "DISABILITATO") = "ABILITATO" Then
                ' Declared as Object because it receives the dialog's selected ID. It stays 0 when
                ' the dialog is cancelled or nothing is chosen, and the later "> 0" test then
                ' skips all the work.
                Dim IdDocOrdine As Object = 0
                ' The list is opened on the requesting branch's connection. It is limited to
                ' supplier orders whose row status is ORDINATO, so only orders not yet confirmed
                ' can be picked.
                Dim frmLista As New frmListaDocumentiMagazzino(oConnectionFilialeRichiedente, ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.OrdineFornitore, #12:00:00 AM#, True, True, New frmListaDocumentiMagazzino.clsListaDocumentiFilter With {.StatoAvanzamentoFilter = New frmListaDocumentiMagazzino.clsListaDocumentiFilterIdStatoAvanzamento(clsStatoAvanzamentoRigaDocumento.GetDescrStatoAvanzamento(clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.ORDINATO), clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.ORDINATO)})
                frmLista.PrintDocMagProvider = New mdlDocMovimentiMagazzino.clsPrintDocProvider
                If frmLista.ShowDialog = DialogResult.OK AndAlso frmLista.IdDocSelected <> 0 Then
                    IdDocOrdine = frmLista.IdDocSelected
                End If
                ' The form is closed and disposed before any database work, so only the selected
                ' ID is carried forward.
                frmLista.Close()
                frmLista.Dispose()
                If IdDocOrdine > 0 Then
                    Dim oSQL As New Text.StringBuilder
                    Dim RsLoc As Priradex.Data.IRecordSet
                    Dim OrdineRichiedenteIdDestAnagraficaDWH As Long = 0
                    Dim OrdineRichiedenteIdDestAnagraficaFiliale As Boolean = False
                    Dim TnsNameIdDestAnagraficaFiliale As String = ""
                    Dim ConnectionIdDestAnagraficaFiliale As Priradex.Data.IConnection = Nothing
                    Dim MailRichiedente As String = ""
                    Dim MailDestinatario As String = ""

                    oSQL.Append("SELECT")
                    oSQL.Append(" DOCUMENTI.IDMITT,")
                    ' Determino l'anagrafica destinataria dell'ordine
                    oSQL.Append(" (SELECT IDSOURCE FROM DECODE_FILIALE WHERE TABLE_NAME = 'ANAGRAFICA' AND COLUMN_NAME = 'IDANAGRAFICA' AND IDFILIALE = DOCUMENTI.IDDEST) AS IDDEST_DWH")
                    oSQL.Append(" FROM DOCUMENTI WHERE IDDOC = :pIDDOC")
                    ' Only the first row is read, since IDDOC identifies a single document.
                    RsLoc = oConnectionFilialeRichiedente.ExecuteQuery(oSQL.ToString, New Priradex.Data.clsParameters(":pIDDOC", IdDocOrdine))
                    If Not RsLoc.EOF AndAlso Not RsLoc.Fields("IDDEST_DWH").IsNull Then
                        OrdineRichiedenteIdDestAnagraficaDWH = RsLoc.Fields("IDDEST_DWH").Value
                    End If
                    RsLoc.Close()

                    ' Determino la mail dell'anagrafica Filiale richiedente sulla sede
                    If OrdineRichiedenteIdDestAnagraficaDWH > 0 Then
                        RsLoc = ConnectionSede.ExecuteQuery("SELECT EMAIL FROM ANAGRAFICA WHERE IDANAGRAFICA = :pIDANAGRAFICA", New Priradex.Data.clsParameters(":pIDANAGRAFICA", nIdAnagraficaFiliale))
                        If Not RsLoc.EOF AndAlso Not RsLoc.Fields("EMAIL").IsNull Then
                            MailRichiedente = RsLoc.Fields("EMAIL").Value.ToString
                        End If
                        RsLoc.Close()
                    End If
                    ' Determino il tns_name della filiale associata al fornitore dell'ordine
                    If OrdineRichiedenteIdDestAnagraficaDWH > 0 Then
                        ' The supplier counts as another branch exactly when FILIALI has a row for
                        ' its sede registry ID. That row's TNS_NAME becomes the data source for
                        ' the second connection.
                        RsLoc = ConnectionSede.ExecuteQuery("SELECT TNS_NAME FROM FILIALI WHERE IDANAGRAFICA = :pIDANAGRAFICA", New Priradex.Data.clsParameters(":pIDANAGRAFICA", OrdineRichiedenteIdDestAnagraficaDWH))
                        ' This flag is set once here and never changed later. It selects every
                        ' destination-side step: the connection, the new order, its transaction,
                        ' its print and mail, and its commit or rollback.
                        OrdineRichiedenteIdDestAnagraficaFiliale = Not RsLoc.EOF
                        If OrdineRichiedenteIdDestAnagraficaFiliale Then TnsNameIdDestAnagraficaFiliale = RsLoc.Fields("TNS_NAME").Value.ToString
                        RsLoc.Close()
                        ' Determino la mail dell'anagrafica associata al fornitore/filiale dell'ordine
                        If OrdineRichiedenteIdDestAnagraficaFiliale Then
                            ' The destination email is read only for branch suppliers, because
                            ' only they receive a customer order.
                            RsLoc = ConnectionSede.ExecuteQuery("SELECT EMAIL FROM ANAGRAFICA WHERE IDANAGRAFICA = :pIDANAGRAFICA", New Priradex.Data.clsParameters(":pIDANAGRAFICA", OrdineRichiedenteIdDestAnagraficaDWH))
                            If Not RsLoc.EOF AndAlso Not RsLoc.Fields("EMAIL").IsNull Then
                                MailDestinatario = RsLoc.Fields("EMAIL").Value.ToString
                            End If
                            RsLoc.Close()
                        End If
                    End If

                    ' In primo istanza connessione tramite tns all'altra filiale
                    Dim FlgConnectFiliale As Boolean = False
                    If OrdineRichiedenteIdDestAnagraficaFiliale Then
                        BoxMsgBox.MessageExclamation("Il fornitore di questo ordine è un'altra Filiale." & vbCrLf & "Verrà generato un Ordine Cliente sulla filiale di destinazione.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                    End If
                    ' Only branch suppliers need a second connection. For ordinary suppliers the
                    ' flag is set to True directly, and only the requesting order is confirmed.
                    If OrdineRichiedenteIdDestAnagraficaFiliale Then
                        Dim oFrmWait As New frmWaitMessage
                        oFrmWait.Message = "Connessione alla filiale destinataria dell'ordine..."
                        oFrmWait.Title = "Connessione..."
                        oFrmWait.Show()
                        ' DoEvents lets the wait form paint before Open blocks the UI thread.
                        Application.DoEvents()
                        ConnectionIdDestAnagraficaFiliale = New Priradex.Data.oracle.CConnectionOracle
                        ' The connection string uses the TNS name read from FILIALI as its data
                        ' source. An empty TNS name is not checked here and shows up only as a
                        ' failed Open.
                        ConnectionIdDestAnagraficaFiliale.ConnectionString = String.Format("USER=EVOLUTION;PASSWORD=YOUR_PASSWORD;DATA SOURCE={0}", TnsNameIdDestAnagraficaFiliale)
                        Try
                            ' An exception from Open counts the same as a False return. In both
                            ' cases the user is warned and the rest of the routine is skipped.
                            FlgConnectFiliale = ConnectionIdDestAnagraficaFiliale.Open()
                        Catch ex As Exception
                            FlgConnectFiliale = False
                        End Try
                        oFrmWait.Close()
                        oFrmWait.Dispose()
                        Application.DoEvents()
                        If Not FlgConnectFiliale Then
                            BoxMsgBox.MessageExclamation("Impossibile collegarsi alla filiale di destinazione dell'ordine.", MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
                        End If
                    Else
                        FlgConnectFiliale = True
                    End If

                    If FlgConnectFiliale Then
                        ' Holds whichever wait form is currently shown, so the Catch block can
                        ' close it whatever step threw.
                        Dim oFrmWaitCorrente As frmWaitMessage = Nothing
                        Try
                            ' Caricamento dell'ordine del fornitore della Filiale
                            Dim oDocMitt As New ClassiArticolo.ClassiArticoli.clsDocumento(IdDocOrdine, oConnectionFilialeRichiedente)
                            ' preparazione del nuovo ordine cliente sulla filiale Destinataria
                            Dim oDocDestNew As ClassiArticolo.ClassiArticoli.clsDocumento = Nothing
                            ' recupero IDMITT del cliente richiedente sulla Filiale Destinataria
                            Dim IdAnagraficaFornitoreOrdineFilialeDest As Long = 0

                            If OrdineRichiedenteIdDestAnagraficaFiliale Then
                                Dim oFrmWait As New frmWaitMessage
                                oFrmWaitCorrente = oFrmWait
                                oFrmWait.Message = "Generazione Ordine Cliente sulla filiale destinataria dell'ordine..."
                                oFrmWait.Title = "Connessione..."
                                oFrmWait.Show()
                                Application.DoEvents()

                                ' Passes nIdAnagraficaFiliale as IdSource, so GetDecodeFiliale
                                ' maps sede to branch and returns the destination's IDFILIALE for
                                ' that entry. A return of 0 means no mapping exists, and the order
                                ' cannot be built.
                                IdAnagraficaFornitoreOrdineFilialeDest = GetDecodeFiliale(ConnectionIdDestAnagraficaFiliale, "ANAGRAFICA", "IDANAGRAFICA", nIdAnagraficaFiliale, 0)

                                FlgConnectFiliale = IdAnagraficaFornitoreOrdineFilialeDest > 0
                                If Not FlgConnectFiliale Then
                                    ' The wait form is hidden around each modal message so it
                                    ' cannot cover the message box, then shown again. The same
                                    ' pattern repeats at each failure point below.
                                    oFrmWait.Hide()
                                    Application.DoEvents()
                                    BoxMsgBox.MessageExclamation("Impossibile determinare l'anagrafica della filiale richiedente sulla filiale di destinazione.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                                    oFrmWait.Show()
                                    Application.DoEvents()
                                Else
                                    ' The new document belongs to the destination connection, so
                                    ' every related object (type, registry entries, currency,
                                    ' articles, price rows) is loaded through that same
                                    ' connection. The type ID 16 and registry ID 1 are fixed
                                    ' values used as they stand.
                                    oDocDestNew = New ClassiArticolo.ClassiArticoli.clsDocumento(ConnectionIdDestAnagraficaFiliale)
                                    oDocDestNew.TipoDocumento = New ClassiArticolo.ClassiArticoli.clsTipoDocumento(16, ConnectionIdDestAnagraficaFiliale)
                                    oDocDestNew.Mittente = New ClassiArticolo.ClassiArticoli.clsAnagrafica(IdAnagraficaFornitoreOrdineFilialeDest, ConnectionIdDestAnagraficaFiliale)
                                    oDocDestNew.Destinatario = New ClassiArticolo.ClassiArticoli.clsAnagrafica(1, ConnectionIdDestAnagraficaFiliale)
                                    oDocDestNew.DestinatarioMerce = New ClassiArticolo.ClassiArticoli.clsAnagrafica(1, ConnectionIdDestAnagraficaFiliale)
                                    oDocDestNew.Valuta = ClassiArticolo.ClassiArticoli.clsValuta.GetValutaDefault(ConnectionIdDestAnagraficaFiliale)
                                    ' Both dates come from the destination database's clock
                                    ' through GetSysdate, not from the local machine.
                                    oDocDestNew.DataIns = GetSysdate(ConnectionIdDestAnagraficaFiliale)
                                    oDocDestNew.DataDocumento = GetSysdate(ConnectionIdDestAnagraficaFiliale)

                                    Dim NumeroRiga As Long = 0
                                    ' Each source row passes two decodes per ID: branch to sede on
                                    ' the requesting connection, then sede to branch on the
                                    ' destination connection. For example, article 500 maps to
                                    ' source 1200 on the requester, and 1200 maps to 87 on the
                                    ' destination. Any failed decode clears the flag and leaves
                                    ' the loop with Exit For. Rows after it are not added, and the
                                    ' order is never saved.
                                    For Each oRiga As ClassiArticolo.ClassiArticoli.clsRigaDocumento In oDocMitt.Righe
                                        ' The counter shows NumeroRiga + 1 because NumeroRiga only
                                        ' grows when a row is actually added.
                                        oFrmWait.Message = "Generazione Ordine Cliente sulla filiale destinataria dell'ordine..." & vbCrLf & (NumeroRiga + 1).ToString & " di " & oDocMitt.Righe.Count.ToString & vbCrLf & oRiga.Articolo.Descr
                                        Application.DoEvents()
                                        Dim QtaOrd As Decimal = oRiga.Qta
                                        Dim IdArticoloOrd As Long = oRiga.Articolo.IdArticolo
                                        Dim IdArticoloOrdFil As Long = 0
                                        Dim IdArticoloOrdFilDest As Long = 0
                                        Dim IdPrezzoOrd As Long = oRiga.Listino.IdPrezzo
                                        Dim IdPrezzoOrdDWHFilRich As Long = 0
                                        Dim IdPrezzoOrdDWHFilDest As Long = 0
                                        Dim oArticoloOrdFilDest As ClassiArticolo.ClassiArticoli.clsArticolo = Nothing
                                        Dim oListinoOrdFilDest As ClassiArticolo.ClassiArticoli.clsListino = Nothing
                                        ' Builds the unit scale on the destination connection from
                                        ' the source row's IdUdm and ScalaUdm values, used
                                        ' unchanged.
                                        Dim oScalaUDM As ClassiArticolo.ClassiArticoli.clsScalaUDM = New ClassiArticolo.ClassiArticoli.clsScalaUDM(oRiga.ScalaUdm.IdUdm, oRiga.ScalaUdm.ScalaUdm, ConnectionIdDestAnagraficaFiliale)
                                        ' Decode ID Articolo
                                        IdArticoloOrdFil = GetDecodeFiliale(oConnectionFilialeRichiedente, "ARTICOLI", "IDARTICOLO", 0, IdArticoloOrd)

                                        FlgConnectFiliale = IdArticoloOrdFil > 0
                                        If Not FlgConnectFiliale Then
                                            oFrmWait.Hide()
                                            Application.DoEvents()
                                            BoxMsgBox.MessageExclamation("Impossibile determinare il prodotto " & vbCrLf & oRiga.Articolo.Descr & vbCrLf & "sulla sede.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                                            oFrmWait.Show()
                                            Application.DoEvents()
                                            Exit For
                                        End If

                                        ' The sede ID from the previous decode is passed as
                                        ' IdSource, so this returns the destination's local
                                        ' article ID.
                                        IdArticoloOrdFilDest = GetDecodeFiliale(ConnectionIdDestAnagraficaFiliale, "ARTICOLI", "IDARTICOLO", IdArticoloOrdFil, 0)

                                        FlgConnectFiliale = IdArticoloOrdFilDest > 0
                                        If Not FlgConnectFiliale Then
                                            oFrmWait.Hide()
                                            Application.DoEvents()
                                            BoxMsgBox.MessageExclamation("Impossibile determinare il prodotto " & vbCrLf & oRiga.Articolo.Descr & vbCrLf & "sulla filiale di destinazione.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                                            oFrmWait.Show()
                                            Application.DoEvents()
                                            Exit For
                                        End If

                                        ' Creazione Articolo
                                        If FlgConnectFiliale Then
                                            oArticoloOrdFilDest = New ClassiArticolo.ClassiArticoli.clsArticolo(IdArticoloOrdFilDest, ConnectionIdDestAnagraficaFiliale)
                                        End If

                                        ' Decode ID Listino
                                        If FlgConnectFiliale Then
                                            ' Price rows go through the LISTINO branch of
                                            ' GetDecodeFiliale, which reads
                                            ' DECODE_FILIALE_IDPREZZO instead of DECODE_FILIALE.
                                            ' The second decode runs only when the first one found
                                            ' a sede ID.
                                            IdPrezzoOrdDWHFilRich = GetDecodeFiliale(oConnectionFilialeRichiedente, "LISTINO", "IDPREZZO", 0, IdPrezzoOrd)

                                            If IdPrezzoOrdDWHFilRich > 0 Then
                                                IdPrezzoOrdDWHFilDest = GetDecodeFiliale(ConnectionIdDestAnagraficaFiliale, "LISTINO", "IDPREZZO", IdPrezzoOrdDWHFilRich, 0)
                                            End If

                                            If IdPrezzoOrdDWHFilDest > 0 Then
                                                oListinoOrdFilDest = New ClassiArticolo.ClassiArticoli.clsListino(IdPrezzoOrdDWHFilDest, ConnectionIdDestAnagraficaFiliale)
                                            End If

                                            ' The flag depends only on the destination price ID. A
                                            ' failure in either decode leaves it at 0 and stops
                                            ' the loop here, so oListinoOrdFilDest is set whenever
                                            ' the row is built.
                                            FlgConnectFiliale = IdPrezzoOrdDWHFilDest > 0
                                            If Not FlgConnectFiliale Then
                                                oFrmWait.Hide()
                                                Application.DoEvents()
                                                BoxMsgBox.MessageExclamation("Impossibile determinare il listino del prodotto " & vbCrLf & oRiga.Articolo.Descr & vbCrLf & "sulla filiale di destinazione.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                                                oFrmWait.Show()
                                                Application.DoEvents()
                                                Exit For
                                            End If
                                        End If

                                        If FlgConnectFiliale Then
                                            ' oListinoOrdFilDest cannot be Nothing here, because
                                            ' the flag is True only when a destination price row
                                            ' was loaded above.
                                            Dim oRigaDestNew As New ClassiArticolo.ClassiArticoli.clsRigaDocumento(oArticoloOrdFilDest, oDocDestNew.Valuta, oListinoOrdFilDest.TipoListino, QtaOrd, oDocDestNew.Connection, oDocDestNew.Mittente.IdAnagrafica)
                                            oRigaDestNew.Listino = oListinoOrdFilDest
                                            oRigaDestNew.ScalaUdm = oScalaUDM
                                            ' The causal comes from the article's incoming causal
                                            ' type on the destination. When none is found (0), it
                                            ' falls back to the causal of the document type.
                                            Dim IdCausale As Long = GetIdCausaleFromTipoCausale(oRigaDestNew.Articolo.TipoCausaleEnt.IdTipoCausale, oDocDestNew.Connection)
                                            If IdCausale = 0 Then IdCausale = oDocDestNew.TipoDocumento.IdCausale
                                            oRigaDestNew.Causale = New ClassiArticolo.ClassiArticoli.clsCausale(IdCausale, oDocDestNew.Connection)
                                            oRigaDestNew.IdCategoriaMittente = 2
                                            oRigaDestNew.IdCategoriaDestinatario = 2
                                            oRigaDestNew.IdCategoriaDestinatarioMerce = 2
                                            NumeroRiga += 1
                                            oRigaDestNew.NumRiga = NumeroRiga
                                            oRigaDestNew.DataEnt = oDocDestNew.DataDocumento
                                            ' Each new row gets status 15. The same value is later
                                            ' written to the requester's VENDITE rows for this
                                            ' order.
                                            oRigaDestNew.StatoAvanzamento = New ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento(15, oDocDestNew.Connection)
                                            oDocDestNew.AddRiga(oRigaDestNew)
                                        End If
                                    Next
                                End If

                                ' Reached both after a completed loop and after an Exit For. The
                                ' form is closed either way, and FlgConnectFiliale alone decides
                                ' whether the confirmation steps run.
                                oFrmWait.Close()
                                oFrmWait.Dispose()
                                Application.DoEvents()
                            End If

                            ' Reached with the flag True either when the supplier is not a branch
                            ' or when every destination row was built.
                            If FlgConnectFiliale Then
                                ' Conferma dell'Ordine della Filiale richiedente
                                Dim oFrmWait As New frmWaitMessage
                                oFrmWaitCorrente = oFrmWait
                                oFrmWait.Message = "Conferma Ordine Richiedente"
                                oFrmWait.Title = "Connessione..."
                                oFrmWait.Show()
                                Application.DoEvents()

                                ' Transactions start only here, so all the lookups and document
                                ' building above wrote nothing. The requester's status update and
                                ' the destination's saved order stay pending until the final
                                ' EndTransaction or RollBack.
                                oConnectionFilialeRichiedente.BeginTransaction()
                                If OrdineRichiedenteIdDestAnagraficaFiliale Then ConnectionIdDestAnagraficaFiliale.BeginTransaction()
                                ' Updates every VENDITE row of the chosen order on the requester,
                                ' inside its transaction.
                                oConnectionFilialeRichiedente.ExecuteNonQuery("UPDATE VENDITE SET IDSTATO_AVANZAMENTO = 15 WHERE IDDOC = :pIDDOC", New Priradex.Data.clsParameters(":pIDDOC", IdDocOrdine), False)
                                ' Salvataggio ordine cliente sulla filiale destinataria
                                If OrdineRichiedenteIdDestAnagraficaFiliale Then
                                    oFrmWait.Message = "Salavtaggio Ordine Cliente filiale di destinazione..."
                                    oFrmWait.Title = "Ordine Cliente"
                                    oFrmWait.Show()
                                    ' Saves the built customer order inside the destination
                                    ' transaction. Its result replaces the flag, so a failed save
                                    ' skips printing and mailing and leads to rollback on both
                                    ' connections.
                                    FlgConnectFiliale = oDocDestNew.SaveDocumento(True, False)
                                    If Not FlgConnectFiliale Then
                                        oFrmWait.Hide()
                                        Application.DoEvents()
                                        BoxMsgBox.MessageExclamation("Impossibile creare l'Ordine Cliente sulla filiale di destinazione.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                                    End If
                                End If
                                oFrmWait.Show()
                                Application.DoEvents()

                                ' Stampa dell'Ordine a Fornitore della Filiale Richiedente
                                Dim nomefilepdf As String = ""
                                If FlgConnectFiliale Then
                                    oFrmWait.Message = "Stampa Ordine Richiedente..."
                                    oFrmWait.Title = "Stampa"
                                    Application.DoEvents()
                                    ' The PDF goes to the application folder, named after the
                                    ' order's IdDoc. The DocOrd1c prefix used for the customer
                                    ' order keeps the two files apart. The file is deleted after
                                    ' the mail step.
                                    nomefilepdf = Application.StartupPath & "\DocOrd2f" & oDocMitt.IdDoc.ToString.Trim & ".pdf"
                                    If PrintDocMovimentiMagazzino(oConnectionFilialeRichiedente, oDocMitt.IdDoc, nomefilepdf) Then
                                        oFrmWait.Hide()
                                        Application.DoEvents()
                                        ' Errors from the preview are swallowed, so a preview
                                        ' problem neither stops mailing nor changes the outcome.
                                        Try
                                            If nomefilepdf.Trim <> "" Then
                                                If IO.File.Exists(nomefilepdf) Then
                                                    libPrintDocuments.clsPdfDocument.PrintPreviewPdf(nomefilepdf)
                                                    FlgConnectFiliale = True
                                                End If
                                            End If
                                        Catch ex As Exception

                                        End Try
                                        oFrmWait.Show()
                                        Application.DoEvents()
                                        ' Spedizione della mail al richiedente
                                        If MailRichiedente.Trim <> "" Then
                                            ' Repeats SendDoc until it succeeds or the user
                                            ' declines to retry. On a decline, the second
                                            ' question's answer becomes the flag: No leads to
                                            ' rollback, Yes keeps the confirmation despite the
                                            ' unsent mail.
                                            Do
                                                oFrmWait.Message = "Spedizione documento via mail..."
                                                oFrmWait.Title = "Spedizione"
                                                oFrmWait.Show()
                                                Application.DoEvents()
                                                If SendDoc(ConnectionSede, oDocMitt.TipoDocumento.IdTipoDocumento, "Conferma Ordine Fornitore", "Ordine fornitore Confermato" & vbCrLf & "Attendere l'arrivo della merce.", MailRichiedente, nomefilepdf) Then
                                                    'raggiunto lo scopo -> SPEDIZIONE OK
                                                    Exit Do
                                                Else
                                                    oFrmWait.Hide()
                                                    Application.DoEvents()
                                                    If Not BoxMsgBox.Message("Spedizione mail non avvenuta, riprovare ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                                        FlgConnectFiliale = BoxMsgBox.Message("Spedizione mail non avvenuta." & vbCrLf & "Confermare comunque l'Ordine a Fornitore della filiale ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                                                        Exit Do
                                                    End If
                                                End If
                                            Loop
                                        Else
                                            ' A missing email is only reported. The flag stays
                                            ' True, so the confirmation still commits.
                                            oFrmWait.Hide()
                                            Application.DoEvents()
                                            BoxMsgBox.Message("Filiale richiedente senza riferimenti email." & vbCrLf & "Ordine a Fornitore della filiale confermato.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                                        End If
                                        oFrmWait.Show()
                                        Application.DoEvents()
                                        Try
                                            If IO.File.Exists(nomefilepdf) Then
                                                IO.File.Delete(nomefilepdf)
                                            End If
                                        Catch ex As Exception

                                        End Try
                                    Else
                                        oFrmWait.Hide()
                                        Application.DoEvents()
                                        ' A print failure is left to the user: answering No clears
                                        ' the flag and rolls back both connections.
                                        FlgConnectFiliale = BoxMsgBox.Message("Errore nella Stampa dell'Ordine a Fornitore della filiale." & vbCrLf & "Confermare comunque l'Ordine a Fornitore della filiale ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                                    End If
                                End If
                                oFrmWait.Show()
                                Application.DoEvents()

                                ' Stampa e spedizione dell'Ordine Cliente della Filiale destinataria
                                If FlgConnectFiliale Then
                                    If OrdineRichiedenteIdDestAnagraficaFiliale Then
                                        oFrmWait.Message = "Stampa Ordine Cliente sulla filiale di destinazione..."
                                        oFrmWait.Title = "Stampa"
                                        Application.DoEvents()
                                        ' IdDoc is read from the saved document, so the file name
                                        ' and print refer to the order just written on the
                                        ' destination.
                                        nomefilepdf = Application.StartupPath & "\DocOrd1c" & oDocDestNew.IdDoc.ToString.Trim & ".pdf"
                                        If PrintDocMovimentiMagazzino(ConnectionIdDestAnagraficaFiliale, oDocDestNew.IdDoc, nomefilepdf) Then
                                            oFrmWait.Hide()
                                            Application.DoEvents()
                                            Try
                                                If nomefilepdf.Trim <> "" Then
                                                    If IO.File.Exists(nomefilepdf) Then
                                                        libPrintDocuments.clsPdfDocument.PrintPreviewPdf(nomefilepdf)
                                                        FlgConnectFiliale = True
                                                    End If
                                                End If
                                            Catch ex As Exception

                                            End Try
                                            oFrmWait.Show()
                                            Application.DoEvents()
                                            ' Spedizione della mail al destinatario
                                            If MailDestinatario.Trim <> "" Then
                                                Do
                                                    oFrmWait.Message = "Spedizione documento via mail..."
                                                    oFrmWait.Title = "Spedizione"
                                                    oFrmWait.Show()
                                                    Application.DoEvents()
                                                    ' Mail is sent through the sede connection with the
                                                    ' destination document's type ID. The
                                                    ' retry-and-confirm pattern matches the requester
                                                    ' mail, and the final answer again sets the flag.
                                                    If SendDoc(ConnectionSede, oDocDestNew.TipoDocumento.IdTipoDocumento, "Nuovo Ordine cliente da altra filiale", "Nuovo Ordine cliente da altra filiale." & vbCrLf & "Inviare la merce al richiedente.", MailDestinatario, nomefilepdf) Then
                                                        'raggiunto lo scopo -> SPEDIZIONE OK
                                                        Exit Do
                                                    Else
                                                        oFrmWait.Hide()
                                                        Application.DoEvents()
                                                        If Not BoxMsgBox.Message("Spedizione mail non avvenuta, riprovare ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                                            FlgConnectFiliale = BoxMsgBox.Message("Spedizione mail non avvenuta." & vbCrLf & "Confermare comunque l'Ordine a Fornitore della filiale richiedente e l'Ordine Cliente della filiale di destinazione ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                                                            Exit Do
                                                        End If
                                                    End If
                                                Loop
                                                oFrmWait.Show()
                                                Application.DoEvents()
                                            Else
                                                oFrmWait.Hide()
                                                Application.DoEvents()
                                                BoxMsgBox.Message("Filiale destinataria senza riferimenti email." & vbCrLf & "Ordine Cliente della filiale detstinataria confermato.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                                            End If
                                            Try
                                                If IO.File.Exists(nomefilepdf) Then
                                                    IO.File.Delete(nomefilepdf)
                                                End If
                                            Catch ex As Exception

                                            End Try
                                        Else
                                            ' Declining here rolls back both the requester's
                                            ' status change and the destination's new order.
                                            FlgConnectFiliale = BoxMsgBox.Message("Errore nella Stampa dell'Ordine a Cliente della filiale." & vbCrLf & "Confermare comunque l'Ordine a Fornitore della filiale richiedente e l'Ordine Cliente della filiale di destinazione ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                                        End If
                                    End If
                                End If

                                oFrmWait.Close()
                                oFrmWait.Dispose()
                                Application.DoEvents()
                            End If
                        Catch ex As Exception
                            ' oFrmWaitCorrente may already be closed and disposed when the error
                            ' occurs after a stage finished, so IsDisposed is checked before
                            ' closing it.
                            If oFrmWaitCorrente IsNot Nothing AndAlso Not oFrmWaitCorrente.IsDisposed Then
                                oFrmWaitCorrente.Close()
                                oFrmWaitCorrente.Dispose()
                                Application.DoEvents()
                            End If
                            BoxMsgBox.MessageExclamation("Errore, impossibile procedere:" & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                            ' Any exception in the block forces the rollback path below.
                            FlgConnectFiliale = False
                        End Try

                        ' The requester's transaction is committed first, then the destination's.
                        ' The destination connection is closed and disposed on both paths, since
                        ' this routine opened it.
                        If FlgConnectFiliale Then
                            oConnectionFilialeRichiedente.EndTransaction()
                            If OrdineRichiedenteIdDestAnagraficaFiliale Then
                                ConnectionIdDestAnagraficaFiliale.EndTransaction()
                                ConnectionIdDestAnagraficaFiliale.Close()
                                ConnectionIdDestAnagraficaFiliale.Dispose()
                            End If
                        Else
                            oConnectionFilialeRichiedente.RollBack()
                            If OrdineRichiedenteIdDestAnagraficaFiliale Then
                                ConnectionIdDestAnagraficaFiliale.RollBack()
                                ConnectionIdDestAnagraficaFiliale.Close()
                                ConnectionIdDestAnagraficaFiliale.Dispose()
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Translates an ID between a branch database and the sede numbering through decode tables on
    ''' the given connection. Exactly one direction is used: IdSource &gt; 0 looks up by IDSOURCE
    ''' and returns IDFILIALE, otherwise it looks up IdFiliale by IDFILIALE and returns IDSOURCE.
    ''' LISTINO and LISTINI_ARTICOLI have their own tables. Every other table name uses
    ''' DECODE_FILIALE filtered by table and column name. Returns 0 when no row matches or the value
    ''' is NULL, and reads only the first matching row.
    ''' </summary>
    Private Function GetDecodeFiliale(ByVal Connection As Priradex.Data.IConnection, ByVal TableName As String, ByVal ColumnName As String, ByVal IdSource As Long, ByVal IdFiliale As Long) As Long
        Dim Valore As Long = 0
        Dim oSQL As New Text.StringBuilder
        Dim Rs As Priradex.Data.IRecordSet

        ' In the two dedicated branches, ColumnName is not used: the table alone determines which
        ' ID is being mapped.
        If TableName = "LISTINO" Then
            oSQL.Append("SELECT IDSOURCE, IDFILIALE FROM DECODE_FILIALE_IDPREZZO WHERE ")
            If IdSource > 0 Then
                oSQL.Append(" IDSOURCE = :pID")
            Else
                oSQL.Append(" IDFILIALE = :pID")
            End If

            ' IIf evaluates both arguments and returns Object. The chosen ID is the one matching
            ' the WHERE column built just above.
            Rs = Connection.ExecuteQuery(oSQL.ToString, New Priradex.Data.clsParameters(":pID", IIf(IdSource > 0, IdSource, IdFiliale)))
            If IdSource > 0 Then
                If Not Rs.EOF AndAlso Not Rs.Fields("IDFILIALE").IsNull Then
                    Valore = Rs.Fields("IDFILIALE").Value
                End If
            Else
                If Not Rs.EOF AndAlso Not Rs.Fields("IDSOURCE").IsNull Then
                    Valore = Rs.Fields("IDSOURCE").Value
                End If
            End If
            Rs.Close()
        ElseIf TableName = "LISTINI_ARTICOLI" Then
            oSQL.Append("SELECT IDSOURCE, IDFILIALE FROM DECODE_FILIALE_IDLISTINO WHERE ")
            If IdSource > 0 Then
                oSQL.Append(" IDSOURCE = :pID")
            Else
                oSQL.Append(" IDFILIALE = :pID")
            End If

            Rs = Connection.ExecuteQuery(oSQL.ToString, New Priradex.Data.clsParameters(":pID", IIf(IdSource > 0, IdSource, IdFiliale)))
            If IdSource > 0 Then
                If Not Rs.EOF AndAlso Not Rs.Fields("IDFILIALE").IsNull Then
                    Valore = Rs.Fields("IDFILIALE").Value
                End If
            Else
                If Not Rs.EOF AndAlso Not Rs.Fields("IDSOURCE").IsNull Then
                    Valore = Rs.Fields("IDSOURCE").Value
                End If
            End If
            Rs.Close()
        Else
            ' The table and column names are bound as parameters, because they select rows in
            ' DECODE_FILIALE rather than naming a table to query.
            oSQL.Append("SELECT IDSOURCE, IDFILIALE FROM DECODE_FILIALE WHERE TABLE_NAME = :pTABLE_NAME AND COLUMN_NAME = :pCOLUMN_NAME AND ")
            If IdSource > 0 Then
                oSQL.Append(" IDSOURCE = :pID")
            Else
                oSQL.Append(" IDFILIALE = :pID")
            End If

            Dim oPar As New Priradex.Data.clsParameters
            oPar.Add(":pTABLE_NAME", TableName)
            oPar.Add(":pCOLUMN_NAME", ColumnName)
            ' When both IDs are 0, the query searches IDFILIALE = 0. It normally finds nothing, so
            ' 0 is returned.
            oPar.Add(":pID", IIf(IdSource > 0, IdSource, IdFiliale))
            Rs = Connection.ExecuteQuery(oSQL.ToString, oPar)
            If Not Rs.EOF Then
                If IdSource > 0 Then
                    If Not Rs.Fields("IDFILIALE").IsNull Then
                        Valore = Rs.Fields("IDFILIALE").Value
                    End If
                Else
                    If Not Rs.Fields("IDSOURCE").IsNull Then
                        Valore = Rs.Fields("IDSOURCE").Value
                    End If
                End If
            End If
            Rs.Close()
        End If

        ' A result of 0 always means "not mapped". Callers compare it with 0 to decide whether to
        ' continue.
        Return Valore
    End Function

End Module
