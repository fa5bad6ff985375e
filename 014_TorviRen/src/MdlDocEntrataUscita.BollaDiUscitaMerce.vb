' Runs a repeating goods-exit workflow: each pass builds a menu of the enabled exit document
' types, shows the warehouse document list for the chosen type, and can then open a new,
' pre-filled document entry form. When the "FLG_USCITA_SU_ORDINE" client property is "ABILITATO",
' a sales order must be picked first, and its articles are imported into the new document. Article
' and category image loading is switched off while the loop runs and put back afterwards; archive
' price-list loading is set to True and left that way. The loop ends when the user abandons the
' menu or no exit type is enabled.
Imports Priradex.Data
Imports TorviRen.mdlDocMovimentiMagazzino

Partial Public Module MdlDocEntrataUscita

    ''' <summary>
    ''' DaSede is passed to the list form, and when True no new document is ever opened.
    ''' dDataPropostaInserimentoDaInventario is only the fallback proposed date.
    ''' </summary>
    Public Sub BollaDiUscitaMerce(ByVal Connection As IConnection, dDataPropostaInserimentoDaInventario As Date, oClientPc As ClassiInterfaccia.ClientPC, Optional DaSede As Boolean = False)
        ' The current image-loading flags are saved so that they can be restored once the loop
        ' ends.
        Dim FlgLoadArticoloImageOLD As Boolean = ClassiArticolo.ClassiArticoli.clsLoadArticoloImage.LoadArticoloImage
        Dim FlgLoadCategoriaArticoloImageOLD As Boolean = ClassiArticolo.ClassiArticoli.clsLoadCategoriaArticoloImage.LoadCategoriaArticoloImage
        ClassiArticolo.ClassiArticoli.clsLoadArticoloImage.LoadArticoloImage = False
        ClassiArticolo.ClassiArticoli.clsLoadCategoriaArticoloImage.LoadCategoriaArticoloImage = False
        ClassiArticolo.ClassiArticoli.clsLoadArticoloListinoArchive.LoadArticoloListinoArchive = True

        ' Declared outside the loop, so its value carries over between passes. It starts as
        ' DOC_USCITA, and a menu result that matches no case keeps the previous type.
        Dim TipoDocDefault As ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.DOC_USCITA
        Dim OpenDocMagazzinoForm As Boolean = True
        Do While (OpenDocMagazzinoForm)
            ' The menu is rebuilt on every pass, so a type enabled or disabled on the connection
            ' is picked up the next time round.
            Dim clPairB As New Collection
            If ClassiArticolo.ClassiArticoli.clsTipoDocumento.TipoDocumentoAbilitato(ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.DOC_USCITA_DANNEGGIATA_SCADUTA, Connection) Then clPairB.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Merce Scaduta/Danni", ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.DOC_USCITA_DANNEGGIATA_SCADUTA.ToString))
            If ClassiArticolo.ClassiArticoli.clsTipoDocumento.TipoDocumentoAbilitato(ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.DOC_TRASFERIMENTO, Connection) Then clPairB.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Trasferimento", ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.DOC_TRASFERIMENTO.ToString))
            If ClassiArticolo.ClassiArticoli.clsTipoDocumento.TipoDocumentoAbilitato(ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.DOC_USCITA, Connection) Then clPairB.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Uscita incondizionata", ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.DOC_USCITA.ToString))

            ' With no enabled type, only the exit option would remain, so a message is shown and
            ' the loop stops.
            If clPairB.Count > 0 Then
                clPairB.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Abbandona", "EXIT"))

                Dim Results As String
                Results = ClassiInterfaccia.BoxMsgBox.MessageMenuFreeResult("Uscita Merce", "Selezionare il tipo di uscita", clPairB, True, Nothing)
                ' An empty result or "EXIT" falls to the Else branch, which ends the loop.
                If Results.TrimEnd <> "" AndAlso Results <> "EXIT" Then

                    Dim okOpenDocEnteredForm As Boolean = True

                    Select Case Results
                        Case ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.DOC_USCITA_DANNEGGIATA_SCADUTA.ToString
                            TipoDocDefault = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.DOC_USCITA_DANNEGGIATA_SCADUTA
                        Case ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.DOC_TRASFERIMENTO.ToString
                            TipoDocDefault = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.DOC_TRASFERIMENTO
                        Case ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.DOC_INVENTARIO_DEFINITIVO.ToString
                            TipoDocDefault = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.DOC_INVENTARIO_DEFINITIVO
                        Case ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.DOC_USCITA.ToString
                            TipoDocDefault = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.DOC_USCITA
                    End Select
IniziaUscita:
                    Dim oFrmDocListe As New frmListaDocumentiMagazzino(Connection, TipoDocDefault, dDataPropostaInserimentoDaInventario, DaSede, False, Nothing)
                    oFrmDocListe.PrintDocMagProvider = New clsPrintDocProvider
                    ' Only OK allows a document to be opened. The proposed date is read from the
                    ' form before it is closed and released.
                    okOpenDocEnteredForm = (oFrmDocListe.ShowDialog = DialogResult.OK)
                    Dim DataPropostaInserimento As Date = oFrmDocListe.DataPropostaInserimento
                    oFrmDocListe.Close()
                    oFrmDocListe = Nothing

                    ' With DaSede True, or when the list is cancelled, the pass ends here and the
                    ' menu is shown again.
                    If okOpenDocEnteredForm AndAlso DaSede = False Then
                        ' An open provisional inventory blocks any exit. The GoTo skips to the end
                        ' of the loop body, so the menu comes back without opening anything.
                        If ClassiArticolo.ClassiArticoli.clsTipoDocumento.GetIdDocInventarioProvvosorioAperto(Connection) > 0 Then
                            ClassiInterfaccia.BoxMsgBox.Message("Inventario Provvisorio aperto. Confermare l'Inventario Definivito prima di procedere.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                            GoTo LoopOpenNextDoc
                        End If

                        Dim IdDocSelected As Long = 0
                        ' A missing property reads as "DISABILITATO". Only the exact value
                        ' "ABILITATO" turns on order-based exits.
                        If oClientPc.ProprietaGenerali.GetProprieta("FLG_USCITA_SU_ORDINE", "DISABILITATO") = "ABILITATO" Then
                            ' This covers all three types the menu can offer, so with the property
                            ' on, every menu choice needs a sales order.
                            If TipoDocDefault = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.DOC_USCITA OrElse (TipoDocDefault = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.DOC_TRASFERIMENTO Or TipoDocDefault = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.DOC_USCITA_DANNEGGIATA_SCADUTA) Then

                                ClassiInterfaccia.BoxMsgBox.MessageInfo("Selezionare un ordine cliente.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                                Dim oFilterListaDocumentiMagazzino As New frmListaDocumentiMagazzino.clsListaDocumentiFilter
                                ' Restricts the order list to orders in the ORDINE_A_CARICO
                                ' progress state.
                                oFilterListaDocumentiMagazzino.StatoAvanzamentoFilter = New frmListaDocumentiMagazzino.clsListaDocumentiFilterIdStatoAvanzamento(ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento.GetDescrStatoAvanzamento(ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.ORDINE_A_CARICO), ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.ORDINE_A_CARICO)

                                oFrmDocListe = New frmListaDocumentiMagazzino(Connection, ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.DOC_ORDINE_VENDITA, Nothing, False, True, oFilterListaDocumentiMagazzino)
                                oFrmDocListe.PrintDocMagProvider = New clsPrintDocProvider
                                ' The selection counts only if the dialog returns OK and a
                                ' document id above zero. Otherwise no document is opened and the
                                ' loop returns to the menu.
                                okOpenDocEnteredForm = (oFrmDocListe.ShowDialog = DialogResult.OK AndAlso oFrmDocListe.IdDocSelected > 0)
                                If okOpenDocEnteredForm Then
                                    IdDocSelected = oFrmDocListe.IdDocSelected
                                End If
                                oFrmDocListe.Close()
                                oFrmDocListe = Nothing
                            End If
                        Else
                            ' With the property off, no order is needed, so the document always
                            ' opens.
                            okOpenDocEnteredForm = True
                        End If

                        If okOpenDocEnteredForm Then
                            ' The wait message is shown, and DoEvents lets it paint before the
                            ' slower form and document loading below.
                            Dim oFrmWaitMessage As New ClassiInterfaccia.frmWaitMessage With {.Title = "Caricamento", .Message = "Caricamento..."}
                            oFrmWaitMessage.Show()
                            Application.DoEvents()

                            Dim oFrmClass As frmDocMagazzino = New frmDocMagazzino(Connection)
                            ' Id 0 builds a new document. Its type comes from the menu choice, and
                            ' sender, receiver and goods recipient are all filled from anagrafica
                            ' record 1, with the default currency.
                            Dim oDoc As New ClassiArticolo.ClassiArticoli.clsDocumento(0, Connection)
                            oDoc.TipoDocumento = New ClassiArticolo.ClassiArticoli.clsTipoDocumento(TipoDocDefault, Connection)
                            oDoc.IdTipoListinoDefault = 1
                            oDoc.Mittente = New ClassiArticolo.ClassiArticoli.clsAnagrafica(1, Connection)
                            oDoc.Destinatario = New ClassiArticolo.ClassiArticoli.clsAnagrafica(1, Connection)
                            oDoc.DestinatarioMerce = New ClassiArticolo.ClassiArticoli.clsAnagrafica(1, Connection)
                            oDoc.Valuta = ClassiArticolo.ClassiArticoli.clsValuta.GetValutaDefault(Connection)
                            oFrmClass.Documento = oDoc

                            ' Saving is delegated to a provider specific to goods exits.
                            oFrmClass.SaverProvider = New clsSaverProviderUscitaMerce

                            ' The proposed date is cleared first, then set in this order: the list
                            ' form's date if it has one, else the inventory date, else left
                            ' cleared. For example, if the list form returns no date and an
                            ' inventory date was passed in, the inventory date is used.
                            oFrmClass.SetDataProposta(Nothing)
                            If DataPropostaInserimento = Nothing Then
                                If dDataPropostaInserimentoDaInventario <> Nothing Then
                                    oFrmClass.SetDataProposta(dDataPropostaInserimentoDaInventario)
                                End If
                            Else
                                oFrmClass.SetDataProposta(DataPropostaInserimento)
                            End If
                            ' IdDocSelected stays 0 unless an order was chosen, so articles are
                            ' imported only on the order-based path.
                            If IdDocSelected > 0 Then
                                oFrmClass.ImportArticoliDaAltroDocumento(IdDocSelected, True, False)
                            End If
                            ' The wait message is closed before the modal entry form appears, so
                            ' it does not stay on screen behind it.
                            oFrmWaitMessage.Close()
                            oFrmWaitMessage = Nothing
                            Application.DoEvents()

                            ' The entry form is modal. After it closes, the loop rebuilds and
                            ' shows the exit-type menu again.
                            oFrmClass.ShowDialog()
                            oFrmClass.Close()
                            oFrmClass = Nothing
                        End If
                    End If
                Else
                    OpenDocMagazzinoForm = False
                End If
            Else
                ClassiInterfaccia.BoxMsgBox.Message("Nessun documento di uscita abilitato.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                OpenDocMagazzinoForm = False
            End If
LoopOpenNextDoc:
        Loop
        ' The image flags saved at the start are put back. This runs only when the loop ends
        ' normally, after abandon or when no type is enabled.
        ClassiArticolo.ClassiArticoli.clsLoadArticoloImage.LoadArticoloImage = FlgLoadArticoloImageOLD
        ClassiArticolo.ClassiArticoli.clsLoadCategoriaArticoloImage.LoadCategoriaArticoloImage = FlgLoadCategoriaArticoloImageOLD
    End Sub

End Module
