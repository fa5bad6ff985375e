' Builds a supplier order from the rows of the form's grid, saves it, then prints it and may mail
' it. Each grid row that has a non-negative IDVEND and a full set of article, unit scale, price
' list and positive quantity becomes a document row. A price list with IdPrezzo 0 is first passed
' through CheckCreateListinoNew. If any row throws, the loop stops and nothing is saved. After a
' successful save a PDF is made, mailed when MustSendDoc asks for it, previewed and deleted, and
' the user is asked whether to retry when printing or mailing fails.
Imports ClassiArticolo.ClassiArticoli

Partial Public Module MdlDocEntrataUscita


#Region "Classi di Salvataggio"

    Partial Public Class clsSaverProviderOrdineFornitore
        Implements frmDocMagazzino.ISaverProvider

        ''' <summary>
        ''' Returns the outcome of building and saving the document. Printing and mailing run only
        ''' after a successful save and never turn the result false, so a True return can still come
        ''' with a failed print the user chose not to retry.
        ''' </summary>
        Public Function SaveDocMagazzino(ByVal Mittente As ClassiArticolo.ClassiArticoli.clsAnagrafica, ByVal Destinatario As ClassiArticolo.ClassiArticoli.clsAnagrafica, ByVal Documento As ClassiArticolo.ClassiArticoli.clsDocumento, ByVal FormDocumento As frmDocMagazzino) As Boolean Implements frmDocMagazzino.ISaverProvider.SaveDocMagazzino

            Dim FormWaitMessage As New ClassiInterfaccia.frmWaitMessage
            Dim MessaggioErrore As String = ""
            FormWaitMessage.Title = "Salvataggio"
            FormWaitMessage.Message = "Salvataggio in corso..."
            FormWaitMessage.Show()
            ' Lets the wait form paint before the long synchronous work blocks the UI thread.
            Application.DoEvents()

            Dim OperazionePerfettamenteRiuscita As Boolean = True
            Dim IdDocumento As Long = Documento.IdDoc
            Documento.Mittente = Mittente
            Documento.Destinatario = Destinatario
            ' The goods recipient is always the same party as the document recipient.
            Documento.DestinatarioMerce = Destinatario

            Dim ContatoreRighe As Long = 0

            Dim RigaDocumentoTemp As ClassiArticolo.ClassiArticoli.clsRigaDocumento


            With FormDocumento.dgvROWS
                For Each rigadgv As DataGridViewRow In .Rows
                    ' Rows whose IDVEND is empty or negative are skipped without any message, so a
                    ' value of -1 is left out and a value of 0 is included.
                    If Not rigadgv.Cells("IDVEND").Value Is Nothing AndAlso CLng(rigadgv.Cells("IDVEND").Value) >= 0 Then
                        Try
                            Dim ArticoloTemp As ClassiArticolo.ClassiArticoli.clsArticolo = Nothing
                            Dim ScalaUdmTemp As ClassiArticolo.ClassiArticoli.clsScalaUDM = Nothing
                            Dim ListinoTemp As ClassiArticolo.ClassiArticoli.clsListino = Nothing
                            ' The quantity stays 0 when the QTA cell is empty, so such a row fails
                            ' the quantity > 0 tests below and is dropped.
                            Dim QtaTemp As Decimal = 0

                            If Not rigadgv.Cells("ARTICOLO").Value Is Nothing Then
                                ArticoloTemp = DirectCast(rigadgv.Cells("ARTICOLO").Value, ClassiArticolo.ClassiArticoli.clsArticolo)
                            End If

                            If Not rigadgv.Cells("SCALA_UDM").Value Is Nothing Then
                                ScalaUdmTemp = DirectCast(rigadgv.Cells("SCALA_UDM").Value, ClassiArticolo.ClassiArticoli.clsScalaUDM)
                            End If

                            If Not rigadgv.Cells("LISTINO").Value Is Nothing Then
                                ListinoTemp = DirectCast(rigadgv.Cells("LISTINO").Value, ClassiArticolo.ClassiArticoli.clsListino)
                            End If

                            If Not rigadgv.Cells("QTA").Value Is Nothing Then
                                QtaTemp = CDec(rigadgv.Cells("QTA").Value)
                            End If

                            ' An IdPrezzo of 0 marks a price list that has no stored price yet.
                            ' CheckCreateListinoNew may return a replacement, and if that
                            ' replacement still lacks a positive IdPrezzo, the next test drops the
                            ' row.
                            If Not ArticoloTemp Is Nothing AndAlso Not ScalaUdmTemp Is Nothing AndAlso Not ListinoTemp Is Nothing AndAlso QtaTemp > 0 AndAlso ListinoTemp.IdPrezzo = 0 Then
                                ListinoTemp = CheckCreateListinoNew(Documento, ArticoloTemp, ListinoTemp)
                            End If

                            ' Re-tests after the possible replacement. A row missing any piece is
                            ' dropped silently rather than reported as an error.
                            If Not ArticoloTemp Is Nothing AndAlso Not ScalaUdmTemp Is Nothing AndAlso Not ListinoTemp Is Nothing AndAlso ListinoTemp.IdPrezzo > 0 AndAlso QtaTemp > 0 Then
                                RigaDocumentoTemp = New clsRigaDocumento(ArticoloTemp, Documento.Valuta, ListinoTemp.TipoListino, QtaTemp, Documento.Connection, Documento.Mittente.IdAnagrafica)

                                RigaDocumentoTemp.Listino = ListinoTemp
                                RigaDocumentoTemp.ScalaUdm = ScalaUdmTemp

                                ' The row's causal comes from the article's entry causal type.
                                ' When that lookup gives 0, the document type's causal is used
                                ' instead.
                                Dim IdCausaleTemp As Long = GetIdCausaleFromTipoCausale(RigaDocumentoTemp.Articolo.TipoCausaleEnt.IdTipoCausale, Documento.Connection)

                                If IdCausaleTemp = 0 Then
                                    IdCausaleTemp = CLng(Documento.TipoDocumento.IdCausale)
                                End If

                                RigaDocumentoTemp.Causale = New clsCausale(IdCausaleTemp, Documento.Connection)

                                RigaDocumentoTemp.IdCategoriaMittente = eCategorie.WholeSale
                                RigaDocumentoTemp.IdCategoriaDestinatario = eCategorie.WholeSale
                                RigaDocumentoTemp.IdCategoriaDestinatarioMerce = eCategorie.WholeSale

                                ' NumRiga counts only accepted rows. If grid rows 1 and 3 are
                                ' accepted and row 2 is dropped, they get NumRiga 1 and 2.
                                ContatoreRighe += 1
                                RigaDocumentoTemp.NumRiga = ContatoreRighe
                                RigaDocumentoTemp.DataEnt = Documento.DataDocumento
                                ' When the shared StatoAvanzamentoSaveOrdineFornitore has been
                                ' set, its state replaces the default "confirmed" state for every
                                ' row.
                                If StatoAvanzamentoSaveOrdineFornitore Is Nothing Then
                                    RigaDocumentoTemp.StatoAvanzamento = New clsStatoAvanzamentoRigaDocumento(eProgressState.In_confermato, Documento.Connection)
                                Else
                                    RigaDocumentoTemp.StatoAvanzamento = New clsStatoAvanzamentoRigaDocumento(StatoAvanzamentoSaveOrdineFornitore.IdStato, Documento.Connection)
                                End If

                                Documento.AddRiga(RigaDocumentoTemp)
                            End If
                        Catch exRigaDocumento As Exception
                            ' One failing row stops the whole loop. The document is then not
                            ' saved, and the error text is shown to the user.
                            OperazionePerfettamenteRiuscita = False
                            MessaggioErrore = "Errore durante la creazione delle righe del documento: " & exRigaDocumento.Message
                            Exit For
                        End Try
                    End If
                Next
            End With

            If OperazionePerfettamenteRiuscita Then


                ' Reached only when no row threw. A grid in which every row was skipped still
                ' yields an empty document, which is refused here.
                OperazionePerfettamenteRiuscita = (Documento.Righe.Count > 0)

                If Not OperazionePerfettamenteRiuscita Then
                    MessaggioErrore = "Nessuna riga valida da salvare."
                End If
            End If

            ' Records that SaveDocumento was attempted, so the message shown afterwards reports
            ' the save outcome instead of the row-building error text.
            Dim MessaggioDiChiusuraDocInAttoDiSalvataggio As Boolean = False
            If OperazionePerfettamenteRiuscita Then
                MessaggioDiChiusuraDocInAttoDiSalvataggio = True
                ' The insertion date is set to the document date, not the current time, and is
                ' also passed on as a manual save date.
                Documento.DataIns = Documento.DataDocumento
                Documento.SetDataInsManualeSalvataggio(Documento.DataIns)
                OperazionePerfettamenteRiuscita = Documento.SaveDocumento(False, False)
            End If

            ' The wait form is closed before any message box so it cannot hide or block the
            ' dialog.
            FormWaitMessage.Close()
            FormWaitMessage.Dispose()
            Application.DoEvents()


            If MessaggioDiChiusuraDocInAttoDiSalvataggio Then
                If OperazionePerfettamenteRiuscita Then
                    ClassiInterfaccia.BoxMsgBox.Message("Salvataggio terminato con Successo.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                Else
                    ClassiInterfaccia.BoxMsgBox.Message("Salvataggio non completato.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                End If
            Else
                ' Row errors and the "no valid rows" text are shown only when the save was never
                ' attempted.
                If MessaggioErrore.Trim <> "" Then
                    ClassiInterfaccia.BoxMsgBox.Message(MessaggioErrore, MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                End If
            End If


            If OperazionePerfettamenteRiuscita Then

                Dim FilePdf As String = ""
                Dim PrintDocAgain As Boolean = True
                ' Each pass regenerates the PDF. A failed print loops only when the user answers
                ' Yes to the retry prompt.
                While PrintDocAgain

                    PrintDocAgain = False

                    ' The file name uses IdDoc, which is read after the save, inside the
                    ' application's startup folder.
                    FilePdf = Application.StartupPath & "\Doc" & Documento.IdDoc.ToString.Trim & ".pdf"

                    'e introduco la stampa dopo il salvataggio
                    If mdlDocMovimentiMagazzino.PrintDocMovimentiMagazzino(Documento.Connection, Documento.IdDoc, FilePdf) Then

                        'Gestione invio via email documento di trasferimento
                        ' Se c'è da inviare il documento lo invio prima della stampa
                        If MustSendDoc(Documento.Connection, Documento.IdDoc) Then
                            ' Mailing is attempted before the preview. Each failure asks the user
                            ' whether to resend, and a No leaves the document unsent without
                            ' affecting the result.
                            Dim repeatSend As Boolean = True

                            While repeatSend
                                repeatSend = False
                                Dim FormWaitMessage2 As New ClassiInterfaccia.frmWaitMessage
                                FormWaitMessage2.Message = "Spedizione documento via mail..."
                                FormWaitMessage2.Title = "Spedizione"
                                FormWaitMessage2.Show()
                                Application.DoEvents()
                                Dim sendDocResult As Boolean = SendDoc(Documento.Connection, Documento.IdDoc, FilePdf)
                                FormWaitMessage2.Close()
                                FormWaitMessage2.Dispose()
                                Application.DoEvents()
                                If Not sendDocResult Then
                                    repeatSend = (ClassiInterfaccia.BoxMsgBox.Message("Errore durante la spedizione del documento. Riprovare ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes)
                                End If
                            End While
                        End If

                        ' Preview errors are swallowed so they cannot change the returned result
                        ' or stop the file cleanup that follows.
                        Try
                            If FilePdf.Trim <> "" AndAlso IO.File.Exists(FilePdf) Then

                                libPrintDocuments.clsPdfDocument.PrintPreviewPdf(FilePdf)
                                OperazionePerfettamenteRiuscita = True
                            End If
                        Catch exPrintAutoDocPdf As Exception
                        End Try

                        'File aperto anche con Visualizza FaiPdf quindi lo elimino ora 
                        Try

                            ' The temporary PDF is deleted after the preview. A delete failure,
                            ' for example while the file is still open, is ignored and the file is
                            ' left in place.
                            If IO.File.Exists(FilePdf) Then
                                IO.File.Delete(FilePdf)
                            End If

                        Catch exDeleteAutoDocPdf As Exception
                        End Try
                    Else
                        ' When PDF generation fails, nothing is mailed or previewed, and a Yes
                        ' answer restarts the whole print pass.
                        PrintDocAgain = (ClassiInterfaccia.BoxMsgBox.Message("Errore durante la stampa del documento. Riprovare ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes)
                    End If
                End While

            End If

            Return OperazionePerfettamenteRiuscita


        End Function

    End Class

#End Region

#Region " Delegate "

    ''' <summary>
    ''' Delegate type for a method that takes a message text and a title.
    ''' </summary>
    Private Delegate Sub DelegateSetMessageoFormWaitScaricoInventario(ByVal [Message] As String, ByVal Title As String)

#End Region

End Module
