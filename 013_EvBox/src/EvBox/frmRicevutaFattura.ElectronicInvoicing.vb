' Sends an invoice document to the electronic invoicing provider held in the shared
' FatturaElettronicaProvider field, in three phases: preparation (PreSendDocument), sending
' (SendDocument) and finalization (PostSendDocument). Each phase runs in a loop that repeats only
' while the operator asks to retry after a failure. The operator can instead continue without
' sending, which skips every later phase. The operator can also close the provider and clear the
' field, so later calls return False at once. Provider reference data from GetReferenceData comes
' back through a ByRef dictionary, and an empty result is turned into Nothing.
Imports ClassiArticolo.ClassiArticoli
Imports Printers.mdlPrintDef
Imports ClasseOperatore
Imports HardwareInterfaces
Imports ClassiInterfaccia
Imports libPrintDocuments
Imports libTicketoEvolution
Imports ClassiGestionePosti
Imports EvXmlData
Imports ClassiAnagrafica
Imports System.Collections.Generic

Namespace EvBox
Partial Public Class frmRicevutaFattura
    Inherits frmBase

#Region "Fatturazione Elettronica"
    ''' <summary>
    ''' Returns True when the caller may go on with the document, either because every phase
    ''' succeeded or because the operator chose after a failure to proceed without sending. Returns
    ''' False when there is no provider, when the operator declines both retrying and proceeding, or
    ''' on an exception. The reference dictionary is filled only when every phase ran and succeeded.
    ''' </summary>
    Private Function EseguiFatturazioneElettronica(ByVal nIdPrintFattura As Long, _
                                                   ByVal oDocumento As clsDocumento, _
                                                   ByRef oListReferenceFatturaElettronica As Dictionary(Of Long, Dictionary(Of String, Object))) As Boolean
        ' Both outputs are set first, so with no provider the function returns False and Nothing
        ' without showing the wait form.
        EseguiFatturazioneElettronica = False
        oListReferenceFatturaElettronica = Nothing
        If FatturaElettronicaProvider IsNot Nothing Then
            ' The wait form is modeless, topmost and pinned top-left so it stays visible while
            ' provider calls block the UI thread. Each DoEvents after a message change lets it
            ' repaint.
            Dim oFrmWait As New frmWaitMessage
            oFrmWait.StartPosition = FormStartPosition.Manual
            oFrmWait.TopMost = True
            oFrmWait.ShowInTaskbar = False
            oFrmWait.Location = New Point(1, 1)
            oFrmWait.Message = "Invio Fattura Elettronica..."
            oFrmWait.Show() : Application.DoEvents()
            Try

                Dim bTentareInvio As Boolean = True
                ' Stays True on the normal path. It becomes False when the operator proceeds
                ' without sending, and from then on every remaining phase and reference read is
                ' skipped.
                Dim bDoInvioFatturaNoGestionePreSend = True

                bTentareInvio = True
                ' The flag is cleared at the top of each pass, so the loop repeats only when the
                ' operator answers Yes to Riprovare. The send and finalization loops work the same
                ' way.
                While bTentareInvio
                    bTentareInvio = False

                    oFrmWait.Message = "Invio Fattura Elettronica..." & vbNewLine & "Operazioni preliminari"
                    Application.DoEvents()

                    EseguiFatturazioneElettronica = FatturaElettronicaProvider.PreSendDocument(Connection, oDocumento.IdDoc)

                    If Not EseguiFatturazioneElettronica Then
                        oFrmWait.Message = "Invio Fattura Elettronica..." & vbNewLine & "Errore nelle Operazioni preliminari"
                        Application.DoEvents()
                        bTentareInvio =
                            ClassiInterfaccia.BoxMsgBox.MessageQuestion("Riprovare ?",
                                                                        MsgBoxStyle.YesNo,
                                                                        ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                        If Not bTentareInvio Then
                            ' Example: preparation fails, the operator answers No to retry and Yes
                            ' here. The result becomes True, the flag below goes False, sending
                            ' and finalization are skipped, and the caller gets True with Nothing
                            ' as reference. Answering No leaves the result False, which also skips
                            ' every later phase.
                            EseguiFatturazioneElettronica =
                                ClassiInterfaccia.BoxMsgBox.MessageQuestion("Procedere comunque senza inviare la fattura elettronica ?",
                                                                            MsgBoxStyle.YesNo,
                                                                            ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                            If EseguiFatturazioneElettronica Then
                                bDoInvioFatturaNoGestionePreSend = False
                                If ClassiInterfaccia.BoxMsgBox.MessageQuestion("Disabilitare fino al prossimo riavvio la fatturazione elettronica ?",
                                                                               MsgBoxStyle.YesNo,
                                                                               ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                    ' After this the field is Nothing. The rest of this call never
                                    ' touches the provider because the flag was set False above,
                                    ' and later calls stop at the Nothing check at the top.
                                    FatturaElettronicaProvider.Close(Connection)
                                    FatturaElettronicaProvider = Nothing
                                End If
                            End If
                        End If
                    End If
                End While

                If EseguiFatturazioneElettronica Then
                    If bDoInvioFatturaNoGestionePreSend Then
                        oFrmWait.Message = "Invio Fattura Elettronica..." & vbNewLine & "Invio"
                        ' Read before sending so the reference data can go into the PDF built
                        ' below.
                        oListReferenceFatturaElettronica = FatturaElettronicaProvider.GetReferenceData(Connection, oDocumento.IdDoc)
                        If oListReferenceFatturaElettronica Is Nothing OrElse oListReferenceFatturaElettronica.Count <= 0 Then
                            oListReferenceFatturaElettronica = Nothing
                        End If

                        Dim sBase64DocPdf As String = ""
                        ' A PDF is built only when the provider lists the Base64 PDF action;
                        ' otherwise SendDocument receives the initial empty string. The invoice
                        ' printer's type picks the third builder argument: False for the serial
                        ' and network non-fiscal types, True for any other type.
                        If FatturaElettronicaProvider.ActionsEnabled(Connection).Contains(defCheckAnagraficaActions.SendDocumentBase64EncodedPDF) Then
                            Dim nPrinterType = (New clsPrinter(nIdPrintFattura, Connection)).Tipo
                            If nPrinterType = TipoStampante.NonFiscaleSeriale Or nPrinterType = TipoStampante.NonFiscaleRete Then
                                sBase64DocPdf = clsPrintDocBase.GetStringBase64Pdf_FATTURA(oDocumento, oListReferenceFatturaElettronica, False, False)
                            Else
                                sBase64DocPdf = clsPrintDocBase.GetStringBase64Pdf_FATTURA(oDocumento, oListReferenceFatturaElettronica, True, False)
                            End If
                        End If

                        bTentareInvio = True
                        While bTentareInvio
                            bTentareInvio = False
                            oFrmWait.Message = "Invio Fattura Elettronica..." & vbNewLine & "Invio"
                            Application.DoEvents()

                            EseguiFatturazioneElettronica = FatturaElettronicaProvider.SendDocument(Connection, oDocumento.IdDoc, sBase64DocPdf)

                            ' The failure choices mirror the preparation phase: retry, proceed
                            ' without sending, or also close and clear the provider.
                            If Not EseguiFatturazioneElettronica Then
                                oFrmWait.Message = "Invio Fattura Elettronica..." & vbNewLine & "Errore di Invio"
                                Application.DoEvents()

                                bTentareInvio =
                                    ClassiInterfaccia.BoxMsgBox.MessageQuestion("Riprovare ?",
                                                                                MsgBoxStyle.YesNo,
                                                                                ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                                If Not bTentareInvio Then
                                    EseguiFatturazioneElettronica =
                                        ClassiInterfaccia.BoxMsgBox.MessageQuestion("Procedere comunque senza inviare la fattura elettronica ?",
                                                                                    MsgBoxStyle.YesNo,
                                                                                    ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                                    If EseguiFatturazioneElettronica Then
                                        bDoInvioFatturaNoGestionePreSend = False
                                        If ClassiInterfaccia.BoxMsgBox.MessageQuestion("Disabilitare fino al prossimo riavvio la fatturazione elettronica ?",
                                                                                       MsgBoxStyle.YesNo,
                                                                                       ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                            FatturaElettronicaProvider.Close(Connection)
                                            FatturaElettronicaProvider = Nothing
                                        End If
                                    End If
                                End If
                            Else
                                ' On success the form keeps this provider in
                                ' oItemCheckFatturaElettronicaSent, a field defined outside this
                                ' method.
                                oItemCheckFatturaElettronicaSent = FatturaElettronicaProvider
                            End If
                        End While

                        If EseguiFatturazioneElettronica Then
                            If bDoInvioFatturaNoGestionePreSend Then
                                ' Read again after a successful send, so the data reflects the
                                ' provider's state after SendDocument rather than before it.
                                oListReferenceFatturaElettronica = FatturaElettronicaProvider.GetReferenceData(Connection, oDocumento.IdDoc)
                                If oListReferenceFatturaElettronica Is Nothing OrElse oListReferenceFatturaElettronica.Count <= 0 Then
                                    oListReferenceFatturaElettronica = Nothing
                                End If
                            End If
                        End If
                    End If
                End If

                ' Example: sending fails once, the operator retries, and the second attempt
                ' succeeds. The result is True and the flag is still True, so PostSendDocument is
                ' called.
                If EseguiFatturazioneElettronica Then
                    If bDoInvioFatturaNoGestionePreSend Then
                        bTentareInvio = True
                        While bTentareInvio
                            bTentareInvio = False
                            oFrmWait.Message = "Invio Fattura Elettronica..." & vbNewLine & "Operazioni finali"
                            Application.DoEvents()

                            EseguiFatturazioneElettronica = FatturaElettronicaProvider.PostSendDocument(Connection, oDocumento.IdDoc)

                            If Not EseguiFatturazioneElettronica Then
                                oFrmWait.Message = "Invio Fattura Elettronica..." & vbNewLine & "Errore nelle Operazioni finali"
                                Application.DoEvents()
                                bTentareInvio =
                                    ClassiInterfaccia.BoxMsgBox.MessageQuestion("Riprovare ?",
                                                                                MsgBoxStyle.YesNo,
                                                                                ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                                ' A failure here comes after SendDocument already succeeded.
                                ' Proceeding still returns True, but the flag going False makes
                                ' the final step return Nothing as reference.
                                If Not bTentareInvio Then
                                    EseguiFatturazioneElettronica =
                                        ClassiInterfaccia.BoxMsgBox.MessageQuestion("Procedere comunque senza inviare la fattura elettronica ?",
                                                                                    MsgBoxStyle.YesNo,
                                                                                    ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                                    If EseguiFatturazioneElettronica Then
                                        bDoInvioFatturaNoGestionePreSend = False
                                        If ClassiInterfaccia.BoxMsgBox.MessageQuestion("Disabilitare fino al prossimo riavvio la fatturazione elettronica ?",
                                                                                           MsgBoxStyle.YesNo,
                                                                                           ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                            FatturaElettronicaProvider.Close(Connection)
                                            FatturaElettronicaProvider = Nothing
                                        End If
                                    End If
                                End If
                            End If
                        End While
                    End If
                End If

                ' Every outcome other than a full successful run, including proceeding without
                ' sending, ends with the reference set to Nothing, even if an earlier read had
                ' filled it.
                If EseguiFatturazioneElettronica AndAlso bDoInvioFatturaNoGestionePreSend Then
                    oListReferenceFatturaElettronica = FatturaElettronicaProvider.GetReferenceData(Connection, oDocumento.IdDoc)
                    If oListReferenceFatturaElettronica Is Nothing OrElse oListReferenceFatturaElettronica.Count <= 0 Then
                        oListReferenceFatturaElettronica = Nothing
                    End If
                Else
                    oListReferenceFatturaElettronica = Nothing
                End If



            Catch ex As Exception
                EseguiFatturazioneElettronica = False
                oListReferenceFatturaElettronica = Nothing
            End Try
            ' This runs after the Try block, so the wait form closes even when an exception was
            ' caught. After an exception, the function returns False and the reference is Nothing.
            oFrmWait.Close()
            oFrmWait.Dispose()
        End If
    End Function
#End Region


End Class
End Namespace
