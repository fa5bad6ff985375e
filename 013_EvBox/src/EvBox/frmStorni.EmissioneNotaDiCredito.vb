' Issues a credit note that reverses a stored document, optionally transmits it as an electronic
' invoice, and then prints it on the fiscal printer or as an A4 PDF. The original document type
' and its configured printer are read first. That printer id chooses between the fiscal roll path
' and the A4 path. Client PC properties decide whether anything is issued at all. The form fields
' IdExpEF_Documento and oItemCheckFatturaElettronicaSent are set during the call and read at its
' end. They are reset on entry and exit, so no call sees state left over from an earlier one.
Imports Priradex.Data
Imports ClassiInterfaccia
Imports ClassiInterfaccia.LibStringhe
Imports ClassiInterfaccia.mdlGrdFormatExcel

Imports ClassiOperatore
Imports ClassiArticolo.ClassiArticoli
Imports libPrintDocuments
Imports EvBox.mdlPaths

Imports ClassiAnagrafica
Imports ClassiAnagrafica.clsCheckAnagrafica


Namespace EvBox
Partial Public Class frmStorni
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' Returns True only when the credit note was generated and every enabled stage succeeded or
    ''' the user chose to go on without it. nValoreStornato is set from the generated note once a
    ''' print path is reached. It holds ImportoScontato, or TotaleImponibileScontato when the note
    ''' uses split payment. oDocStornoModPagProvider is passed straight to GenerazioneNotaDiCredito.
    ''' </summary>
    Private Function EmissioneNotaDiCredito(ByVal IdDoc As Long, ByRef nValoreStornato As Decimal _
                                            , ByVal oDocStornoModPagProvider As clsDocumento) As Boolean
        Dim bRet As Boolean = False
        Dim nIdTipDoc As Long = 0
        Dim nIdPrinterFiscale As Long = 0
        Dim nIdDocNotaCredito As Long = 0
        Dim ListReferenceData As Dictionary(Of Long, Dictionary(Of String, Object)) = Nothing

        ' These two form fields are filled only during this call. The final state update reads
        ' them, so they are cleared here and again before returning.
        IdExpEF_Documento = 0
        oItemCheckFatturaElettronicaSent = Nothing

        Try
            ' A failed lookup is swallowed. nIdTipDoc and nIdPrinterFiscale then stay 0, and a
            ' printer id of 0 later routes printing to the fiscal printer rather than to A4.
            Try
                Dim Rs As IRecordSet
                Rs = Connection.ExecuteQuery("select idtip_doc from v_documenti where iddoc = :pIDDOC" _
                                            , New clsParameters(":pIDDOC", IdDoc))
                If Not Rs.EOF AndAlso Not Rs.Fields("idtip_doc").IsNull Then
                    nIdTipDoc = CType(Rs.Fields("idtip_doc").Value, Long)
                End If
                Rs.Close()
                ' Maps the original document type to the printer configured for this client PC.
                ' The value 0 means no printer is configured for that type.
                If nIdTipDoc > 0 AndAlso oClientPc IsNot Nothing Then
                    nIdPrinterFiscale = CType(oClientPc.GetStampante(nIdTipDoc), Long)
                End If
            Catch ex As Exception
            End Try

            ' Any error is ignored. The check uses the form's nIdDocCorrente, not IdDoc.
            Try : CheckDocumentoEmessoSplitPayment(nIdDocCorrente) : Catch ex As Exception : End Try

            ' The fiscal printer is checked up front only when a credit note or a goods return is
            ' enabled. Without either property nothing is issued, and bRet is simply True.
            If oClientPc IsNot Nothing AndAlso _
                                (oClientPc.GetProprieta("STORNO_EMETTI_NOTADICREDITO", "DISABILITATO") = "ABILITATO" OrElse _
                                 oClientPc.GetProprieta("STORNO_EMETTI_RESOMERCE", "DISABILITATO") = "ABILITATO") Then
                ' The check runs when no printer is configured for the type, or when that printer
                ' is the fiscal printer currently open. A different printer means the A4 path,
                ' which needs no fiscal check.
                If nIdPrinterFiscale = 0 Then
                    bRet = EseguiControlloStampanteFiscale()
                ElseIf oPrinterFiscale IsNot Nothing AndAlso nIdPrinterFiscale = oPrinterFiscale.IdPrinter Then
                    bRet = EseguiControlloStampanteFiscale()
                Else
                    bRet = True
                End If
            Else
                bRet = True
            End If
            ' The same two properties gate generation. When both are disabled, the method returns
            ' True without creating or printing anything.
            If bRet AndAlso oClientPc IsNot Nothing AndAlso _
                                (oClientPc.GetProprieta("STORNO_EMETTI_NOTADICREDITO", "DISABILITATO") = "ABILITATO" OrElse _
                                 oClientPc.GetProprieta("STORNO_EMETTI_RESOMERCE", "DISABILITATO") = "ABILITATO") Then
                Dim oNtc As clsDocumento = GenerazioneNotaDiCredito(IdDoc, oDocStornoModPagProvider)
                ' A Nothing result from generation is treated as failure, and every later stage is
                ' skipped.
                bRet = (oNtc IsNot Nothing)
                If bRet Then nIdDocStorno = oNtc.IdDoc
                ' The export id is recorded only when an immediate invoice is reversed by a note
                ' of the storno receipt type. nIdDocNotaCredito keeps the note id for the
                ' DEFINITIVO update after the Try block.
                If bRet AndAlso nIdTipDoc = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA AndAlso oNtc.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoScontrinoSTORNO Then
                    IdExpEF_Documento = clsCheckAnagrafica.ExpEFDocumento(oConnection, oNtc.IdDoc)
                    nIdDocNotaCredito = oNtc.IdDoc
                End If

                ' Transmission requires both the export action and the send action to be enabled.
                ' ActionsEnabled is queried again at each use rather than cached.
                If bRet AndAlso nIdTipDoc = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA AndAlso _
                    FatturaElettronicaProvider IsNot Nothing AndAlso _
                    FatturaElettronicaProvider.ActionsEnabled(Connection).Contains(defCheckAnagraficaActions.ExpEFDocumento) AndAlso _
                    FatturaElettronicaProvider.ActionsEnabled(Connection).Contains(defCheckAnagraficaActions.SendEFDocuments) Then
                    ' NO PIU IN GESTPANEL, MA SUBITO.
                    Dim oMsg As New frmWaitMessage
                    ' The wait form is pinned to the top-left corner above other windows. It stays
                    ' out of the taskbar while the blocking provider calls run on the UI thread.
                    oMsg.StartPosition = FormStartPosition.Manual
                    oMsg.TopMost = True
                    oMsg.ShowInTaskbar = False
                    oMsg.Location = New Point(1, 1)
                    oMsg.Message = "Invio Fattura Elettronica..."
                    oMsg.Show()
                    ' Lets the wait form paint before the first provider call blocks the thread.
                    Application.DoEvents()

                    Try
                        Dim bRet1 As Boolean = True
                        Dim bContinue As Boolean = True

                        bRet1 = True
                        ' Each phase uses the same retry pattern. bRet1 is True only when the user
                        ' asks to retry after a failure. Declining a retry asks whether to carry
                        ' on without the electronic invoice. Yes sets bContinue False and bRet
                        ' True; No leaves bRet False, and the method fails.
                        Do While bRet1
                            bRet1 = False
                            oMsg.Message = "Invio Fattura Elettronica..." & vbCrLf & "Operazioni preliminari"
                            Application.DoEvents()
                            bRet = FatturaElettronicaProvider.PreSendDocument(Connection, oNtc.IdDoc)
                            If Not bRet Then
                                oMsg.Message = "Invio Fattura Elettronica..." & vbCrLf & "Errore nelle Operazioni preliminari"
                                Application.DoEvents()
                                bRet1 = (BoxMsgBox.MessageQuestion("Riprovare ?", MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes)
                                If Not bRet1 Then
                                    bRet = (BoxMsgBox.MessageQuestion("Procedere comunque senza inviare la fattura elettronica ?", MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes)
                                    If bRet Then
                                        bContinue = False
                                        If BoxMsgBox.MessageQuestion("Disabilitare fino al prossimo riavvio la fatturazione elettronica ?", MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                            FatturaElettronicaProvider.Close(Connection)
                                            ' After the provider is dropped, only bContinue being
                                            ' False keeps the later phases from calling members on
                                            ' Nothing.
                                            FatturaElettronicaProvider = Nothing
                                        End If
                                    End If
                                End If
                            End If
                        Loop
                        ' The phases run in a fixed order: preliminary operations, then send, then
                        ' final operations. Each runs only when the previous one succeeded and the
                        ' user has not chosen to skip transmission.
                        If bRet Then
                            If bContinue Then
                                oMsg.Message = "Invio Fattura Elettronica..." & vbCrLf & "Invio"
                                ' Reference data is read before sending so it can go into the PDF
                                ' attached to the send. An empty dictionary is normalised to
                                ' Nothing.
                                ListReferenceData = FatturaElettronicaProvider.GetReferenceData(Connection, oNtc.IdDoc)
                                If ListReferenceData Is Nothing OrElse ListReferenceData.Count <= 0 Then
                                    ListReferenceData = Nothing
                                End If
                                Dim sBase64 As String = ""
                                ' A PDF is built only when the provider supports the document-view
                                ' action; otherwise an empty string is sent. The third argument is
                                ' False for local or network Windows printers and True for every
                                ' other printer type.
                                If FatturaElettronicaProvider.ActionsEnabled(Connection).Contains(defCheckAnagraficaActions.GetDocumentHTML) Then
                                    Dim oPrinter As New Printers.mdlPrintDef.clsPrinter(nIdPrinterFiscale, Connection)
                                    If oPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.WindowsNormaleLocale OrElse _
                                        oPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.WindowsNormaleRete Then
                                        sBase64 = clsPrintDocBase.GetStringBase64Pdf_FATTURA(oNtc, ListReferenceData, False, False)
                                    Else
                                        sBase64 = clsPrintDocBase.GetStringBase64Pdf_FATTURA(oNtc, ListReferenceData, True, False)
                                    End If
                                End If

                                bRet1 = True
                                Do While bRet1
                                    bRet1 = False
                                    oMsg.Message = "Invio Fattura Elettronica..." & vbCrLf & "Invio"
                                    Application.DoEvents()
                                    bRet = FatturaElettronicaProvider.SendDocument(Connection, oNtc.IdDoc, sBase64)
                                    If Not bRet Then
                                        oMsg.Message = "Invio Fattura Elettronica..." & vbCrLf & "Errore di Invio"
                                        Application.DoEvents()
                                        bRet1 = (BoxMsgBox.MessageQuestion("Riprovare ?", MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes)
                                        If Not bRet1 Then
                                            bRet = (BoxMsgBox.MessageQuestion("Procedere comunque senza inviare la fattura elettronica ?", MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes)
                                            If bRet Then
                                                bContinue = False
                                                If BoxMsgBox.MessageQuestion("Disabilitare fino al prossimo riavvio la fatturazione elettronica ?", MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                                    FatturaElettronicaProvider.Close(Connection)
                                                    FatturaElettronicaProvider = Nothing
                                                End If
                                            End If
                                        End If
                                    Else
                                        ' Set only on a successful send. The final DEFINITIVO
                                        ' update requires this field to be non-Nothing.
                                        oItemCheckFatturaElettronicaSent = FatturaElettronicaProvider
                                    End If
                                Loop

                                If bRet Then
                                    If bContinue Then
                                        ' Read again after a successful send, so any later step
                                        ' gets the values as they stand after transmission.
                                        ListReferenceData = FatturaElettronicaProvider.GetReferenceData(Connection, oNtc.IdDoc)
                                        If ListReferenceData Is Nothing OrElse ListReferenceData.Count <= 0 Then
                                            ListReferenceData = Nothing
                                        End If
                                    End If
                                End If
                            End If
                        End If
                        If bRet Then
                            If bContinue Then
                                bRet1 = True
                                Do While bRet1
                                    bRet1 = False
                                    oMsg.Message = "Invio Fattura Elettronica..." & vbCrLf & "Operazioni finali"
                                    Application.DoEvents()
                                    ' The final operations can also be retried or skipped.
                                    ' Skipping sets bContinue False, which clears
                                    ' ListReferenceData below.
                                    bRet = FatturaElettronicaProvider.PostSendDocument(Connection, oNtc.IdDoc)
                                    If Not bRet Then
                                        oMsg.Message = "Invio Fattura Elettronica..." & vbCrLf & "Errore nelle Operazioni finali"
                                        Application.DoEvents()
                                        bRet1 = (BoxMsgBox.MessageQuestion("Riprovare ?", MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes)
                                        If Not bRet1 Then
                                            bRet = (BoxMsgBox.MessageQuestion("Procedere comunque senza inviare la fattura elettronica ?", MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes)
                                            If bRet Then
                                                bContinue = False
                                                If BoxMsgBox.MessageQuestion("Disabilitare fino al prossimo riavvio la fatturazione elettronica ?", MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                                    FatturaElettronicaProvider.Close(Connection)
                                                    FatturaElettronicaProvider = Nothing
                                                End If
                                            End If
                                        End If
                                    End If
                                Loop
                            End If
                        End If
                        ' ListReferenceData ends up Nothing whenever transmission was skipped or
                        ' failed. It is passed to the A4 print, so that print then carries no
                        ' electronic-invoice references.
                        If bRet AndAlso bContinue Then
                            ListReferenceData = FatturaElettronicaProvider.GetReferenceData(Connection, oNtc.IdDoc)
                            If ListReferenceData Is Nothing OrElse ListReferenceData.Count <= 0 Then
                                ListReferenceData = Nothing
                            End If
                        Else
                            ListReferenceData = Nothing
                        End If
                    Catch ex As Exception
                        ' Any exception during transmission fails the whole operation. The wait
                        ' form is still closed below, because the catch does not rethrow.
                        bRet = False
                    End Try

                    oMsg.Close()
                    oMsg.Dispose()
                End If

                ' Fiscal roll path: no printer configured for the type, or the configured one is
                ' the open fiscal printer. Every exit from this block uses Exit Try, so the A4
                ' path below is never reached from here.
                If bRet AndAlso oPrinterFiscale IsNot Nothing Then
                    If nIdPrinterFiscale = 0 OrElse nIdPrinterFiscale = oPrinterFiscale.IdPrinter Then
                        ' STAMPO TRAMITE LA STAMPANTE FISCALE IN ROLLO
                        Dim NC_FISC_Descr As String = String.Concat(oNtc.Anno.ToString.Trim, "/", oNtc.Contatore.ToString.Trim)
                        bRet = EseguiControlloStampanteFiscale()
                        If bRet Then
                            ' A fiscal credit note is printed when credit notes are enabled, or
                            ' when goods returns are enabled and the original is an immediate
                            ' invoice. Otherwise control falls to the non-fiscal receipt below.
                            If oClientPc.GetProprieta("STORNO_EMETTI_NOTADICREDITO", "DISABILITATO") = "ABILITATO" OrElse _
                               (oClientPc.GetProprieta("STORNO_EMETTI_RESOMERCE", "DISABILITATO") = "ABILITATO" AndAlso nIdTipDoc = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA) Then

                                ' From here on, each printer call runs only if bRet is still True.
                                ' The first printer error therefore stops the remaining lines.
                                bRet = oPrinterFiscale.NotaDiCredito(0, 0, NC_FISC_Descr)
                                If bRet Then
                                    ' An empty oListIdVendSelected means the whole original is
                                    ' reversed; otherwise only some lines are. A configured text
                                    ' is used as a format string whose {0} receives IdDoc.
                                    If oListIdVendSelected.Count = 0 Then
                                        If oClientPc IsNot Nothing AndAlso oClientPc.ProprietaGenerali.GetProprieta("STORNO_DSC_DOCORG_TOT", "") <> "" Then
                                            bRet = oPrinterFiscale.RigaVenditaAggiuntiva(IdDoc, 0, String.Format(oClientPc.ProprietaGenerali.GetProprieta("STORNO_DSC_DOCORG_TOT", ""), IdDoc.ToString))
                                        Else
                                            bRet = oPrinterFiscale.RigaVenditaAggiuntiva(IdDoc, 0, "Ann.Doc.Originale n." & IdDoc.ToString)
                                        End If
                                    Else
                                        If oClientPc IsNot Nothing AndAlso oClientPc.ProprietaGenerali.GetProprieta("STORNO_DSC_DOCORG_PARZ", "") <> "" Then
                                            bRet = oPrinterFiscale.RigaVenditaAggiuntiva(IdDoc, 0, String.Format(oClientPc.ProprietaGenerali.GetProprieta("STORNO_DSC_DOCORG_PARZ", ""), IdDoc.ToString))
                                        Else
                                            bRet = oPrinterFiscale.RigaVenditaAggiuntiva(IdDoc, 0, "Ann.Parziale Doc. n." & IdDoc.ToString)
                                        End If
                                    End If
                                End If
                                If bRet AndAlso oClientPc IsNot Nothing AndAlso oClientPc.GetProprieta("PRINT_CASSA_SCONTRINO", "DISABILITATO") = "ABILITATO" Then
                                    bRet = oPrinterFiscale.RigaVenditaAggiuntiva(0, 0, "Cassa " & oClientPc.Descr)
                                End If
                                If bRet AndAlso oClientPc IsNot Nothing AndAlso oClientPc.GetProprieta("PRINT_OPERATORE_SCONTRINO", "DISABILITATO") = "ABILITATO" Then
                                    Dim sTmpOperatore As String = ""
                                    If oOperatore IsNot Nothing Then
                                        If (oOperatore.Nome.Trim <> "" AndAlso oOperatore.Cognome.Trim <> "") Then
                                            ' Prints the first name followed by the surname's
                                            ' initial and a dot. If either part is blank, the
                                            ' operator id is used instead.
                                            sTmpOperatore = oOperatore.Nome & " " & oOperatore.Cognome.Substring(0, 1) & "."
                                        ElseIf oOperatore.IdOperatore.ToString.Trim <> "" Then
                                            sTmpOperatore = oOperatore.IdOperatore.ToString
                                        End If
                                        bRet = oPrinterFiscale.RigaVenditaAggiuntiva(0, 0, "Oper. " & sTmpOperatore)
                                    End If

                                    sTmpOperatore = ""
                                    ' The authorising operator line prints only when an
                                    ' authorising operator is set and the previous line succeeded.
                                    If bRet AndAlso oOperatoreAutorizzato IsNot Nothing Then
                                        If (oOperatoreAutorizzato.Nome.Trim <> "" AndAlso oOperatoreAutorizzato.Cognome.Trim <> "") Then
                                            sTmpOperatore = oOperatoreAutorizzato.Nome & " " & oOperatoreAutorizzato.Cognome.Substring(0, 1) & "."
                                        ElseIf oOperatoreAutorizzato.IdOperatore.ToString.Trim <> "" Then
                                            sTmpOperatore = oOperatoreAutorizzato.IdOperatore.ToString
                                        End If
                                        bRet = oPrinterFiscale.RigaVenditaAggiuntiva(0, 0, "Autoriz. da " & sTmpOperatore)
                                    End If
                                End If
                                ' The customer block prints only when customer capture is enabled
                                ' and the note has a recipient. Each identifying field prints only
                                ' if it is not blank.
                                If bRet AndAlso oClientPc IsNot Nothing AndAlso _
                                oClientPc.ProprietaGenerali.GetProprieta("STORNO_GET_CLIENTE", "DISABILITATO") = "ABILITATO" Then
                                    If (oNtc.Destinatario IsNot Nothing) Then
                                        bRet = oPrinterFiscale.RigaVenditaAggiuntiva(0, 0, "Ragione Sociale/Cognome,Nome:")
                                        If bRet AndAlso oNtc.Destinatario.RagSoc.Trim <> "" Then
                                            bRet = oPrinterFiscale.RigaVenditaAggiuntiva(0, 0, oNtc.Destinatario.RagSoc)
                                        End If
                                        If bRet AndAlso oNtc.Destinatario.Cognome.Trim <> "" Then
                                            bRet = oPrinterFiscale.RigaVenditaAggiuntiva(0, 0, oNtc.Destinatario.Cognome & " " & oNtc.Destinatario.Nome)
                                        End If
                                        If bRet AndAlso oNtc.Destinatario.CodFisc.Trim <> "" Then
                                            bRet = oPrinterFiscale.RigaVenditaAggiuntiva(0, 0, "C.F. " & oNtc.Destinatario.CodFisc)
                                        End If
                                        If bRet AndAlso oNtc.Destinatario.PartitaIVA.Trim <> "" Then
                                            bRet = oPrinterFiscale.RigaVenditaAggiuntiva(0, 0, "P.IVA " & oNtc.Destinatario.PartitaIVA)
                                        End If
                                    End If
                                End If

                                If bRet AndAlso oClientPc IsNot Nothing AndAlso _
                                    oClientPc.ProprietaGenerali.GetProprieta("STORNO_FIRMA_CLIENTE", "DISABILITATO") = "ABILITATO" Then
                                    ' The signature area is three blank lines, the caption, a
                                    ' blank line, a 35-underscore rule and a blank line. Without
                                    ' this property only the rule is printed.
                                    Dim Riga As Integer = 3
                                    While Riga > 0 AndAlso bRet
                                        bRet = oPrinterFiscale.RigaVenditaAggiuntiva(0, 0, "")
                                        Riga -= 1
                                    End While
                                    If bRet Then bRet = oPrinterFiscale.RigaVenditaAggiuntiva(0, 0, "Firma:")
                                    If bRet Then bRet = oPrinterFiscale.RigaVenditaAggiuntiva(0, 0, "")
                                    If bRet Then bRet = oPrinterFiscale.RigaVenditaAggiuntiva(0, 0, "_".PadRight(35, "_"c))
                                    If bRet Then bRet = oPrinterFiscale.RigaVenditaAggiuntiva(0, 0, "")
                                Else
                                    If bRet Then bRet = oPrinterFiscale.RigaVenditaAggiuntiva(0, 0, "_".PadRight(35, "_"c))
                                End If
                                If bRet Then
                                    For Each Riga As clsRigaDocumento In oNtc.Righe
                                        ' Each note line is printed as a return on the VAT
                                        ' department of its price list. The amount is the
                                        ' discounted line amount, with quantity 1.
                                        bRet = oPrinterFiscale.Reso(0, 0, Riga.Listino.Iva.Reparto, Riga.Articolo.Descr, Riga.ImportoScontato, 1)
                                        If Not bRet Then Exit For
                                    Next
                                End If
                                ' The discount is printed once per VAT rate. An exception on one
                                ' rate is swallowed so the other rates still print. A rate the
                                ' printer rejects stops the loop and leaves bRet False.
                                If bRet AndAlso (oNtc.PercSconto > 0) Then
                                    Dim objLstRiepIVA As SortedList = oNtc.GetTotaliIVA(Connection)
                                    Dim Ent As DictionaryEntry
                                    Dim RigaIva As clsRigaRiepilogoIvaDocumento = Nothing
                                    For Each Ent In objLstRiepIVA
                                        Try
                                            RigaIva = CType(Ent.Value, clsRigaRiepilogoIvaDocumento)

                                            bRet = oPrinterFiscale.RigaScontoRepartoFiscale(oNtc.IdDoc, 0, RigaIva.Iva.Reparto, "Sconto " & oNtc.PercSconto.ToString.Trim & "% su " & Format(RigaIva.TotaleImportoPerAliquota, "#,##0.00"), RigaIva.ValScontoImporto)
                                            If Not bRet Then Exit For
                                        Catch ex As Exception
                                        End Try
                                    Next
                                End If
                                ' Assigned even if printing failed, so the caller sees the
                                ' reversed value whenever the note was generated. Under split
                                ' payment the taxable total replaces the discounted amount.
                                nValoreStornato = oNtc.ImportoScontato
                                If oNtc.SplitPayment Then nValoreStornato = oNtc.TotaleImponibileScontato
                                If bRet Then
                                    ' The fiscal document is closed before the printer is checked
                                    ' again; the existing marker calls this step the cut.
                                    bRet = oPrinterFiscale.ChiudiNotaDiCredito(0)
                                    If bRet Then
                                        ' TAGLIO
                                        bRet = EseguiControlloStampanteFiscale()
                                    End If
                                End If
                                ' On failure this leaves the outer Try, skipping the reprint and
                                ' the non-fiscal receipt, and the method returns False.
                                If Not bRet Then Exit Try
                                'RISTAMPA SCONTRINO
                                Try
                                    ' The reprint runs only when customer capture is on and the
                                    ' note has a recipient. It applies to two exact model strings,
                                    ' each cast to its own printer class. Any error is ignored, so
                                    ' it cannot change bRet.
                                    If (oClientPc IsNot Nothing AndAlso _
                                    oClientPc.ProprietaGenerali.GetProprieta("STORNO_GET_CLIENTE", "DISABILITATO") = "ABILITATO") Then
                                        If (oNtc.Destinatario IsNot Nothing) Then
                                            If oPrinterFiscale.Modello = "EPSON T90 F" Then
                                                CType(oPrinterFiscale, Printers.clsEpsonTM90F).RistampaScontrino(0, 0)
                                            ElseIf oPrinterFiscale.Modello = "EPSON T90 F V.1" Then
                                                CType(oPrinterFiscale, Printers.clsEpsonTM90Fv1).RistampaScontrino(0, 0)
                                            End If
                                        End If
                                    End If
                                Catch ex As Exception
                                End Try
                                ' A successful fiscal print ends here with bRet True. The
                                ' non-fiscal receipt and the A4 path are skipped.
                                Exit Try
                            End If
                            ' Reached only when the fiscal credit-note condition above was false.
                            ' A non-fiscal return receipt is printed for normal receipts, or
                            ' whenever goods returns are enabled.
                            If nIdTipDoc = clsDocumento.DefTipiDocumento.DocumentoScontrinoNORMALE OrElse oClientPc.GetProprieta("STORNO_EMETTI_RESOMERCE", "DISABILITATO") = "ABILITATO" Then

                                ' 18/1/2012
                                '    Perciò ti chiedo un documento non fiscale, dove fai la stampa della riga storno, poi la stampa dei prodotti, e poi fai la stampa della riga di sconto nel caso nella tuo storno venga riprodotto lo sconto, e infine la stampa del totale, il tutto in no fiscale.
                                bRet = oPrinterFiscale.DocNonFiscaleOPEN(0)
                                ' The opening, the header, the title and the original-document
                                ' reference each stop the sequence on failure.
                                If bRet Then
                                    bRet = oPrinterFiscale.DocNonFiscaleINTESTAZIONE(0)
                                End If

                                If bRet Then
                                    bRet = oPrinterFiscale.DocNonFiscaleRIGA(0, 0, "Reso Merce", Printers.IPrinterFiscale.TypeFont.FONT_NORMAL_CENTRATO_DOPPIO)
                                End If
                                If bRet Then
                                    If oListIdVendSelected.Count = 0 Then
                                        bRet = oPrinterFiscale.DocNonFiscaleRIGA(IdDoc, 0, "Ann.Doc.Originale n." & IdDoc.ToString, Printers.IPrinterFiscale.TypeFont.FONT_NORMALE_NO_FISC)
                                    Else
                                        bRet = oPrinterFiscale.DocNonFiscaleRIGA(IdDoc, 0, "Ann.Parziale Doc. n." & IdDoc.ToString, Printers.IPrinterFiscale.TypeFont.FONT_NORMALE_NO_FISC)
                                    End If
                                End If
                                ' Return values of the cashier and operator lines are not assigned
                                ' to bRet, so a failure on them does not stop the receipt.
                                If bRet AndAlso oClientPc IsNot Nothing AndAlso oClientPc.GetProprieta("PRINT_CASSA_SCONTRINO", "DISABILITATO") = "ABILITATO" Then
                                    oPrinterFiscale.DocNonFiscaleRIGA(0, 0, "Cassa " & oClientPc.Descr, Printers.IPrinterFiscale.TypeFont.FONT_NORMALE_NO_FISC)
                                End If
                                If bRet AndAlso oClientPc IsNot Nothing AndAlso oClientPc.GetProprieta("PRINT_OPERATORE_SCONTRINO", "DISABILITATO") = "ABILITATO" Then
                                    Dim sTmpOperatore As String = ""
                                    If oOperatore IsNot Nothing Then
                                        If (oOperatore.Nome.Trim <> "" AndAlso oOperatore.Cognome.Trim <> "") Then
                                            sTmpOperatore = oOperatore.Nome & " " & oOperatore.Cognome.Substring(0, 1) & "."
                                        ElseIf oOperatore.IdOperatore.ToString.Trim <> "" Then
                                            sTmpOperatore = oOperatore.IdOperatore.ToString
                                        End If
                                        oPrinterFiscale.DocNonFiscaleRIGA(0, 0, "Oper. " & sTmpOperatore, Printers.IPrinterFiscale.TypeFont.FONT_NORMALE_NO_FISC)
                                    End If

                                    sTmpOperatore = ""
                                    If oOperatoreAutorizzato IsNot Nothing Then
                                        If (oOperatoreAutorizzato.Nome.Trim <> "" AndAlso oOperatoreAutorizzato.Cognome.Trim <> "") Then
                                            sTmpOperatore = oOperatoreAutorizzato.Nome & " " & oOperatoreAutorizzato.Cognome.Substring(0, 1) & "."
                                        ElseIf oOperatoreAutorizzato.IdOperatore.ToString.Trim <> "" Then
                                            sTmpOperatore = oOperatoreAutorizzato.IdOperatore.ToString
                                        End If
                                        oPrinterFiscale.DocNonFiscaleRIGA(0, 0, "Autoriz. da " & sTmpOperatore, Printers.IPrinterFiscale.TypeFont.FONT_NORMALE_NO_FISC)
                                    End If
                                End If
                                If bRet Then
                                    oPrinterFiscale.DocNonFiscaleRIGA(0, 0, "_".PadRight(35, "_"c), Printers.IPrinterFiscale.TypeFont.FONT_NORMALE_NO_FISC)
                                End If
                                If bRet Then
                                    For Each Riga As clsRigaDocumento In oNtc.Righe
                                        ' Each note line is printed with its description and
                                        ' discounted amount; the first failed line ends the loop.
                                        bRet = oPrinterFiscale.DocNonFiscaleRIGA_VALORIZZATA(0, 0, Riga.Articolo.Descr, Riga.ImportoScontato, Printers.IPrinterFiscale.TypeFont.FONT_NORMALE_NO_FISC)
                                        If Not bRet Then Exit For
                                    Next
                                End If
                                If bRet AndAlso (oNtc.PercSconto > 0) Then
                                    Dim objLstRiepIVA As SortedList = oNtc.GetTotaliIVA(Connection)
                                    Dim Ent As DictionaryEntry
                                    Dim RigaIva As clsRigaRiepilogoIvaDocumento = Nothing
                                    For Each Ent In objLstRiepIVA
                                        Try
                                            RigaIva = CType(Ent.Value, clsRigaRiepilogoIvaDocumento)

                                            ' The discount per VAT rate is the rate total times
                                            ' PercSconto over 100, rounded to that rate's
                                            ' Arrotondamento decimals and negated. For example,
                                            ' 80.00 at 15% with 2 decimals gives -12.00. Errors on
                                            ' one rate are ignored.
                                            oPrinterFiscale.DocNonFiscaleRIGA_VALORIZZATA(oNtc.IdDoc, 0, "Sconto " & oNtc.PercSconto.ToString.Trim & "% su " & Format(RigaIva.TotaleImportoPerAliquota, "#,##0.00"), -Math.Round(RigaIva.TotaleImportoPerAliquota / 100 * oNtc.PercSconto, Integer.Parse(RigaIva.Iva.Arrotondamento.ToString)), Printers.IPrinterFiscale.TypeFont.FONT_NORMALE_NO_FISC)
                                        Catch ex As Exception

                                        End Try
                                    Next
                                End If
                                ' Set here as in the fiscal path: the discounted amount, or the
                                ' taxable total under split payment.
                                nValoreStornato = oNtc.ImportoScontato
                                If oNtc.SplitPayment Then nValoreStornato = oNtc.TotaleImponibileScontato
                                If bRet Then
                                    ' Prints the total line in the double centred font; its return
                                    ' value is not checked.
                                    oPrinterFiscale.DocNonFiscaleRIGA_VALORIZZATA(oNtc.IdDoc, 0, "Tot.", oNtc.ImportoScontato, Printers.IPrinterFiscale.TypeFont.FONT_NORMAL_CENTRATO_DOPPIO)
                                End If
                                If Not bRet Then Exit Try
                                ' The receipt is closed and the printer checked, and the block
                                ' always ends with Exit Try, skipping the A4 path.
                                bRet = oPrinterFiscale.DocNonFiscaleCLOSE(0)
                                If Not bRet Then Exit Try
                                ' TAGLIO
                                bRet = EseguiControlloStampanteFiscale()
                                Exit Try
                            End If
                        End If
                        ' The fiscal printer was selected, but neither receipt condition held.
                        ' bRet keeps the result of the earlier printer check, and the A4 path is
                        ' skipped.
                        Exit Try
                    End If
                End If
                ' A4 path: a printer is configured for the type, and either no fiscal printer is
                ' open or it is a different printer.
                If bRet AndAlso nIdPrinterFiscale > 0 AndAlso (oPrinterFiscale Is Nothing OrElse nIdPrinterFiscale <> oPrinterFiscale.IdPrinter) Then
                    'STAMPA SU A4 LASSER
                    nValoreStornato = oNtc.ImportoScontato
                    If oNtc.SplitPayment Then nValoreStornato = oNtc.TotaleImponibileScontato
                    If nIdTipDoc = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then
                        ' For immediate invoices the note's type description is replaced. That
                        ' description also appears in the confirmation question below.
                        oNtc.TipoDocumento.SetDescrTipoDocumento("NOTA DI ACCREDITO")
                    End If

                    Dim oPrinter As New Printers.mdlPrintDef.clsPrinter(nIdPrinterFiscale, Connection)

                    ' Only normal Windows printers, local or network, produce a PDF. For any other
                    ' type nothing is printed, and bRet stays True.
                    If oPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.WindowsNormaleLocale OrElse _
                        oPrinter.Tipo = Printers.mdlPrintDef.TipoStampante.WindowsNormaleRete Then
                        Dim sNomeDOCTMP As String
                        Dim bErroreStampa As Boolean = False

                        ' Each attempt renders a fresh PDF named after the note's counter
                        ' description in the application folder. Any stale file is deleted first.
                        ' The PDF is previewed, optionally copied for network printing, and then
                        ' the user is asked to confirm the print.
                        Do
                            Dim PrintDoc As New libPrintDocuments.clsPrintDocBase(oNtc)
                            PrintDoc.ListReferenceFatturaElettronica = ListReferenceData
                            sNomeDOCTMP = My.Application.Info.DirectoryPath & "\NCC" & oNtc.IdDoc.ToString & ".PDF"
                            ' Only this name is used; the path built on the previous line is
                            ' replaced.
                            sNomeDOCTMP = My.Application.Info.DirectoryPath & "\" & oNtc.DescContatoreDocumento & ".PDF"
                            If System.IO.File.Exists(sNomeDOCTMP) Then
                                Try
                                    System.IO.File.Delete(sNomeDOCTMP)
                                Catch ex As Exception

                                End Try
                            End If
                            ' Renders the PDF with the two copy captions. A missing file
                            ' afterwards is taken as a print error.
                            PrintDoc.PrintToFile(sNomeDOCTMP, "Copia Cliente", "Copia Esercente")
                            If Not System.IO.File.Exists(sNomeDOCTMP) Then
                                ' Leaves the loop without asking to retry. bRet becomes False
                                ' below and a warning is shown.
                                bErroreStampa = True
                                Exit Do
                            End If

                            clsPdfDocument.PrintPreviewPdf(sNomeDOCTMP)

                            Try
                                Dim sPathExportDoc As String = ""
                                If oClientPc IsNot Nothing Then
                                    sPathExportDoc = oClientPc.ProprietaGenerali.GetProprieta("PATH_MODULI_A4", "")
                                End If
                                If sPathExportDoc.Trim <> "" AndAlso System.IO.Directory.Exists(sPathExportDoc) Then
                                    ' COPIO LA STAMPA NELLA DIRECTORY PREDISPOSTA PER IL PROGRAMMA DI STAMPA IN RETE LOCALE
                                    Dim oFileInfo As New System.IO.FileInfo(sNomeDOCTMP)
                                    ' File.Copy does not overwrite, so an existing file with the
                                    ' same name throws. The exception is swallowed and printing
                                    ' carries on.
                                    System.IO.File.Copy(sNomeDOCTMP, sPathExportDoc & "\" & oFileInfo.Name)
                                End If
                            Catch ex As Exception
                            End Try

                            If BoxMsgBox.Message(oNtc.TipoDocumento.Descr & vbCrLf & "Stampata correttamente ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                ' A confirmed print deletes the temporary PDF. Exit Try then
                                ' leaves the outer Try with bRet True, bypassing the False
                                ' assignment after the loop.
                                bRet = True
                                Try
                                    System.IO.File.Delete(sNomeDOCTMP)
                                Catch ex As Exception
                                End Try
                                Exit Try
                            End If
                        Loop While BoxMsgBox.Message("Riprovare ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                        ' Reached only when the user declined a retry or the PDF was not produced.
                        ' Either way the method fails.
                        bRet = False
                        If bErroreStampa Then
                            ' 20/3/2012 La stampa in rete non può permettersi di chiudere il programma perciò metto solo un warning !
                            BoxMsgBox.Message("Errore di stampa.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                        End If
                    End If
                ElseIf bRet Then
                    ' No printer applies here, so only the reversed value is reported.
                    nValoreStornato = oNtc.ImportoScontato
                    If oNtc.SplitPayment Then nValoreStornato = oNtc.TotaleImponibileScontato
                End If
            End If
        Catch ex As Exception
            ' Any unexpected exception in generation or printing makes the method return False.
            bRet = False
        End Try


        ' The exported note is marked DEFINITIVO only when the whole operation succeeded, an
        ' export id was recorded and the send succeeded.
        If bRet AndAlso IdExpEF_Documento > 0 AndAlso oItemCheckFatturaElettronicaSent IsNot Nothing Then
            clsCheckAnagrafica.ExpEFDocumentoSetStato(Connection, nIdDocNotaCredito, defEF_Stato_Documento.DEFINITIVO)
        End If

        ' Cleared so that a later call, or other code on the form, does not see this note's export
        ' id or provider.
        IdExpEF_Documento = 0
        oItemCheckFatturaElettronicaSent = Nothing

        Return bRet
    End Function

End Class
End Namespace
