' Runs the supplier-order screens for the OrdV_PAGATO_IN_NEGOZIO document type, creates price-list
' rows for an article, launches the sales unload and backs up or deletes the open provisional
' inventory. The two order procedures share process-wide loading flags: they save the two image
' flags on entry, switch images off and the listino archive on, and restore only the image flags
' on exit. Each procedure runs the same loop: a modal list form whose OK result decides whether a
' document form opens and whether the list comes back. CheckCreateListinoNew calls GetNewIDLISTINO
' only when the article has no usable listini_articoli entry, and it always inserts a new listino
' row. The two inventory routines both refill BACK_INVENTARIO_PROVVISORIO inside a transaction
' before doing anything else.
Imports Priradex.Data
Imports ClassiInterfaccia.BoxMsgBox
Imports ClassiArticolo.ClassiArticoli
Imports ClassiArticolo.ClassiArticoli.clsDocumento
Imports ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento
Imports Priradex.Tools

Partial Public Module MdlDocEntrataUscita


#Region "Vendita"

#Region "Ordine Fornitore"
    ''' <summary>
    ''' Shows the order list repeatedly until it is closed without OK. When FLG_ORDINI_PROVVISORI is
    ''' ABILITATO, a menu asked once per call chooses a progress state, which filters the list and
    ''' sets whether creating and annulling are allowed. The choice stays fixed for every reopening
    ''' of the list.
    ''' </summary>
    Public Sub OrdineFornitoreNEW(ByVal Connection As IConnection, oClientPc As ClassiInterfaccia.ClientPC)

        ' Keeps the current image-loading flags so they can be put back when the procedure ends,
        ' whichever branch it takes.
        Dim lLoadArticoloImage As Boolean = ClassiArticolo.ClassiArticoli.clsLoadArticoloImage.LoadArticoloImage
        Dim lLoadCategoriaArticoloImage As Boolean = ClassiArticolo.ClassiArticoli.clsLoadCategoriaArticoloImage.LoadCategoriaArticoloImage

        ' Article and category images are switched off for the whole session. The listino archive
        ' flag is set True and is left True after return.
        ClassiArticolo.ClassiArticoli.clsLoadArticoloImage.LoadArticoloImage = False
        ClassiArticolo.ClassiArticoli.clsLoadCategoriaArticoloImage.LoadCategoriaArticoloImage = False
        ClassiArticolo.ClassiArticoli.clsLoadArticoloListinoArchive.LoadArticoloListinoArchive = True

        ' If the document type is not enabled, only a message is shown, and the flags are still
        ' restored below.
        If clsTipoDocumento.TipoDocumentoAbilitato(DefTipiDocumento.OrdV_PAGATO_IN_NEGOZIO, Connection) Then
            ' With the provisional flag off, these defaults hold: the list opens at once, lFilter
            ' stays Nothing, and both creating and annulling are allowed.
            Dim lReOpen As Boolean = True
            Dim lFilter As frmListaDocumentiMagazzino.clsListaDocumentiFilter = Nothing
            Dim lAbilitaPerStatoAvanzamentoLoadDocument As Boolean = True
            Dim bAbilitaPerStatoAvanzamentoDeleteDocument As Boolean = True

            Dim lStatoAvanzamento As String
            ' Only the exact value ABILITATO turns the state menu on. Any other value skips it.
            If GetProprietaGenerale(Connection, "FLG_ORDINI_PROVVISORI", "DISABILITATO") = "ABILITATO" Then

                ' Creating stays blocked unless the user picks the archived-and-deleted state.
                ' That is the only Case that sets this back to True.
                lAbilitaPerStatoAvanzamentoLoadDocument = False
                Dim lListStatoAvanzamento As New Collection

                lFilter = New frmListaDocumentiMagazzino.clsListaDocumentiFilter
                lFilter.StatoAvanzamentoFilter = New frmListaDocumentiMagazzino.clsListaDocumentiFilterIdStatoAvanzamento(clsStatoAvanzamentoRigaDocumento.GetDescrStatoAvanzamento(clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Riportato_in_archivio_ed_eliminato), clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Riportato_in_archivio_ed_eliminato)

                ' Each option shows the state description and returns the enum member name through
                ' ToString. The Select Case below matches that same string.
                lListStatoAvanzamento.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu(clsStatoAvanzamentoRigaDocumento.GetDescrStatoAvanzamento(clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Riportato_in_archivio_ed_eliminato), clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Riportato_in_archivio_ed_eliminato.ToString))
                lListStatoAvanzamento.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu(clsStatoAvanzamentoRigaDocumento.GetDescrStatoAvanzamento(clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Ordine_provvisorio), clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Ordine_provvisorio.ToString))
                lListStatoAvanzamento.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu(clsStatoAvanzamentoRigaDocumento.GetDescrStatoAvanzamento(clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Importato_da_sito), clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Importato_da_sito.ToString))

                ' Abbandona returns EXIT. This jumps to NO_STATO_OK, which clears lReOpen, so the
                ' list is never shown.
                lListStatoAvanzamento.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Abbandona", "EXIT"))

                ' If the menu returns a value other than the four options, no Case matches. The
                ' list then opens with a fresh filter that has no state set here, creating stays
                ' blocked and annulling stays allowed.
                lStatoAvanzamento = ClassiInterfaccia.BoxMsgBox.MessageMenuFreeResult("Ordini", "Selezionare lo stato", lListStatoAvanzamento, True, Nothing)
                If lStatoAvanzamento = "EXIT" Then
                    GoTo NO_STATO_OK
                End If
                lReOpen = True

                lFilter = New frmListaDocumentiMagazzino.clsListaDocumentiFilter

                ' Archived-and-deleted allows both creating and annulling. Provisional and
                ' imported-from-site block annulling, and creating also stays blocked from above,
                ' so the list can then only be browsed.
                Select Case lStatoAvanzamento
                    Case clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Riportato_in_archivio_ed_eliminato.ToString
                        'Listato Ordini


                        lFilter.StatoAvanzamentoFilter = New frmListaDocumentiMagazzino.clsListaDocumentiFilterIdStatoAvanzamento(clsStatoAvanzamentoRigaDocumento.GetDescrStatoAvanzamento(clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Riportato_in_archivio_ed_eliminato), clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Riportato_in_archivio_ed_eliminato)

                        lAbilitaPerStatoAvanzamentoLoadDocument = True
                        bAbilitaPerStatoAvanzamentoDeleteDocument = True

                    Case clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Ordine_provvisorio.ToString

                        lFilter.StatoAvanzamentoFilter = New frmListaDocumentiMagazzino.clsListaDocumentiFilterIdStatoAvanzamento(clsStatoAvanzamentoRigaDocumento.GetDescrStatoAvanzamento(clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Ordine_provvisorio), clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Ordine_provvisorio)
                        bAbilitaPerStatoAvanzamentoDeleteDocument = False

                    Case clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Importato_da_sito.ToString

                        lFilter.StatoAvanzamentoFilter = New frmListaDocumentiMagazzino.clsListaDocumentiFilterIdStatoAvanzamento(clsStatoAvanzamentoRigaDocumento.GetDescrStatoAvanzamento(clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Importato_da_sito), clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Importato_da_sito)
                        bAbilitaPerStatoAvanzamentoDeleteDocument = False

                End Select
                ' Skips the EXIT label so that a chosen state keeps lReOpen True.
                GoTo OK_STATO
NO_STATO_OK:
                lReOpen = False
OK_STATO:
            End If

' Loop target for each reopening of the list. The form is rebuilt, but lFilter and both permission
' flags keep the values chosen before the first pass.
REOPEN:
            If lReOpen Then

                ' A fresh list form is built on every pass. lFilter is Nothing when provisional
                ' orders are off.
                Dim oForm As New frmListaDocumentiMagazzino(Connection, DefTipiDocumento.OrdV_PAGATO_IN_NEGOZIO, System.DateTime.MinValue, False, False, lFilter)
                oForm.PrintDocMagProvider = New mdlDocMovimentiMagazzino.clsPrintDocProvider()
                Dim iIdDocDel As Long = 0
                ' OK keeps the loop going. Any other result ends the procedure after this pass's
                ' cleanup.
                lReOpen = oForm.ShowDialog() = DialogResult.OK
                ' Read before the form is disposed, then handed to the new document form as its
                ' proposed date.
                Dim dataPropostaInserimentoOriginale As DateTime = oForm.DataPropostaInserimento
                If lReOpen Then
                    ' A value above zero means the user asked to annul that document. Zero means a
                    ' new order should be created.
                    iIdDocDel = oForm.IdDocSelectedDelete
                End If
                oForm.Close()
                oForm.Dispose()

                If lReOpen Then
                    If iIdDocDel > 0 Then

                        If bAbilitaPerStatoAvanzamentoDeleteDocument Then

                            ' Exceptions from confirming, annulling or printing are caught with no
                            ' message, and the list still reopens afterwards.
                            Try


                                ' Answering No does nothing, and the loop reopens the list.
                                If Message("Annullare l'ordine fornitore " & iIdDocDel.ToString & " ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then

                                    Dim oDocumentoDELETE As New clsDocumento(iIdDocDel, Connection)
                                    ' Only a True result from AnnullaDocumento leads to the
                                    ' success message and the print. False shows the error message
                                    ' instead.
                                    If oDocumentoDELETE.AnnullaDocumento(0, False) Then
                                        Message("Annullo dell'ordine fornitore terminata con successo.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)

                                        Dim SaverProvider As frmListaDocumentiMagazzino.IPrintDocMagProvider
                                        SaverProvider = New mdlDocMovimentiMagazzino.clsPrintDocProvider
                                        ' Prints the annulled document by its id through the same
                                        ' provider type the list form uses.
                                        SaverProvider.Print(Connection, oDocumentoDELETE.IdDoc)

                                    Else
                                        Message("Errore durante l'annullo dell' ordine fornitore.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                                    End If

                                End If
                            Catch ex As Exception

                            End Try
                        Else
                            ' Shown when the chosen state is provisional or imported-from-site.
                            Message("Operazione non consentita.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                        End If

                    Else
                        If lAbilitaPerStatoAvanzamentoLoadDocument Then

                            ' The wait form is shown and DoEvents lets it paint before the slower
                            ' setup of the document form.
                            Dim oFormWait As New ClassiInterfaccia.frmWaitMessage
                            oFormWait.Title = "Caricamento"
                            oFormWait.Message = "Caricamento..."
                            oFormWait.Show()
                            Application.DoEvents()

                            Dim oFormDoc As New frmDocMagazzino(Connection)

                            ' Id 0 creates a new document. It uses the purchase price list by
                            ' default, Mittente is anagrafica 1, and both recipients are empty.
                            ' OrdineFornitore assigns these roles the other way round.
                            ' CheckCreateListinoNew reads Documento.Mittente, so it needs the
                            ' layout used here.
                            Dim oDocument As New clsDocumento(0, Connection)
                            oDocument.TipoDocumento = New clsTipoDocumento(DefTipiDocumento.OrdV_PAGATO_IN_NEGOZIO, Connection)
                            oDocument.IdTipoListinoDefault = clsTipoListino.DefTipiListino.Listino_Acquisto
                            oDocument.Mittente = New clsAnagrafica(1, Connection)
                            oDocument.Destinatario = Nothing
                            oDocument.DestinatarioMerce = Nothing


                            oDocument.Valuta = clsValuta.GetValutaDefault(Connection)

                            ' GetSysdate is called twice, so DataIns and DataDocumento come from
                            ' two separate reads.
                            oDocument.DataIns = GetSysdate(Connection)
                            oDocument.DataDocumento = GetSysdate(Connection)
                            oFormDoc.Documento = oDocument
                            Dim oSaver As New clsSaverProviderOrdineFornitore
                            ' The chosen state is passed to the saver only when the menu set a
                            ' filter with a state. Otherwise the saver's state is left unset.
                            If Not lFilter Is Nothing Then
                                If Not lFilter.StatoAvanzamentoFilter Is Nothing Then
                                    oSaver.StatoAvanzamentoSaveOrdineFornitore = New clsStatoAvanzamentoRigaDocumento(lFilter.StatoAvanzamentoFilter.IdStatoAvanzamento, Connection)
                                End If
                            End If
                            oFormDoc.SaverProvider = oSaver

                            ' Called first with Nothing, which is DateTime.MinValue for a Date in
                            ' VB, and then with the date taken from the list form.
                            oFormDoc.SetDataProposta(Nothing)
                            oFormDoc.SetDataProposta(dataPropostaInserimentoOriginale)

                            ' The wait form is removed just before the modal document form opens,
                            ' so the two are never shown together.
                            oFormWait.Close()
                            oFormWait.Dispose()
                            Application.DoEvents()
                            oFormDoc.ShowDialog()
                            oFormDoc.Close()
                            oFormDoc.Dispose()
                        Else
                            Message("Operazione non consentita.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)

                        End If

                    End If

                End If

                ' Repeats from REOPEN after every OK pass, whether an order was annulled, created
                ' or refused.
                If lReOpen Then
                    GoTo REOPEN
                End If
            End If

        Else
            Message("Nessun documento ordine abilitato.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
        End If

        ' Puts back only the two image flags saved on entry.
        ClassiArticolo.ClassiArticoli.clsLoadArticoloImage.LoadArticoloImage = lLoadArticoloImage
        ClassiArticolo.ClassiArticoli.clsLoadCategoriaArticoloImage.LoadCategoriaArticoloImage = lLoadCategoriaArticoloImage
    End Sub

    ''' <summary>
    ''' Runs the same list loop with no state menu, no filter and no annul path. Every OK opens a
    ''' new order form, and any other result ends the loop.
    ''' </summary>
    Public Sub OrdineFornitore(ByVal Connection As IConnection)

        Dim lLoadArticoloImage As Boolean = ClassiArticolo.ClassiArticoli.clsLoadArticoloImage.LoadArticoloImage
        Dim lLoadCategoriaArticoloImage As Boolean = ClassiArticolo.ClassiArticoli.clsLoadCategoriaArticoloImage.LoadCategoriaArticoloImage

        ClassiArticolo.ClassiArticoli.clsLoadArticoloImage.LoadArticoloImage = False
        ClassiArticolo.ClassiArticoli.clsLoadCategoriaArticoloImage.LoadCategoriaArticoloImage = False
        ClassiArticolo.ClassiArticoli.clsLoadArticoloListinoArchive.LoadArticoloListinoArchive = True

        If clsTipoDocumento.TipoDocumentoAbilitato(DefTipiDocumento.OrdV_PAGATO_IN_NEGOZIO, Connection) Then
            Dim lReOpen As Boolean = True
            While lReOpen
                ' The filter argument is Nothing, so the list is never limited by a state.
                Dim oForm As New frmListaDocumentiMagazzino(Connection, DefTipiDocumento.OrdV_PAGATO_IN_NEGOZIO, System.DateTime.MinValue, False, False, Nothing)
                ' The While condition is re-checked with this result, so closing the list without
                ' OK ends the loop right after cleanup.
                lReOpen = oForm.ShowDialog() = DialogResult.OK
                Dim dataPropostaInserimentoOriginale As DateTime = oForm.DataPropostaInserimento
                oForm.Close()
                oForm.Dispose()

                If lReOpen Then
                    Dim oFormWait As New ClassiInterfaccia.frmWaitMessage
                    oFormWait.Title = "Caricamento"
                    oFormWait.Message = "Caricamento..."
                    oFormWait.Show()
                    Application.DoEvents()

                    Dim oFormDoc As New frmDocMagazzino(Connection)

                    Dim oDocument As New clsDocumento(0, Connection)
                    oDocument.TipoDocumento = New clsTipoDocumento(DefTipiDocumento.OrdV_PAGATO_IN_NEGOZIO, Connection)
                    oDocument.IdTipoListinoDefault = clsTipoListino.DefTipiListino.Listino_Acquisto
                    ' Unlike OrdineFornitoreNEW, Mittente is left Nothing and both recipients are
                    ' anagrafica 1. DataIns and DataDocumento are not set here.
                    oDocument.Mittente = Nothing
                    oDocument.Destinatario = New clsAnagrafica(1, Connection)
                    oDocument.DestinatarioMerce = New clsAnagrafica(1, Connection)
                    oDocument.Valuta = clsValuta.GetValutaDefault(Connection)

                    oFormDoc.Documento = oDocument
                    oFormDoc.SaverProvider = New clsSaverProviderOrdineFornitore

                    oFormDoc.SetDataProposta(Nothing)
                    ' Same two-step proposed-date call as in OrdineFornitoreNEW.
                    oFormDoc.SetDataProposta(dataPropostaInserimentoOriginale)

                    oFormWait.Close()
                    oFormWait.Dispose()
                    Application.DoEvents()
                    oFormDoc.ShowDialog()
                    oFormDoc.Close()
                    oFormDoc.Dispose()
                End If
            End While
        Else
            Message("Nessun documento ordine abilitato.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
        End If

        ClassiArticolo.ClassiArticoli.clsLoadArticoloImage.LoadArticoloImage = lLoadArticoloImage
        ClassiArticolo.ClassiArticoli.clsLoadCategoriaArticoloImage.LoadCategoriaArticoloImage = lLoadCategoriaArticoloImage
    End Sub
    ''' <summary>
    ''' Finds the article's listini_articoli entry for the document's Mittente and default
    ''' price-list type, and creates it when missing. It then always inserts one new listino price
    ''' row copied from oListino. The new price is added to the entry in memory and returned with
    ''' its IdPrezzo.
    ''' </summary>
    Private Function CheckCreateListinoNew(ByVal Documento As clsDocumento, ByRef oArticolo As clsArticolo, ByVal oListino As ClassiArticolo.ClassiArticoli.clsListino) As clsListino
        Dim cSQL As String = ""
        Dim oNewListino As clsListino = Nothing
        Dim oNewListinoInsert As clsListinoArticolo = Nothing
        ' The first matching entry wins. Entries with no TipoListino are passed over, and
        ' Documento.Mittente must not be Nothing.
        For Each oListinoInsert As clsListinoArticolo In oArticolo.ListiniArticolo
            If oListinoInsert.IdAnagrafica = Documento.Mittente.IdAnagrafica Then
                If Not oListinoInsert.TipoListino Is Nothing Then
                    If oListinoInsert.TipoListino.IdTipoListino = Documento.IdTipoListinoDefault Then
                        oNewListinoInsert = oListinoInsert
                        Exit For
                    End If
                End If
            End If
        Next
        ' A match whose IdListino is 0 counts as missing. A new entry is created and added, and
        ' the zero-id entry stays in the collection.
        If oNewListinoInsert Is Nothing OrElse oNewListinoInsert.IdListino = 0 Then
            ' When the GetNewIDLISTINO query fails, its exception reaches the caller and nothing is inserted.
            oNewListinoInsert = New clsListinoArticolo(GetNewIDLISTINO(Documento.Connection), Documento.IdTipoListinoDefault, Documento.Mittente.IdAnagrafica, 0, Documento.Valuta.IdValuta, Documento.Connection)
            ' The row is written with idvariante 0 and the currency of the document.
            oNewListinoInsert.IdArticolo = oArticolo.IdArticolo
            cSQL = "insert into listini_articoli"
            cSQL &= " ("
            cSQL &= " idlistino,"
            cSQL &= " idarticolo,"
            cSQL &= " idanagrafica,"
            cSQL &= " idtipo_listino,"
            cSQL &= " idvariante,"
            cSQL &= " idvaluta"
            cSQL &= " )"
            cSQL &= " values"
            cSQL &= " ("
            cSQL &= " " & oNewListinoInsert.IdListino.ToString & ","
            cSQL &= " " & oNewListinoInsert.IdArticolo.ToString & ","
            cSQL &= " " & oNewListinoInsert.IdAnagrafica.ToString & ","
            cSQL &= " " & oNewListinoInsert.TipoListino.IdTipoListino.ToString & ","
            cSQL &= " 0,"
            ' Single quotes in the currency id are doubled so the string literal stays valid SQL.
            cSQL &= " '" & oNewListinoInsert.Valuta.IdValuta.Replace("'", "''") & "'"
            cSQL &= " )"

            Try
                ' A failure in logging is ignored, so it cannot stop the insert that follows.
                ClassiArticolo.ClassiArticoli.clsListino.LogCambioListino(Documento.Connection, "MdlDocEntrataUscita.CheckCreateListinoNew (LISTINO) cSQ = " & cSQL, Nothing)

            Catch ex As Exception

            End Try

            Documento.Connection.ExecuteNonQuery(cSQL, False)

            ' Adding the new entry in memory lets a later call with the same article and Mittente
            ' find it. For example, a second price for that article reuses this IdListino instead
            ' of inserting another listini_articoli row.
            oArticolo.ListiniArticolo.Add(oNewListinoInsert)
        End If

        ' The price is copied from oListino, and only QtaUni and Lordo are set here before the
        ' values are written.
        oNewListino = New clsListino(oListino)

        oNewListino.QtaUni = 1
        oNewListino.Lordo = oListino.Lordo
        cSQL = "insert into listino "
        cSQL &= " ("
        cSQL &= " idstato,"
        cSQL &= " idlistino,"
        cSQL &= " imponibile,"
        cSQL &= " idiva,"
        cSQL &= " importo,"
        cSQL &= " val_iva,"
        cSQL &= " qta_min,"
        cSQL &= " qta_max,"
        cSQL &= " qta_uni,"
        cSQL &= " prezzo_variabile,"
        cSQL &= " inizio_idprezzo,"
        cSQL &= " fine_idprezzo"

        cSQL &= " )"
        cSQL &= " values"
        cSQL &= " ("
        ' The written values are: idstato 0, qta_min and qta_max null, qta_uni 1, prezzo_variabile
        ' 0, start of validity at the database sysdate, and no end.
        cSQL &= " " & 0 & ","
        cSQL &= " " & oNewListinoInsert.IdListino.ToString & ","
        ' Amounts are formatted with the current culture, so a decimal comma is turned into a
        ' point for SQL. For example, 12,5 is written as 12.5. Imponibile and val_iva are both
        ' derived from the gross price through the VAT object.
        cSQL &= " " & oNewListino.Iva.CalcImponibile(oListino.Lordo, -1).ToString.Replace(",", ".") & ","
        cSQL &= " " & oNewListino.Iva.IdIva.ToString & ","
        cSQL &= " " & oNewListino.Lordo.ToString.Replace(",", ".") & ","
        cSQL &= " " & oNewListino.Iva.ScorporoIva(oNewListino.Lordo, -1).ToString.Replace(",", ".") & ","
        cSQL &= " null,"
        cSQL &= " null,"
        cSQL &= " " & 1 & ","
        cSQL &= " " & 0 & ","
        cSQL &= " " & "sysdate" & ","
        cSQL &= " " & "null"

        cSQL &= " )"

        Try
            ClassiArticolo.ClassiArticoli.clsListino.LogCambioListino(Documento.Connection, "MdlDocEntrataUscita.CheckCreateListinoNew (LISTINO) cSQ = " & cSQL, oNewListino)

        Catch ex As Exception

        End Try

        ' The ExecuteNonQuery overload given the column name IDPREZZO returns a value. That value
        ' is converted to Long and stored as the id of the new price.
        oNewListino.IdPrezzo = Convert.ToInt64(Documento.Connection.ExecuteNonQuery(cSQL, "IDPREZZO", False))

        ' Keeps the in-memory article in step with the rows just inserted.
        oNewListinoInsert.Listini.Add(oNewListino)

        Return oNewListino
    End Function

    ''' <summary>
    ''' Takes the next value of seq_idlistino, so every call uses up a number even if the id is
    ''' never inserted. Returns 1 when no row or a null comes back, and passes on any exception from the query.
    ''' </summary>
    Private Function GetNewIDLISTINO(ByVal Connection As IConnection) As Long
        Dim iRet As Long = 0
        Try
            Dim cSQL As String = "select seq_idlistino.nextval as idlistino from dual"

            ' nextval on a sequence and the dual table are Oracle syntax.
            Dim oRS As IRecordSet = Connection.ExecuteQuery(cSQL)
            If Not oRS.EOF Then
                If Not oRS.Fields("idlistino").IsNull Then
                    iRet = CType(oRS.Fields("idlistino").Value, Long)
                Else
                    iRet = 1
                End If
            Else
                iRet = 1
            End If
            oRS.Close()
        Catch ex As Exception
            ' Throw with no argument rethrows the exception with its original stack trace.
            Throw
        End Try
        Return iRet
    End Function

    ''' <summary>
    ''' Returns True only when the unload form closes with OK. Every refusal shows a message and
    ''' returns False. The three loading flags are set True here and are not restored.
    ''' </summary>
    Public Function ScaricoVendite(ByVal Connection As IConnection, ByVal lCheckScaricoAbilitato As Boolean, ByVal ScaricoFinoAllaData As Date, ByVal lCreateEntrataMerceAutomatica As Boolean) As Boolean

        Dim lScaricata As Boolean = False
        ClassiArticolo.ClassiArticoli.clsLoadArticoloImage.LoadArticoloImage = True
        ClassiArticolo.ClassiArticoli.clsLoadCategoriaArticoloImage.LoadCategoriaArticoloImage = True
        ClassiArticolo.ClassiArticoli.clsLoadArticoloListinoArchive.LoadArticoloListinoArchive = True


        Dim cSQL As String
        Dim oRS As IRecordSet
        Dim lDoscarico As Boolean = True
        ' The property is checked only when the caller asks for it. When no FLG_SCARICO_VENDITE
        ' row exists, the unload stays enabled.
        If lCheckScaricoAbilitato Then

            'abilitazione scarico
            cSQL = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'FLG_SCARICO_VENDITE'"
            oRS = Connection.ExecuteQuery(cSQL)
            If Not oRS.EOF Then
                ' Any stored value other than ABILITATO, for example DISABILITATO, blocks the
                ' unload.
                If oRS.Fields("valore").Value.ToString <> "ABILITATO" Then
                    lDoscarico = False
                End If
            End If
            oRS.Close()
        End If
        If Not lDoscarico Then
            Message("Scarico Vendite Disabilitato.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
            Return lScaricata
        End If
        ' An open provisional inventory blocks the unload even when the flag allows it.
        If clsTipoDocumento.GetIdDocInventarioProvvosorioAperto(Connection) > 0 Then
            Message("Inventario Provvisorio aperto. Confermare l'Inventario Definivito prima di procedere.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
            Return lScaricata
        End If

        ' The cut-off date and the automatic goods-in option are passed straight to the form.
        Dim oFrm As New frmScaricoVendite(Connection, ScaricoFinoAllaData, lCreateEntrataMerceAutomatica)

        If oFrm.ShowDialog() = DialogResult.OK Then
            lScaricata = True
        End If

        oFrm.Close()
        oFrm.Dispose()

        Return lScaricata
    End Function

    ''' <summary>
    ''' Replaces the whole backup table with the QTA_CONTATA values of the open provisional inventory,
    ''' so it only ever holds one inventory. Does nothing when none is open; an error rolls back and
    ''' reaches the caller.
    ''' </summary>
    Public Sub BackupQtaContateInventarioProvvisorio(ByVal Connection As IConnection)
        Try
            Dim lIdDocInventatioProv As Long = clsTipoDocumento.GetIdDocInventarioProvvosorioAperto(Connection)


            If lIdDocInventatioProv > 0 Then
                Dim cSQL As Object = ""
                ' The delete and the insert share one transaction, so a failed insert rolls back
                ' the delete and the previous backup is kept.
                Connection.BeginTransaction()

                cSQL = "delete from BACK_INVENTARIO_PROVVISORIO"
                Connection.ExecuteNonQuery(cSQL, False)

                cSQL = "insert into BACK_INVENTARIO_PROVVISORIO select IDARTICOLO, QTA_CONTATA, IDCAT_GIACENZA from INVENTARIO_PROVVISORIO where IDINVENTARIO = :pIDDOC"
                Connection.ExecuteNonQuery(cSQL, New clsParameters(":pIDDOC", lIdDocInventatioProv), False)

                Connection.EndTransaction()
            End If
        Catch ex As Exception
            ' The rollback runs only when a transaction exists, because an error can come before
            ' BeginTransaction, for example while looking up the inventory id.
            If Not Connection.GetOtransaction() Is Nothing Then Connection.RollBack()
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Backs up QTA_CONTATA, then deletes the open provisional inventory and its linked
    ''' rows in one transaction. Returns True only when an inventory was open and every statement
    ''' ran without an exception.
    ''' </summary>
    Public Function EliminaInventarioProvvisorioAperto(ByVal Connection As IConnection) As Boolean
        Dim lEliminato As Boolean = False
        Try
            Dim lIdDocInventatioProv As Long = clsTipoDocumento.GetIdDocInventarioProvvosorioAperto(Connection)


            If lIdDocInventatioProv > 0 Then
                Dim rowCount As Decimal

                Dim cSQL As Object = ""
                Connection.BeginTransaction()

                ' The same backup as BackupQtaContateInventarioProvvisorio, written inline so that
                ' it commits or rolls back together with the deletes below.
                cSQL = "delete from BACK_INVENTARIO_PROVVISORIO"
                Connection.ExecuteNonQuery(cSQL, False)

                cSQL = "insert into BACK_INVENTARIO_PROVVISORIO select IDARTICOLO, QTA_CONTATA, IDCAT_GIACENZA from INVENTARIO_PROVVISORIO where IDINVENTARIO = :pIDDOC"
                rowCount = Connection.ExecuteNonQuery(cSQL, New clsParameters(":pIDDOC", lIdDocInventatioProv), False)


                ' Rows are removed from child to parent. MOVIMENTI_PROV and PAGAMENTI are selected
                ' through VENDITE and SCADENZE, so those tables must still hold their rows when
                ' these deletes run.
                cSQL = "delete from MOVIMENTI_PROV where IDVEND in (select IDVEND from VENDITE where IDDOC = :pIDDOC)"
                rowCount = Connection.ExecuteNonQuery(cSQL, New clsParameters(":pIDDOC", lIdDocInventatioProv), False)

                cSQL = "delete from VENDITE where IDDOC = :pIDDOC"
                rowCount = Connection.ExecuteNonQuery(cSQL, New clsParameters(":pIDDOC", lIdDocInventatioProv), False)

                cSQL = "delete from PAGAMENTI where IDSCAD IN (select IDSCAD FROM SCADENZE WHERE IDDOC = :pIDDOC)"
                rowCount = Connection.ExecuteNonQuery(cSQL, New clsParameters(":pIDDOC", lIdDocInventatioProv), False)

                cSQL = "delete from SCADENZE where IDDOC = :pIDDOC"
                rowCount = Connection.ExecuteNonQuery(cSQL, New clsParameters(":pIDDOC", lIdDocInventatioProv), False)

                ' The document row goes before its INVENTARIO_PROVVISORIO rows. All of these
                ' deletes use the same id.
                cSQL = "delete from DOCUMENTI where IDDOC = :pIDDOC"
                rowCount = Connection.ExecuteNonQuery(cSQL, New clsParameters(":pIDDOC", lIdDocInventatioProv), False)
                cSQL = "delete from INVENTARIO_PROVVISORIO where IDINVENTARIO = :pIDDOC"
                rowCount = Connection.ExecuteNonQuery(cSQL, New clsParameters(":pIDDOC", lIdDocInventatioProv), False)
                Connection.EndTransaction()

                lEliminato = True
            End If
        Catch ex As Exception
            ' Unlike the backup routine, the exception is not rethrown. The caller sees only the
            ' False result.
            If Not Connection.GetOtransaction() Is Nothing Then Connection.RollBack()
        End Try
        Return lEliminato
    End Function
#End Region
#End Region


End Module
