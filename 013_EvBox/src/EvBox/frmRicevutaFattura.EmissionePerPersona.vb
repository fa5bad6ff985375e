' Turns each pending per-person entry into its own saved document with one line for a configured
' article, then pays it, numbers it, optionally sends it through invoicing modules and prints it
' on the printer chosen by document type and printer model. The pending list is consumed from its
' front, and a single success flag gates every phase, so the first failure stops the loop and
' leaves the remaining entries queued. Only when every entry succeeds are the source order rows
' marked as invoiced, or reduced in quantity for cover rows, and the panel emptied. A helper
' spreads a paid amount over a document's installments, and another joins the distinct table names
' of the loaded orders.
Imports ClassiInterfaccia
Imports ClassiArticolo.ClassiArticoli
Imports ClassiAnagrafica
Imports Printers

Imports Priradex.Data
Namespace EvBox
Partial Public Class frmRicevutaFattura
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' Emissione sul conto per persona, crea tante fatture quante sono le persone presenti sulla ricevuta, accorpando per persona 
    ''' gli articoli acquistati
    ''' </summary>
    ''' <returns>True se emissione eseguita correttamente</returns>
    Private Function EmissionePerPersona() As Boolean
        ' bEsito is the one success flag: each later phase runs only while it is still True, and
        ' it is also the return value.
        Dim bEsito As Boolean = True
        Dim nIdAnagrafica As Long = 0
        Dim nIdArticoloCoperto As Long = 0
        Dim oArticolo As ClassiArticolo.ClassiArticoli.clsArticolo = Nothing
        Try
            ' The article printed on every per-person document comes from a general property that
            ' defaults to "0". A non-numeric or zero value stops the emission with a message. For
            ' example, "abc" gives 0, shows the message and returns False.
            Dim csArticoloCoperto As String = oClientPc.ProprietaGenerali.GetProprieta("ARTICOLO_PAGAMENTO_PER_PERSONA", "0")
            nIdArticoloCoperto = CLng(If(IsNumeric(csArticoloCoperto), Long.Parse(csArticoloCoperto), 0L))
            If nIdArticoloCoperto > 0 Then
                oArticolo = New ClassiArticolo.ClassiArticoli.clsArticolo(nIdArticoloCoperto, oConnection)
                bEsito = oArticolo IsNot Nothing
            Else
                bEsito = False
                BoxMsgBox.Message("Indicare nella configurazione di sistema il prodotto da stampare sul conto per persona.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
            End If
        Catch ex As Exception
            ' If loading the configured article throws, emission is refused with no message shown.
            bEsito = False
        End Try
        If bEsito Then
            ' The count is read once, before the loop. Each pass reads index 0 and removes it only
            ' after a save, so the passes use up the list from front to back.
            Dim Totale_Operazioni = oListaDocumentiContoScalare.Count

            Dim oFrmProgress As New ClassiInterfaccia.frmProgressBar
            oFrmProgress.MaxValue = CLng(Totale_Operazioni)
            oFrmProgress.Value = 0
            oFrmProgress.Show()
            oFrmProgress.ApplyHourglassImage()
            ' DoEvents lets the progress form paint before the long loop starts.
            System.Windows.Forms.Application.DoEvents()

            Try
                For nCount As Long = 1 To CLng(Totale_Operazioni)
                    If Not bEsito Then
                        Exit For
                    End If
                    oFrmProgress.InfoText = nCount.ToString & " di " & Totale_Operazioni.ToString
                    oFrmProgress.Value += 1
                    Application.DoEvents

                    Dim oDocToEmit As New clsDocumento(Me.Connection)

                    ' The entry is always taken at index 0 because each successfully saved entry
                    ' is removed below.
                    Dim oPanelRigaScalare As clsPanelRigaScalare = oListaDocumentiContoScalare.GetByIndex(0)
                    ' ModPagSelected is a form-level field that is overwritten for each entry and
                    ' then used for the document's payment mode.
                    ModPagSelected = oPanelRigaScalare.ModPag

                    ' The entry's TipDoc letter picks the document type. P, S and R use the
                    ' default customer, while F invoices the entry's own customer. Any other
                    ' letter sets no type and keeps the customer id from the previous pass, or 0
                    ' on the first pass.
                    If oPanelRigaScalare.TipDoc = "P" Then
                        oDocToEmit.TipoDocumento = New ClassiArticolo.ClassiArticoli.clsTipoDocumento(clsDocumento.DefTipiDocumento.DocumentoPRE_CONTO, Me.Connection)
                        nIdAnagrafica = nIdAnagraficaDefault
                    ElseIf oPanelRigaScalare.TipDoc = "S" Then
                        oDocToEmit.TipoDocumento = New ClassiArticolo.ClassiArticoli.clsTipoDocumento(clsDocumento.DefTipiDocumento.DocumentoScontrinoNORMALE, Me.Connection)
                        nIdAnagrafica = nIdAnagraficaDefault
                    ElseIf oPanelRigaScalare.TipDoc = "R" Then
                        oDocToEmit.TipoDocumento = New ClassiArticolo.ClassiArticoli.clsTipoDocumento(clsDocumento.DefTipiDocumento.DocumentoRICEVUTA_FISCALE, Me.Connection)
                        nIdAnagrafica = nIdAnagraficaDefault
                    ElseIf oPanelRigaScalare.TipDoc = "F" Then
                        oDocToEmit.TipoDocumento = New ClassiArticolo.ClassiArticoli.clsTipoDocumento(clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA, Me.Connection)
                        nIdAnagrafica = oPanelRigaScalare.IdAnagrafica
                    End If

                    ' The sender is always customer 1, and the same customer id is used as both
                    ' recipient and goods recipient.
                    oDocToEmit.Mittente = New ClassiArticolo.ClassiArticoli.clsAnagrafica(1, Me.Connection)
                    oDocToEmit.Destinatario = New ClassiArticolo.ClassiArticoli.clsAnagrafica(nIdAnagrafica, Me.Connection)
                    oDocToEmit.DestinatarioMerce = New ClassiArticolo.ClassiArticoli.clsAnagrafica(nIdAnagrafica, Me.Connection)
                    oDocToEmit.ModPag = New clsModPag(ModPagSelected.IdModPag, Me.Connection, False)
                    oDocToEmit.CondizioniDiPagamento = Nothing

                    ' The currency follows the recipient, and the single line is priced with that
                    ' currency and the recipient's price list.
                    oDocToEmit.Valuta = oDocToEmit.Destinatario.Valuta

                    Dim RigaToAdd As clsRigaDocumento = Nothing
                    Try
                        ' The document gets exactly one line, built from the configured article
                        ' with quantity 1 and the entry's Valore. A failure here stops the loop
                        ' before anything is saved for this entry.
                        RigaToAdd = New clsRigaDocumento(oArticolo, oDocToEmit.Valuta, oDocToEmit.Destinatario.TipoListino, 1,
                                                               oPanelRigaScalare.Valore, Connection, 0, False)
                        ' Group 1, row 1 and sub-row 0 mark this line as the only main row of the
                        ' document.
                        RigaToAdd.IdGruppo = 1
                        RigaToAdd.NumRiga = 1
                        RigaToAdd.SubRiga = 0
                        RigaToAdd.IdVendPrec = 0

                        RigaToAdd.ValSconto = 0
                        oDocToEmit.AddRiga(RigaToAdd)
                    Catch ex As Exception
                        bEsito = False
                    End Try

                    If bEsito Then
                        ' The order of steps is save, remove from the queue, record the payment,
                        ' register the document and save the counter. The IdDoc used as the key
                        ' and for payments is read only after the save.
                        bEsito = oDocToEmit.SaveDocumento(False, False)
                        If bEsito Then
                            ' The entry is removed only after its document is saved, so an entry whose
                            ' document fails stays in the list.
                            oListaDocumentiContoScalare.RemoveAt(0)
                            ' The amount paid is the document's own discounted total, so the whole
                            ' document is settled with the entry's payment mode.
                            Me.AssegnaNuovoPagamento(oDocToEmit, oDocToEmit.ModPag, oDocToEmit.ImportoScontato)
                            Me.DocumentiEmessi.Add(oDocToEmit, oDocToEmit.IdDoc.ToString)
                            ' If the counter save fails, the loop stops, but the document is
                            ' already saved and already out of the queue.
                            bEsito = oDocToEmit.SaveContatoreDocumento(False, 0)
                        End If
                    End If

                    If bEsito Then

                        ' Invoicing parameters are gathered only for immediate invoices. They stay
                        ' Nothing otherwise and are handed to the non-fiscal print routines.
                        Dim dctParametriFatturazione As Dictionary(Of Long, Dictionary(Of String, Object)) = Nothing
                        If oDocToEmit.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then
                            Try
                                ' Each module registered for SendDocument is tried in the list's
                                ' order. The first one that both sends successfully and returns
                                ' non-empty reference data supplies the parameters. A module that
                                ' throws is skipped, and nothing in this block can change bEsito.
                                Dim slModuli As SortedList = clsFunzioniCheckAnagraficaCollector.GetModulesPerTipo(oConnection, defCheckAnagraficaActions.SendDocument)
                                If slModuli.Count > 0 Then
                                    For Each EntryModulo As DictionaryEntry In slModuli
                                        Try
                                            Dim oCheckAnagrafica As ICheckDatiAnagrafici = CType(EntryModulo.Value, ICheckDatiAnagrafici)
                                            Dim lstAzioni As List(Of defCheckAnagraficaActions) = oCheckAnagrafica.ActionsEnabled(Connection)
                                            If lstAzioni IsNot Nothing AndAlso lstAzioni.Count > 0 AndAlso lstAzioni.Contains(defCheckAnagraficaActions.SendDocument) AndAlso oCheckAnagrafica.SendDocument(Connection, oDocToEmit.IdDoc, "") Then
                                                dctParametriFatturazione = oCheckAnagrafica.GetReferenceData(Connection, oDocToEmit.IdDoc)
                                                If dctParametriFatturazione IsNot Nothing AndAlso dctParametriFatturazione.Count > 0 Then
                                                    Exit For
                                                End If
                                                dctParametriFatturazione = Nothing
                                            End If
                                        Catch ex As Exception
                                        End Try
                                    Next
                                End If
                            Catch ex As Exception
                            End Try
                        End If

                        'Stampiamo tutto nell'ordine in cui li ho messi in lista
                        Dim nPrinter As Long = 0
                        ' The slot passed to GetStampante depends only on the document type. A
                        ' result of 0 or less skips printing, and the document stays emitted.
                        If oDocToEmit.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoScontrinoNORMALE Then
                            nPrinter = oClientPc.GetStampante(10)
                        ElseIf oDocToEmit.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoPRE_CONTO Then
                            nPrinter = oClientPc.GetStampante(16)
                        ElseIf oDocToEmit.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoRICEVUTA_FISCALE Then
                            nPrinter = oClientPc.GetStampante(18)
                        ElseIf oDocToEmit.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then
                            nPrinter = oClientPc.GetStampante(2)
                        End If
                        If nPrinter > 0 Then
                            Dim oPrinter As New clsPrinter(nPrinter, Me.oConnection)
                            If oDocToEmit.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoScontrinoNORMALE Then
                                Dim oStampanteFiscale As IPrinterFiscale = Nothing
                                ' The model string selects the fiscal driver. A model not listed
                                ' leaves the driver as Nothing, so the receipt is silently not
                                ' printed.
                                Select Case oPrinter.Modello
                                    Case "EPSON T90 F"
                                        oStampanteFiscale = New clsEpsonTM90F(Me.Connection, nPrinter)
                                    Case "EPSON T90 F V.1"
                                        oStampanteFiscale = New clsEpsonTM90Fv1(Me.Connection, nPrinter)
                                    Case "CUSTOM KUBE F"
                                        oStampanteFiscale = New clsCustomKubeFiscale(Me.Connection, nPrinter)
                                    Case "CUSTOM KUBE F WIN7GREATER"
                                        oStampanteFiscale = New clsCustomKubeFWin7greater(Me.Connection, nPrinter)
                                    Case "CUSTOM KUBE F ROMANIA"
                                        oStampanteFiscale = New clsCustomKubeF_Romania(Me.Connection, nPrinter)

                                    Case "DEMO FISCALE"

                                        oStampanteFiscale = New clsPrinterFiscaleVideo(Me.Connection, nPrinter)
                                End Select

                                If oStampanteFiscale IsNot Nothing Then
                                    ' The fiscal printer is initialised from the standard printer
                                    ' record before the receipt is printed.
                                    Me.InitStampanteFISCALE_DaStandard(New clsPrinter(nPrinter, Me.Connection), oStampanteFiscale)
                                    StampaScontrino(oDocToEmit.IdDoc, oStampanteFiscale, Nothing)
                                End If

                            ElseIf oDocToEmit.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoPRE_CONTO Then

                                ' The pre-bill is reprinted through the order printing path, with
                                ' its locations loaded first. This is the only print whose result
                                ' feeds bEsito, so a failed pre-bill print stops the loop.
                                Dim oDoctOrdineStampato As New clsDocumentoOrdine(oDocToEmit.IdDoc, Me.Connection)
                                oDoctOrdineStampato.LoadUbicazioniinVendita()

                                Dim oStampa As New clsStampaOrdine(Me.Connection, oDoctOrdineStampato, oClientPc, ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.None, False)
                                bEsito = oStampa.RiStampaOrdineCompleto(True, 0)

                            Else
                                ' Fiscal receipts and immediate invoices go to the routine for the
                                ' printer model, together with any invoicing parameters. A model
                                ' not listed prints nothing.
                                Select Case oPrinter.Modello
                                    Case "EPSON IMPATTO"
                                        Me.StampaRicevutaFattura_EpsonSerialeImpatto(oDocToEmit.IdDoc, oPrinter, dctParametriFatturazione)
                                    Case "CUSTOM KUBE RETE"
                                        Me.StampaRicevutaFattura_CustomKubeRete(oDocToEmit.IdDoc, oPrinter, dctParametriFatturazione)
                                    Case "CUSTOM KUBE"
                                        Me.StampaRicevutaFattura_CustomKubeSeriale(oDocToEmit.IdDoc, oPrinter, dctParametriFatturazione)
                                    Case "EPSON TM-L90P"
                                        Me.StampaRicevutaFattura_EpsonTML90Seriale(oDocToEmit.IdDoc, oPrinter, dctParametriFatturazione)
                                    Case "DEMO NON FISCALE"
                                        Me.StampaRicevutaFattura_DemoNonFiscale(oDocToEmit.IdDoc, oPrinter, dctParametriFatturazione)
                                End Select
                            End If
                        End If
                    End If
                Next
            Catch ex As Exception
                ' Any unexpected error stops the loop. Documents already saved stay in
                ' DocumentiEmessi, while the source rows below are left untouched.
                bEsito = False
            End Try

            ' The progress form is closed whether or not the loop succeeded.
            oFrmProgress.Close()
            oFrmProgress.Dispose()

            ' Source rows are updated only after every entry was emitted without failure.
            If bEsito Then
                'TOGLIAMO GLI ARTICOLI EMESSI DALLA RICEVUTA DA EMETTERE
                For Each ItemRigaOrdine As usrRigaOrdineDaFatturare In Me.pnlItemRicevuta.Controls
                    ' Every control in the panel is cast to usrRigaOrdineDaFatturare, so a control
                    ' of another type throws InvalidCastException out of this function.
                    ' Cover-article rows that still exist in an order have their sale quantities
                    ' reduced, and every other row is marked as invoiced.
                    If Not ItemRigaOrdine.Articolo Is Nothing AndAlso ItemRigaOrdine.Articolo.IdArticolo = Me.nIdArticoloCopertoBackup AndAlso Not Me.ExistRigaInOrdine(ItemRigaOrdine) Is Nothing Then
                        'dal momento che il coperto non è stato emesso a questo punto lo dobbiamo rimettere nel docdett così aggiornano le null sui coperti
                        Dim sSQL As String = Nothing
                        ' Only rows linked to a positive sale id touch the database.
                        For Each RigaToUpdate As clsRigaPrincipaleDaFatturare In ItemRigaOrdine.RigaAccorpata.RigheDocumento
                            Try
                                If RigaToUpdate.Riga.IdVend > 0 Then
                                    ' The comma is replaced so the quantity is a valid SQL
                                    ' decimal, e.g. 1,5 becomes 1.5. Each row is committed on its
                                    ' own, and a failing row marks the emission as failed.
                                    sSQL = "update vendite set qta = qta - " & RigaToUpdate.Qta.ToString.Replace(",", ".") & " where idvend = " & RigaToUpdate.Riga.IdVend.ToString
                                    Me.Connection.ExecuteNonQuery(sSQL, False)
                                    Me.Connection.ExecuteNonQuery("commit", False)
                                End If
                            Catch
                                bEsito = False
                            End Try
                        Next
                    Else
                        For Each RigaToUpdate As clsRigaPrincipaleDaFatturare In ItemRigaOrdine.RigaAccorpata.RigheDocumento
                            ' bEsito takes the result of each main-row update in turn, and every
                            ' main row is still processed after an earlier failure. Sub-rows stop
                            ' at the first failed update.
                            bEsito = RigaToUpdate.Riga.UpdateStatoAvanzamento(clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Fatturato)
                            If bEsito Then
                                For Each RigaSubToUpdate As clsRigaPrincipaleDaFatturare In RigaToUpdate.SubRighe
                                    bEsito = RigaSubToUpdate.Riga.UpdateStatoAvanzamento(clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Fatturato)
                                    If Not bEsito Then Exit For
                                Next
                            End If
                        Next
                    End If
                Next

                ' The panel is emptied and the totals are recomputed even if some row updates
                ' above failed.
                Me.pnlItemRicevuta.Controls.Clear()
                Me.RefreshTotali()
            End If

        End If

        ' The flag is reset and the next invoice number is reloaded on every path, including a
        ' configuration failure.
        Me.lEmettiContoScalare = False

        Me.InitNextNumeroFattura()

        Return bEsito
    End Function

    ''' <summary>
    ''' Ricevuta con singola riga scalare, carico la scadenza sulla riga 
    ''' </summary>
    Private Sub AssegnaNuovoPagamento(ByRef Documento As clsDocumento, ModPag As clsModPag, ImportoPagato As Decimal)
        ' With a positive discounted total, the paid amount is used up across the unsettled
        ' installments in order, each payment capped by that installment's balance.
        Dim ImportoScadenza As Decimal = Decimal.Zero
        If Documento.ImportoScontato > Decimal.Zero Then
            Dim nDaAssegnare As Decimal = ImportoPagato
            For Each Scad As clsScadenza In Documento.Scadenze
                If Not Scad.Saldata AndAlso nDaAssegnare <> 0 Then
                    ' What is left of ImportoPagato goes to each installment in turn. For example,
                    ' balances of 30 and 50 with 40 paid give payments of 30 and 10.
                    ImportoScadenza = Math.Min(Scad.Saldo, nDaAssegnare)
                    ' Each payment records the capped amount and also the full ImportoPagato.
                    Dim NewPagamento As New clsPagamento(Scad.IdScad, ModPag, "E", Now, ImportoScadenza, Connection, ImportoPagato, False)
                    Scad.AggiungiPagamento(NewPagamento)
                    nDaAssegnare -= ImportoScadenza
                End If
            Next
        Else
            ' With a zero or negative total, every installment, settled or not, gets min(balance,
            ' ImportoPagato), and that amount is not reduced between installments. For example,
            ' balances of 30 and 50 with ImportoPagato -10 give two payments of -10.
            For Each Scad As clsScadenza In Documento.Scadenze
                ImportoScadenza = Math.Min(Scad.Saldo, ImportoPagato)
                Dim NewPagamento As New clsPagamento(Scad.IdScad, ModPag, "E", Now, ImportoScadenza, Connection, ImportoPagato, False)
                Scad.AggiungiPagamento(NewPagamento)
            Next
        End If
    End Sub

    ''' <summary>
    ''' For each loaded order, this queries the locations occupied by its booking id and joins their
    ''' names with commas. A query error is swallowed, which returns the names collected so far.
    ''' </summary>
    Private Function GetNomiTavoli() As String
        Dim sToReturn As String = ""
        ' Keying by IDUBICAZIONE removes tables shared by several orders and sorts the names by
        ' id. For example, ids 7 "A" and 3 "B" give "B,A".
        Dim slTavoli As New SortedList
        Try
            Dim sSQL As String = ""
            Dim oRec As IRecordSet = Nothing
            Dim IdPrenota As Long
            For Each RigaOrdineDaFatturare As clsDocumentoOrdine In Me.Ordini
                IdPrenota = RigaOrdineDaFatturare.Documento.IdDoc
                sSQL = "select O.IDUBICAZIONE,U.NOME from V_OCCUPAZIONE O, UBICAZIONE U where O.IDPRENOTA = " & IdPrenota.ToString & " and O.IDUBICAZIONE = U.IDUBICAZIONE"
                oRec = Me.Connection.ExecuteQuery(sSQL)
                While Not oRec.EOF
                    ' The ContainsKey check is needed because SortedList.Add throws on a duplicate
                    ' key, which would end the whole collection through the Catch.
                    If Not slTavoli.ContainsKey(oRec.Fields("IDUBICAZIONE").Value) Then slTavoli.Add(oRec.Fields("IDUBICAZIONE").Value, oRec.Fields("NOME").Value)
                    oRec.MoveNext()
                End While
                oRec.Close()
            Next
        Catch ex As Exception
        End Try


        For Each EntryTavolo As DictionaryEntry In slTavoli
            ' The first non-blank name is taken without a comma. For example, a blank name
            ' followed by "B" gives "B", not ",B".
            If sToReturn.Trim = "" Then
                sToReturn = EntryTavolo.Value.ToString
            Else
                sToReturn &= "," & EntryTavolo.Value.ToString
            End If
        Next

        Return sToReturn
    End Function
End Class
End Namespace
