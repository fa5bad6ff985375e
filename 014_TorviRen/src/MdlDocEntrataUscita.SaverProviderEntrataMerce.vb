' Saves a goods-entry warehouse document from the form's grid. Valid grid rows are turned into
' document rows and the document is saved. Earlier sale lines whose returned quantity has reached
' the sold quantity are then closed, and the document is printed to a temporary PDF that may be
' mailed, previewed and deleted. The steps run in that order and share one success flag and one
' message string: rows must exist before the save, the sale update runs only after a successful
' save, and printing only when the flag is still true. A second provider class for goods leaving
' the warehouse has only an empty constructor.
Imports System
Imports System.IO

Imports System.Text
Imports System.Data.Common

Imports Priradex.Data
Imports Priradex.Data.sqlClient

Imports libPrintDocuments
Imports libWebAppFiliali

Imports ClassiArticolo
Imports ClassiArticolo.ClassiArticoli

Imports ClassiInterfaccia
Imports Utility.DateValidation


Imports System.Windows.Forms

Imports TorviRen.EvRmaModule.mdlRma

Partial Public Module MdlDocEntrataUscita

#Region "Definizioni Classi"
    Partial Public Class clsSaverProviderEntrataMerce
        Implements frmDocMagazzino.ISaverProvider

        ''' <summary>
        ''' Returns True when the document was saved, even if a later print, mail or sale-line
        ''' update fails. Those failures only produce warnings or retry prompts. Returns False when
        ''' a grid row could not be read, no row qualified, or SaveDocumento failed.
        ''' </summary>
        Public Function SaveDocMagazzino(ByVal Mittente As clsAnagrafica, ByVal Destinatario As clsAnagrafica, ByVal Documento As clsDocumento, ByVal FormDocumento As frmDocMagazzino) As Boolean Implements frmDocMagazzino.ISaverProvider.SaveDocMagazzino
            Dim bRet As Boolean = True
            Dim sMsg As String = ""
            Dim Risp As MsgBoxResult
            Dim IdNewDoc = Documento.IdDoc

            ' The wait form is shown and DoEvents is called so the form paints before the long row
            ' and database work blocks the UI thread.
            Dim frmWait As New frmWaitMessage
            frmWait.Title = "Salvataggio"
            frmWait.Message = "Salvataggio in corso..."
            frmWait.Show()
            System.Windows.Forms.Application.DoEvents()

            ' The same recipient becomes both the document recipient and the goods recipient.
            Documento.Mittente = Mittente
            Documento.Destinatario = Destinatario
            Documento.DestinatarioMerce = Destinatario

            '' Carico le righe
            Dim CurNumRiga As Long = 0

            For Each rigaTemp As DataGridViewRow In FormDocumento.dgvROWS.Rows
                ' Grid rows whose IDVEND cell is empty or negative are skipped outright and do not
                ' take part in numbering.
                If rigaTemp.Cells("IDVEND").Value IsNot Nothing AndAlso CType(rigaTemp.Cells("IDVEND").Value, Long) >= 0 Then
                    Try
                        Dim Articolo As clsArticolo = Nothing
                        Dim ScalaUDM As clsScalaUDM = Nothing
                        Dim Listino As clsListino = Nothing
                        Dim Qta As Decimal = 0
                        ' Each cell is assigned directly to its typed variable. An empty cell
                        ' leaves the default (Nothing or 0), which later excludes the row.
                        If rigaTemp.Cells("ARTICOLO").Value IsNot Nothing Then
                            Articolo = rigaTemp.Cells("ARTICOLO").Value
                        End If
                        If rigaTemp.Cells("SCALA_UDM").Value IsNot Nothing Then
                            ScalaUDM = rigaTemp.Cells("SCALA_UDM").Value
                        End If
                        If rigaTemp.Cells("LISTINO").Value IsNot Nothing Then
                            Listino = rigaTemp.Cells("LISTINO").Value
                        End If
                        If rigaTemp.Cells("QTA").Value IsNot Nothing Then
                            Qta = rigaTemp.Cells("QTA").Value
                        End If

                        ' A complete row whose price list has IdPrezzo 0 asks
                        ' CheckCreateListinoNew for a usable price list. The result is checked
                        ' again below, so a price list still at 0 drops the row.
                        If Not Articolo Is Nothing AndAlso Not ScalaUDM Is Nothing AndAlso Not Listino Is Nothing _
                            AndAlso Qta > 0 AndAlso Listino.IdPrezzo = 0 Then
                            ''  su articolo corrente non ho Listino
                            Listino = MdlDocEntrataUscita.CheckCreateListinoNew(Documento, Articolo, Listino)
                        End If

                        ' A row is kept only with an article, a unit scale, a price list with
                        ' IdPrezzo above 0 and a positive quantity. Any other row is dropped
                        ' without a message.
                        If Not Articolo Is Nothing AndAlso Not ScalaUDM Is Nothing AndAlso Not Listino Is Nothing _
                            AndAlso Listino.IdPrezzo > 0 AndAlso Qta > 0 Then
                            Dim newRiga As New clsRigaDocumento(Articolo, Documento.Valuta, Listino.TipoListino, Qta, Documento.Connection, Documento.Mittente.IdAnagrafica)
                            newRiga.Listino = Listino
                            newRiga.ScalaUdm = ScalaUDM

                            ''4.2 22/12/2011
                            ''Ripresa gestione causali da tipo causale
                            'Ricavo le Causali 
                            Dim IdCausaleDaTipoCausale As Long = GetIdCausaleFromTipoCausale(newRiga.Articolo.TipoCausaleEnt.IdTipoCausale, Documento.Connection)
                            ' The causale comes from the article's entry causale type. When that
                            ' lookup returns 0, the document type's own causale is used instead.
                            If IdCausaleDaTipoCausale = 0 Then IdCausaleDaTipoCausale = Documento.TipoDocumento.IdCausale
                            newRiga.Causale = New clsCausale(IdCausaleDaTipoCausale, Documento.Connection)
                            newRiga.IdCategoriaMittente = 2
                            newRiga.IdCategoriaDestinatario = 2
                            newRiga.IdCategoriaDestinatarioMerce = 2

                            CurNumRiga += 1
                            newRiga.NumRiga = CurNumRiga
                            ' Each row takes the document date as its entry date.
                            newRiga.DataEnt = Documento.DataDocumento

                            ''4.2 15/12/2011
                            'Gestito il vendite_prec
                            Try
                                Dim cIdVendPrec As Long = 0
                                ' The previous sale id is parsed from the cell text. Non-numeric
                                ' text leaves IdVendPrec unset, and the surrounding Try keeps this
                                ' step from aborting the row.
                                If rigaTemp.Cells("IDVEND_PREC").Value IsNot Nothing AndAlso Long.TryParse(rigaTemp.Cells("IDVEND_PREC").Value.ToString, cIdVendPrec) Then
                                    newRiga.IdVendPrec = cIdVendPrec
                                End If
                            Catch ex As Exception

                            End Try
                            Documento.AddRiga(newRiga)
                        End If
                    Catch ex As Exception
                        ' Any error on a row stops the loop and skips the save. sMsg carries
                        ' the error so the user is told why.
                        sMsg = "Errore durante la lettura delle righe: " & ex.Message
                        bRet = False
                        Exit For
                    End Try
                End If
            Next

            'Ritengo che non ci sia bisogno di avvertire nel caso siano presenti righe vuote e/o con qta=0 in un documento da salvare
            'e quindi decido di filtrare tali righe da quelle da salvare. 15/11/2011
            If bRet Then
                ' Reaching here with no rows in the document means every grid row was filtered
                ' out, so nothing is saved and the user gets this message.
                bRet = Documento.Righe.Count > 0
                If Not bRet Then
                    sMsg = "Nessuna riga valida da salvare."
                End If
            End If
            ' bOk records that a save was attempted. It chooses between the save-result messages
            ' and the plain error message below.
            Dim bOk As Boolean = False
            If bRet Then
                bOk = True
                ' The insertion date is forced to the document date, both as a property and
                ' through the manual-save setter, before SaveDocumento runs.
                Documento.DataIns = Documento.DataDocumento
                Documento.SetDataInsManualeSalvataggio(Documento.DataIns)
                bRet = Documento.SaveDocumento(False, False)
                If bRet Then

                    '9.3 13/02/2012 
                    'le Vendite precedenti diventano non modificabili
                    'Vado a vedere e a verificare se le Vendite precedenti devono essere modificabili ancora 
                    'ossia se al loro Vendite precedenti la quantità reso o a rettifica non è uguale alla quantità della Vendita originale
                    'In tal caso la vendita non è piu modificabile e verrà settato lo stato di avanzamento a 20 (Chiusa Vend)
                    Try
                        Dim cQtaVendite As Decimal
                        Dim cQtaResi As Decimal
                        ' Only rows linked to an earlier sale through IdVendPrec are checked.
                        For Each rRiga As clsRigaDocumento In Documento.Righe
                            If rRiga.IdVendPrec > 0 Then

                                Dim cSQL As New StringBuilder
                                Dim Par As New clsParameters

                                Dim v As IRecordSet

                                'verifica se la somma delle quantita' rese/rettificate 
                                'e' > a 0
                                cQtaVendite = 0
                                cQtaResi = 0
                                ' Sums the quantity of active sale rows in active type-22
                                ' documents that point to the same earlier sale. NVL makes the
                                ' result 0 instead of NULL when there are none.
                                cSQL.Append("SELECT NVL(SUM(VENDITE.QTA),0) AS QTA FROM V_VENDITE VENDITE, V_DOCUMENTI DOCUMENTI")
                                cSQL.Append(" WHERE")
                                cSQL.Append(" DOCUMENTI.IDSTATO = 0")
                                cSQL.Append(" AND")
                                cSQL.Append(" DOCUMENTI.IDTIP_DOC = 22")
                                cSQL.Append(" AND")
                                cSQL.Append(" VENDITE.IDSTATO = 0")
                                cSQL.Append(" AND")
                                cSQL.Append(" VENDITE.IDVEND_PREC = :pIDVEND_PREC")
                                cSQL.Append(" AND")
                                cSQL.Append(" VENDITE.IDDOC = DOCUMENTI.IDDOC")
                                Par.Add(":pIDVEND_PREC", rRiga.IdVendPrec)
                                v = Documento.Connection.ExecuteQuery(cSQL.ToString, Par)
                                If Not v.EOF AndAlso Not v.Fields("qta").IsNull Then
                                    cQtaResi = v.Fields("qta").Value
                                End If
                                v.Close()

                                ' The original sale quantity is read only when something has
                                ' already been returned against it.
                                If cQtaResi > 0 Then
                                    cSQL = New StringBuilder
                                    cSQL.Append("SELECT NVL(QTA,0) AS QTA FROM V_VENDITE WHERE IDVEND = :pIDVEND_PREC")
                                    Par = New clsParameters
                                    Par.Add(":pIDVEND_PREC", rRiga.IdVendPrec)
                                    v = Documento.Connection.ExecuteQuery(cSQL.ToString, Par)
                                    If Not v.EOF AndAlso Not v.Fields("qta").IsNull Then
                                        cQtaVendite = v.Fields("qta").Value
                                    End If
                                    v.Close()

                                    'verifica se la quantita' della rigadocumeto precedente e' > 0
                                    If cQtaVendite > 0 Then

                                        ' Example: an original sale of 5 with returns totalling 3
                                        ' is left alone. A further return of 2 brings the sum to
                                        ' 5, and 5 >= 5 runs the update.
                                        If cQtaResi >= cQtaVendite Then
                                            cSQL = New StringBuilder
                                            cSQL.Append("UPDATE VENDITE SET IDSTATO_AVANZAMENTO = 20 WHERE IDVEND = :pIDVEND_PREC")
                                            Par = New clsParameters
                                            Par.Add(":pIDVEND_PREC", rRiga.IdVendPrec)
                                            Documento.Connection.ExecuteNonQuery(cSQL.ToString, Par, True)

                                        End If

                                    End If

                                End If


                            End If
                        Next
                    Catch ex As Exception
                        ' A failure here leaves bRet True because the document is already saved.
                        ' sMsg turns the final message into a warning instead.
                        sMsg = "Vendite precedenti non aggiornate: " & ex.Message
                    End Try

                End If
            End If

            ' The wait form is closed before any message box, so the two never overlap.
            frmWait.Close()
            frmWait.Dispose()
            System.Windows.Forms.Application.DoEvents()

            ' A completed save shows a warning (when sMsg is set), success, or failure. An aborted
            ' attempt shows only the row-reading or empty-document message, if any.
            If bOk Then
                If bRet AndAlso sMsg.Trim <> "" Then
                    BoxMsgBox.Message("Salvataggio terminato con avvisi. " & sMsg, MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                ElseIf bRet Then
                    BoxMsgBox.Message("Salvataggio terminato con Successo.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                Else
                    BoxMsgBox.Message("Salvataggio non completato.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                End If

            Else
                If sMsg.Trim <> "" Then
                    BoxMsgBox.Message(sMsg, MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                End If
            End If

            ' Printing runs only after a successful save. The outer loop repeats the print each
            ' time the user answers Yes to the retry prompt.
            If bRet Then
                Dim cTmpFile As String = ""
                Dim bRetry As Boolean = True
                While bRetry
                    bRetry = False
                    ' The PDF is written to the application folder and named after the saved
                    ' document id. For example, IdDoc 1234 gives Doc1234.pdf.
                    cTmpFile = Application.StartupPath & "\Doc" & Documento.IdDoc.ToString.Trim & ".pdf"
                    If PrintDocMovimentiMagazzino(Documento.Connection, Documento.IdDoc, cTmpFile) Then
                        ' Mailing happens only when MustSendDoc allows it for this document. The
                        ' inner loop resends while sending fails and the user chooses to retry.
                        If MdlDocEntrataUscita.MustSendDoc(Documento.Connection, Documento.IdDoc) Then
                            Dim bOk2 As Boolean = True
                            While bOk2
                                bOk2 = False
                                Dim frmWait2 As New frmWaitMessage
                                frmWait2.Message = "Spedizione documento via mail..."
                                frmWait2.Title = "Spedizione"
                                frmWait2.Show()
                                Application.DoEvents()
                                Dim bSent As Boolean = MdlDocEntrataUscita.SendDoc(Documento.Connection, Documento.IdDoc, cTmpFile)
                                frmWait2.Close()
                                frmWait2.Dispose()
                                Application.DoEvents()
                                If Not bSent Then
                                    bOk2 = BoxMsgBox.Message("Errore durante la spedizione del documento. Riprovare ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                                End If
                            End While
                        End If
                        ' Preview errors are swallowed so they cannot change the method's result.
                        Try
                            If cTmpFile.Trim <> "" AndAlso IO.File.Exists(cTmpFile) Then
                                clsPdfDocument.PrintPreviewPdf(cTmpFile)
                                bRet = True
                            End If
                        Catch ex As Exception

                        End Try
                        ' The temporary PDF is deleted after preview. A delete that fails, for
                        ' example because the file is still open, is ignored.
                        Try
                            If IO.File.Exists(cTmpFile) Then
                                IO.File.Delete(cTmpFile)
                            End If
                        Catch ex As Exception

                        End Try
                    Else
                        ' Answering No ends the print loop. The method still returns True because
                        ' the document itself was saved.
                        bRetry = BoxMsgBox.Message("Errore durante la stampa del documento. Riprovare ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                    End If

                End While
            End If

            Return bRet


        End Function

    End Class


    Partial Public Class clsSaverProviderUscitaMerce
        Implements frmDocMagazzino.ISaverProvider

        ''' <summary>
        ''' The constructor performs no set-up.
        ''' </summary>
        Public Sub New()

        End Sub

    End Class


#End Region

End Module
