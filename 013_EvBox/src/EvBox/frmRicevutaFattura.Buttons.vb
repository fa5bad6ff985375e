' Button handlers and helpers for a form that moves order lines between two panels: pnlItemVendite
' holds what is still on the order and pnlItemRicevuta holds what goes on the receipt or invoice.
' Each line is a usrRigaOrdineDaFatturare control wrapping a clsRigaDaFatturareAccorpata of one or
' more document rows, and rows move between panels one at a time. Every move handler first zeroes
' the receipt discount and calls RefreshTotali, and suspends layout on all four panels around the
' moves. Abandoning the form voids issued documents in one transaction and then releases their
' document numbers in a second one. The split-bill buttons open a payment dialog and end in
' PagaDocumento.
#Region "Imports"


Imports libPrintDocuments
Imports ClassiArticolo
Imports ClassiArticolo.ClassiArticoli
Imports ClassiGestionePosti.Tavoli
Imports ClassiAnagrafica
Imports ClassiInterfaccia
Imports ClasseOperatore.Operatori
Imports HardwareInterfaces.Stampante
Imports Priradex.Data
Imports System.Threading
Imports Printers
Imports System.Collections.Generic
Imports libTicketoEvolution
Imports IConnection


#End Region

Namespace EvBox
    
    Partial Public Class frmRicevutaFattura
        Inherits frmBase

        ''' <summary>
        ''' Moves rows from a receipt-panel control back to the orders panel. With QtaTotale False
        ''' only the first row moves; with True it repeats until the source is empty. Each row is
        ''' merged into the orders control that ExistRigaInOrdine finds, or into a new one
        ''' otherwise. Returns the orders-side control that took the last row, or Nothing if the
        ''' source had no rows.
        ''' </summary>
        Private Function MoveRicevutaToOrdine(ByVal oUsrRiga As usrRigaOrdineDaFatturare, ByVal QtaTotale As Boolean) As usrRigaOrdineDaFatturare

            Dim oRet As usrRigaOrdineDaFatturare = Nothing
            Dim oRigaDocumento As clsRigaPrincipaleDaFatturare = Nothing

            Dim oRigaAccorpata As clsRigaDaFatturareAccorpata = Nothing

            Dim lContinua As Boolean = True

            ' The loop runs at least once, so with QtaTotale False exactly one row moves.
            Do While lContinua
                ' A source with no rows moves nothing, and the method then returns Nothing.
                If oUsrRiga.RigaAccorpata.RigheDocumento.Count > 0 Then
                    oRet = Me.ExistRigaInOrdine(oUsrRiga)
                    If oRet Is Nothing Then
                        ' No matching line is on the orders side, so the row is wrapped in a new
                        ' accorpata and a new control that starts out of the invoice.
                        oRigaDocumento = oUsrRiga.RigaAccorpata.RemoveFirstRiga
                        If Not oRigaDocumento Is Nothing Then
                            oRigaAccorpata = New clsRigaDaFatturareAccorpata(oRigaDocumento)
                            oRet = New usrRigaOrdineDaFatturare(Me.Connection, oRigaAccorpata)
                            oRet.InFattura = False
                            oRet.Visible = True
                            oRet.Dock = DockStyle.Top
                            Me.pnlItemVendite.Controls.Add(oRet)
                            ' Handlers are attached so the new control reacts to events like every
                            ' other line in the panel.
                            Me.AddHandlerUsrRigaOrdineDaFatturare(oRet)
                            ' Once its last row has gone, the source control is unhooked, removed
                            ' from the receipt panel and disposed. Its row count then reads 0, so
                            ' the loop ends.
                            If oUsrRiga.RigaAccorpata.RigheDocumento.Count = 0 Then
                                Me.RemoveHandlerUsrRigaOrdineDaFatturare(oUsrRiga)
                                Me.pnlItemRicevuta.Controls.Remove(oUsrRiga)
                                oUsrRiga.Dispose()
                            End If
                        End If
                    Else
                        oRigaDocumento = oUsrRiga.RigaAccorpata.RemoveFirstRiga
                        If Not oRigaDocumento Is Nothing Then
                            ' A matching orders line exists, so the row is added to that line's
                            ' accorpata instead of creating a second control.
                            oRet.RigaAccorpata.AddRiga(oRigaDocumento)
                            If oUsrRiga.RigaAccorpata.RigheDocumento.Count = 0 Then
                                Me.RemoveHandlerUsrRigaOrdineDaFatturare(oUsrRiga)
                                Me.pnlItemRicevuta.Controls.Remove(oUsrRiga)
                                oUsrRiga.Dispose()
                            End If
                        End If
                    End If
                End If

                ' With QtaTotale True the loop keeps going while the source still has rows.
                ' Example: a source holding 3 rows takes three passes and ends with the source
                ' disposed.
                If Not QtaTotale Then
                    lContinua = False
                Else
                    lContinua = oUsrRiga.RigaAccorpata.RigheDocumento.Count > 0
                End If

            Loop

            ' Totals are recalculated once, after all the moves.
            Me.RefreshTotali()

            Return oRet

        End Function

#Region "Private Property Access"

        ''' <summary>
        ''' True when there is anything to undo: issued documents, archived order lines or deleted
        ''' order lines. Abbandona checks it to decide whether to close at once.
        ''' </summary>
        Public ReadOnly Property AggiornatiOrdiniDocumentiEmessi As Boolean
            Get
                Return Me.DocumentiEmessi.Count > 0 OrElse Me.RigheOrdiniTolte.Count > 0 OrElse Me.RigheOrdiniEliminate.Count > 0
            End Get
        End Property

#End Region

        'aggancio bottone abbandona
        Private Sub btnEXIT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEXIT.Click

            ' Counts issued documents that cannot be voided: non-suspended immediate invoices
            ' whose IdDoc is in FattureElettronicheEmesse.
            Dim nInEvoluzione As Long = 0
            For Each oDocumento As clsDocumento In Me.DocumentiEmessi
                If oDocumento.StatoDocumento <> clsDocumento.DefStatoDocumento.Sospeso Then
                    If oDocumento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then
                        If Me.FattureElettronicheEmesse.ContainsKey(oDocumento.IdDoc) Then
                            nInEvoluzione += 1
                        End If
                    End If
                End If
            Next
            ' With none of them, Abbandona(False) is offered directly. Because False is passed,
            ' Abbandona asks the same question again before its red confirmation.
            If nInEvoluzione = 0 Then
                If BoxMsgBox.Message("Annullare i Documenti emessi rimettendo i prodotti nell'ordine ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                    Me.Abbandona(False)
                End If
            Else
                ' The total includes suspended documents. Example: 3 documents with 1 electronic
                ' invoice shows "3 documenti di cui 1" and offers to void the others. When every
                ' document is an electronic invoice, only an information message appears.
                If nInEvoluzione < Me.DocumentiEmessi.Count Then
                    If BoxMsgBox.Message(String.Format("Sono stati emessi {0} documenti di cui {1} fatture elettroniche (non annullabili).", Me.DocumentiEmessi.Count.ToString, nInEvoluzione.ToString) & vbCrLf & "Annullare i Documenti (non fatture) emessi rimettendo i prodotti nell'ordine ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                        Me.Abbandona(False)
                    End If
                Else
                    BoxMsgBox.Message("Tutti i emessi sono in formato elettonico e non possono essere annullati.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                End If
            End If

        End Sub

        ''' <summary>
        ''' Undoes what the form has done so far and closes it with DialogResult Abort. With
        ''' lSenzaRichiesta True the first question is skipped, but the red confirmation is always
        ''' asked. If the voiding transaction fails, the form stays open.
        ''' </summary>
        Private Sub Abbandona(ByVal lSenzaRichiesta As Boolean)

            Dim lRet As Boolean = False

            Dim cSQL As String = ""

            ' With nothing to undo, the form closes with Abort at once.
            If Me.AggiornatiOrdiniDocumentiEmessi Then
                ' Deleted order lines cannot be restored, so the user must accept that before
                ' anything else happens.
                If Me.RigheOrdiniEliminate.Count > 0 Then
                    lRet = BoxMsgBox.Message("Attenzione. Le righe eliminate non potranno essere comunque ripristinate. Proseguire ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                Else
                    lRet = True
                End If
                If lRet Then
                    Dim oListaDocumenti As New SortedList
                    ' nConta counts the documents that can be voided: non-suspended ones other
                    ' than electronic immediate invoices.
                    Dim nConta As Long = 0
                    For Each oDocumento As clsDocumento In Me.DocumentiEmessi
                        If oDocumento.StatoDocumento <> clsDocumento.DefStatoDocumento.Sospeso Then
                            If oDocumento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then
                                If Not Me.FattureElettronicheEmesse.ContainsKey(oDocumento.IdDoc) Then
                                    nConta += 1
                                End If
                            Else
                                nConta += 1
                            End If
                        End If
                    Next
                    ' With nothing to void, lRet stays True and execution goes straight to
                    ' restoring archived lines and closing.
                    If nConta > 0 Then
                        lRet = lSenzaRichiesta OrElse BoxMsgBox.Message("Annullare i Documenti emessi rimettendo i prodotti nell'ordine ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                        If lRet Then
                            lRet = BoxMsgBox.Message(False, "Siete proprio sicuri di voler annullare i Documenti emessi rimettendo i prodotti nell'ordine ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, Color.Black, Color.Red, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                        End If
                        If lRet Then
                            ' Voiding runs in one transaction. Any exception rolls back every
                            ' update and delete made in it and leaves lRet False.
                            Try
                                Me.oConnection.BeginTransaction()
                                For Each oDocumento As clsDocumento In Me.DocumentiEmessi
                                    If oDocumento.StatoDocumento <> clsDocumento.DefStatoDocumento.Sospeso Then
                                        ' Electronic immediate invoices are left untouched on
                                        ' purpose; only the Else branch voids.
                                        If oDocumento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA AndAlso Me.FattureElettronicheEmesse.ContainsKey(oDocumento.IdDoc) Then

                                        Else
                                            For Each oRiga As clsRigaDocumento In oDocumento.Righe
                                                ' Only rows linked to a previous sale line get that
                                                ' line put back to idstato_avanzamento 20; rows with
                                                ' IdVendPrec 0 or less are skipped.
                                                If oRiga.IdVendPrec > 0 Then
                                                    cSQL = "update vendite set  idstato_avanzamento = " & 20L & " where  idvend = " & oRiga.IdVendPrec.ToString
                                                    Me.oConnection.ExecuteNonQuery(cSQL, False)
                                                End If
                                            Next

                                            ' The document is set to Sospeso, and it is collected
                                            ' into oListaDocumenti for the counter release that
                                            ' follows.
                                            Call oDocumento.UpdateStatoDocumento(clsDocumento.DefStatoDocumento.Sospeso, False)
                                            If Not oListaDocumenti.ContainsKey(oDocumento.IdDoc) Then
                                                oListaDocumenti.Add(oDocumento.IdDoc, oDocumento)
                                            End If

                                            ' The document's rows are cleared from the four
                                            ' billing work and history tables, keyed by IdDoc.
                                            cSQL = "delete TIK_DA_FATTURARE where IDDOC = " & oDocumento.IdDoc.ToString
                                            Me.oConnection.ExecuteNonQuery(cSQL, False)

                                            cSQL = "delete DOC_DA_FATTURARE where IDDOC = " & oDocumento.IdDoc.ToString
                                            Me.oConnection.ExecuteNonQuery(cSQL, False)

                                            cSQL = "delete STORICO_TIK_DA_FATTURARE where IDDOC = " & oDocumento.IdDoc.ToString
                                            Me.oConnection.ExecuteNonQuery(cSQL, False)

                                            cSQL = "delete STORICO_DOC_DA_FATTURARE where IDDOC = " & oDocumento.IdDoc.ToString
                                            Me.oConnection.ExecuteNonQuery(cSQL, False)

                                        End If
                                    End If
                                Next
                                ' Cover-charge sale lines get their saved quantities back. The
                                ' comma is swapped for a dot so a decimal quantity such as 2,5
                                ' under an Italian locale is written as 2.5 in the SQL.
                                If Me.oRigheCopertiBackup.Count > 0 Then
                                    For Each oRiga As clsRigaDocumento In Me.oRigheCopertiBackup
                                        cSQL = "update vendite set qta = " & oRiga.Qta.ToString.Replace(",", ".") &
                                            " where idvend = " & oRiga.IdVend.ToString
                                        Me.oConnection.ExecuteNonQuery(cSQL, False)
                                    Next
                                End If
                                Me.oConnection.EndTransaction()
                            Catch ex As Exception
                                ' On failure nothing is committed, and lRet False keeps the form
                                ' open with the error shown.
                                Me.oConnection.RollBack()
                                lRet = False
                                BoxMsgBox.Message(ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                            End Try
                        End If
                    End If
                    ' Reached after a successful void, or when nothing needed voiding. Archived
                    ' lines are put back to state 20 only if the user agrees, and these updates
                    ' run outside any transaction.
                    If lRet Then
                        If Me.RigheOrdiniTolte.Count > 0 Then
                            If BoxMsgBox.Message("Rimettere i prodotti archiviati nell'ordine ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                For Each oRiga As clsRigaDocumento In Me.RigheOrdiniTolte
                                    cSQL = "update vendite set  idstato_avanzamento = " & 20L & " where  idvend = " & oRiga.IdVend.ToString
                                    Me.oConnection.ExecuteNonQuery(cSQL, False)
                                Next
                            End If
                        End If
                        ' Second transaction: gives back the numbers of voided documents, but only
                        ' where a document still holds the latest number of its type and year.
                        If oListaDocumenti.Count > 0 Then
                            Dim lRetContatori As Boolean = True
                            Dim oListaContatoriBloccati As New SortedList
                            Me.oConnection.BeginTransaction()
                            Try
                                ' Each pass picks the largest IdDoc not yet handled, so documents
                                ' are processed in descending order. Example: keys 101, 105 and
                                ' 103 are taken as 105, 103, 101. A higher number is released
                                ' first, which lets the next lower one become the latest in turn.
                                While oListaContatoriBloccati.Count < oListaDocumenti.Count AndAlso lRetContatori
                                    Dim lChiave As Long = 0
                                    Dim oDocumento As clsDocumento = Nothing
                                    For Each oDic As DictionaryEntry In oListaDocumenti
                                        Dim nChiaveCorrente As Long = CLng(oDic.Key)
                                        If nChiaveCorrente > lChiave AndAlso Not oListaContatoriBloccati.ContainsKey(nChiaveCorrente) Then
                                            lChiave = nChiaveCorrente
                                            oDocumento = oDic.Value
                                        End If
                                    Next
                                    'non ci sono più documenti, termino il ciclo
                                    If lChiave <= 0 Then
                                        Exit While 'il while
                                    End If
                                    oListaContatoriBloccati.Add(lChiave, lChiave)
                                    ' Documents with no counter (Contatore 0 or less) are only
                                    ' marked as handled.
                                    If oDocumento.Contatore > 0 Then
                                        Dim oRsFatt As IRecordSet
                                        ' The query returns the document only if it is the highest
                                        ' IdDoc, among documents of the same type and year, whose
                                        ' counter equals the current progressive counter in
                                        ' PROGRESSIVI_DOCUMENTI.
                                        cSQL = "SELECT"
                                        cSQL = cSQL & " DOCUMENTI.IDTIP_DOC,"
                                        cSQL = cSQL & " DOCUMENTI.IDDOC,"
                                        cSQL = cSQL & " CONTATORI_DOCUMENTI.ANNO,"
                                        cSQL = cSQL & " CONTATORI_DOCUMENTI.CONTATORE"
                                        cSQL = cSQL & " FROM"
                                        cSQL = cSQL & " DOCUMENTI, CONTATORI_DOCUMENTI"
                                        cSQL = cSQL & " WHERE"
                                        cSQL = cSQL & " DOCUMENTI.IDDOC = " & lChiave.ToString
                                        cSQL = cSQL & " AND"
                                        cSQL = cSQL & " DOCUMENTI.IDDOC = CONTATORI_DOCUMENTI.IDDOC"
                                        cSQL = cSQL & " AND"
                                        cSQL = cSQL & " DOCUMENTI.IDDOC IN "
                                        cSQL = cSQL & " ("
                                        cSQL = cSQL & " SELECT"
                                        cSQL = cSQL & " MAX(DOCUMENTI_CHK.IDDOC) AS MAX_IDDOC"
                                        cSQL = cSQL & " FROM"
                                        cSQL = cSQL & " DOCUMENTI DOCUMENTI_CHK, CONTATORI_DOCUMENTI CONTATORI_DOCUMENTI_CHK, PROGRESSIVI_DOCUMENTI"
                                        cSQL = cSQL & " WHERE"
                                        cSQL = cSQL & " DOCUMENTI_CHK.IDDOC = CONTATORI_DOCUMENTI_CHK.IDDOC"
                                        cSQL = cSQL & " AND"
                                        cSQL = cSQL & " DOCUMENTI_CHK.IDTIP_DOC = DOCUMENTI.IDTIP_DOC"
                                        cSQL = cSQL & " AND"
                                        cSQL = cSQL & " CONTATORI_DOCUMENTI_CHK.ANNO = CONTATORI_DOCUMENTI.ANNO"
                                        cSQL = cSQL & " AND"
                                        cSQL = cSQL & " PROGRESSIVI_DOCUMENTI.IDTIP_DOC = DOCUMENTI.IDTIP_DOC"
                                        cSQL = cSQL & " AND"
                                        cSQL = cSQL & " PROGRESSIVI_DOCUMENTI.ANNO = CONTATORI_DOCUMENTI.ANNO"
                                        cSQL = cSQL & " AND"
                                        cSQL = cSQL & " CONTATORI_DOCUMENTI_CHK.CONTATORE = PROGRESSIVI_DOCUMENTI.CONTATORE"
                                        cSQL = cSQL & " )"
                                        oRsFatt = Me.oConnection.ExecuteQuery(cSQL)
                                        ' With a matching row, the document's counter row is
                                        ' deleted and the progressive is lowered by one. Example:
                                        ' progressive 42 held by this document becomes 41.
                                        If Not oRsFatt.EOF Then
                                            If Not oRsFatt.Fields("iddoc").IsNull AndAlso Not oRsFatt.Fields("contatore").IsNull AndAlso _
                                                oRsFatt.Fields("iddoc").Value = oDocumento.IdDoc AndAlso oRsFatt.Fields("contatore").Value = oDocumento.Contatore Then

                                                cSQL = "delete from CONTATORI_DOCUMENTI where IDDOC = " & oDocumento.IdDoc.ToString
                                                Me.oConnection.ExecuteNonQuery(cSQL, False)

                                                cSQL = "update PROGRESSIVI_DOCUMENTI"
                                                cSQL = cSQL & " set "
                                                cSQL = cSQL & " CONTATORE = CONTATORE - 1"
                                                cSQL = cSQL & " where"
                                                cSQL = cSQL & " IDTIP_DOC = " & oDocumento.TipoDocumento.IdTipoDocumento.ToString
                                                cSQL = cSQL & " and "
                                                cSQL = cSQL & " ANNO = " & oDocumento.Anno.ToString
                                                Me.oConnection.ExecuteNonQuery(cSQL, False)
                                            End If
                                        Else
                                            ' No row means the document is no longer the latest
                                            ' numbered one. The loop stops, and the rollback below
                                            ' also undoes counter changes already made for higher
                                            ' documents.
                                            lRetContatori = False
                                        End If
                                        oRsFatt.Close()
                                    End If
                                End While
                            Catch ex As Exception
                                lRetContatori = False
                            End Try
                            If lRetContatori Then
                                Me.oConnection.EndTransaction()
                            Else
                                Me.oConnection.RollBack()
                            End If
                        End If
                        ' The form closes with Abort once the documents are voided, whether or not
                        ' the numbers were released.
                        Me.DialogResult = Windows.Forms.DialogResult.Abort
                        Exit Sub
                    End If
                End If
            Else
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If

        End Sub

        ''' <summary>
        ''' With both panels empty the form closes at once. Otherwise every unprocessed line from
        ''' both panels is collected into RigheNonElaborate once the question is confirmed, because
        ''' their orders cannot be closed.
        ''' </summary>
        Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
            If Me.pnlItemVendite.Controls.Count = 0 AndAlso _
                Me.pnlItemRicevuta.Controls.Count = 0 Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Else
                If BoxMsgBox.Message("Attenzione non tutti i prodotti sono stati elaborati," & vbCrLf & _
                                     "i relativi Ordini non possono essere chiusi, proseguire ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                    ' Rows are collected from the orders panel first, then from the receipt panel.
                    For Each oUsrRiga As usrRigaOrdineDaFatturare In Me.pnlItemVendite.Controls
                        For Each oRigaDocumento As clsRigaPrincipaleDaFatturare In oUsrRiga.RigaAccorpata.RigheDocumento
                            Me.RigheNonElaborate.Add(oRigaDocumento.Riga, Nothing, Nothing, Nothing)
                        Next
                    Next
                    For Each oUsrRiga As usrRigaOrdineDaFatturare In Me.pnlItemRicevuta.Controls
                        For Each oRigaDocumento As clsRigaPrincipaleDaFatturare In oUsrRiga.RigaAccorpata.RigheDocumento
                            Me.RigheNonElaborate.Add(oRigaDocumento.Riga, Nothing, Nothing, Nothing)
                        Next
                    Next
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End Sub

        ''' <summary>
        ''' Moves every order line onto the receipt.
        ''' </summary>
        Private Sub btnAGGIUNGI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAGGIUNGI.Click

            Me.AggiungiTutto()

        End Sub

        ''' <summary>
        ''' The receipt discount is reset because the lines on the receipt change. Layout is
        ''' suspended on all four panels so adding and removing many controls does not re-layout
        ''' each time.
        ''' </summary>
        Private Sub AggiungiTutto()
            Me.nPercScontoRicevuta = 0
            Me.nScontoRicevuta = 0
            Me.RefreshTotali()
            Me.pnlItemVendite.SuspendLayout()
            Me.pnlItemVenditeMAIN.SuspendLayout()
            Me.pnlItemRicevuta.SuspendLayout()
            Me.pnlItemRicevutaMAIN.SuspendLayout()
            ' The outer loop repeats the pass until the orders panel is empty, so controls missed
            ' while the collection changes during a pass are caught by a later pass. It relies on
            ' each full move removing its control from pnlItemVendite.
            Do While Me.pnlItemVendite.Controls.Count > 0
                For Each oUsrRiga As usrRigaOrdineDaFatturare In Me.pnlItemVendite.Controls
                    Me.MoveOrdineToRicevuta(oUsrRiga, True)
                Next
            Loop
            Me.pnlItemVendite.ResumeLayout()
            Me.pnlItemVenditeMAIN.ResumeLayout()
            Me.pnlItemRicevuta.ResumeLayout()
            Me.pnlItemRicevutaMAIN.ResumeLayout()
        End Sub

        ''' <summary>
        ''' Moves the selected lines. Lines marked SelectedRiga move whole first. Then lines with
        ''' only a quantity selected move whole if Qta is 1, or one unit otherwise.
        ''' </summary>
        Private Sub btnAGGIUNGI_RIGA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAGGIUNGI_RIGA.Click
            Me.nPercScontoRicevuta = 0
            Me.nScontoRicevuta = 0
            Me.RefreshTotali()
            Me.pnlItemVendite.SuspendLayout()
            Me.pnlItemVenditeMAIN.SuspendLayout()
            Me.pnlItemRicevuta.SuspendLayout()
            Me.pnlItemRicevutaMAIN.SuspendLayout()
            ' Repeats while any line is still marked SelectedRiga, so each full move must clear
            ' that mark or remove the control for the loop to end.
            Do While Me.GetCountSelectedRiga > 0
                For Each oUsrRiga As usrRigaOrdineDaFatturare In Me.pnlItemVendite.Controls
                    If oUsrRiga.SelectedRiga Then
                        Me.MoveOrdineToRicevuta(oUsrRiga, True)
                    End If
                Next
            Loop
            ' A copy of the collection is iterated, so controls removed by a move do not disturb
            ' the enumeration.
            For Each oUsrRiga As usrRigaOrdineDaFatturare In New ArrayList(Me.pnlItemVendite.Controls)
                If oUsrRiga.SelectedQta AndAlso oUsrRiga.Qta = 1 Then
                    Me.MoveOrdineToRicevuta(oUsrRiga, True)
                Else
                    If oUsrRiga.SelectedQta Then
                        Me.MoveOrdineToRicevuta(oUsrRiga, False)
                    End If
                End If
            Next
            Me.pnlItemVendite.ResumeLayout()
            Me.pnlItemVenditeMAIN.ResumeLayout()
            Me.pnlItemRicevuta.ResumeLayout()
            Me.pnlItemRicevutaMAIN.ResumeLayout()
        End Sub

        ''' <summary>
        ''' Counts the lines in the orders panel that are marked SelectedRiga.
        ''' btnAGGIUNGI_RIGA_Click uses it as its loop condition.
        ''' </summary>
        Private Function GetCountSelectedRiga() As Long
            Dim nRet As Long = 0
            For Each oUsrRiga As usrRigaOrdineDaFatturare In Me.pnlItemVendite.Controls
                If oUsrRiga.SelectedRiga Then
                    nRet += 1
                End If
            Next
            Return nRet
        End Function

        ''' <summary>
        ''' Moves every receipt line back to the orders panel. Each MoveRicevutaToOrdine call with
        ''' True empties and disposes its control, so the outer loop ends once the panel is empty.
        ''' </summary>
        Private Sub btnRIMUOVI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRIMUOVI.Click

            Me.nPercScontoRicevuta = 0
            Me.nScontoRicevuta = 0
            Me.RefreshTotali()

            Me.pnlItemVendite.SuspendLayout()
            Me.pnlItemVenditeMAIN.SuspendLayout()
            Me.pnlItemRicevuta.SuspendLayout()
            Me.pnlItemRicevutaMAIN.SuspendLayout()
            Do While Me.pnlItemRicevuta.Controls.Count > 0
                For Each oUsrRiga As usrRigaOrdineDaFatturare In Me.pnlItemRicevuta.Controls
                    Me.MoveRicevutaToOrdine(oUsrRiga, True)
                Next
            Loop
            Me.pnlItemVendite.ResumeLayout()
            Me.pnlItemVenditeMAIN.ResumeLayout()
            Me.pnlItemRicevuta.ResumeLayout()
            Me.pnlItemRicevutaMAIN.ResumeLayout()
        End Sub

        ''' <summary>
        ''' The order function panel is closed and the top bars are re-enabled before the action
        ''' runs, restoring what opening the panel disabled.
        ''' </summary>
        Private Sub btnEliminaORDINE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEliminaORDINE.Click
            Me.pnlFunzORDINE.Visible = False
            Me.pnlTopOrdini.Enabled = True
            Me.pnlTopRicevuta.Enabled = True
            Me.EliminaMerceORDINE()
        End Sub

        Private Sub btnArchiviaORDINE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnArchiviaORDINE.Click
            Me.pnlFunzORDINE.Visible = False
            Me.pnlTopOrdini.Enabled = True
            Me.pnlTopRicevuta.Enabled = True
            Me.ArchiviaMerceORDINE()
        End Sub

        ''' <summary>
        ''' Closes the receipt function panel and restores the top bars before acting on the receipt
        ''' lines.
        ''' </summary>
        Private Sub btnEliminaRICEVUTA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEliminaRICEVUTA.Click
            Me.pnlFunzRICEVUTA.Visible = False
            Me.pnlTopOrdini.Enabled = True
            Me.pnlTopRicevuta.Enabled = True
            Me.EliminaMerceRICEVUTA()
        End Sub

        Private Sub btnArchiviaRICEVUTA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnArchiviaRICEVUTA.Click
            Me.pnlFunzRICEVUTA.Visible = False
            Me.pnlTopOrdini.Enabled = True
            Me.pnlTopRicevuta.Enabled = True
            Me.ArchiviaMerceRICEVUTA()
        End Sub

        ''' <summary>
        ''' Split bill per person: asks for the number of covers first.
        ''' </summary>
        Private Sub btnContoPerPersona_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnContoPerPersona.Click
            Me.PreparaContoAScalare(True)
        End Sub

        Private Sub btnContoScalare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnContoScalare.Click

            Me.PreparaContoAScalare(False)

        End Sub

        ''' <summary>
        ''' Prepares a split-bill payment. Per person, the total is divided by the number of covers.
        ''' Example: 100.00 over 3 covers gives nLire = Floor(3333.33) / 100 = 33.33 and nCentesimi
        ''' = 100 - 99.99 = 0.01. Cancelling the covers dialog, or entering 0, does nothing.
        ''' </summary>
        Private Sub PreparaContoAScalare(ByVal lPerPersona As Boolean)

            ' The flag is cleared first, so PagaDocumento runs only when this call succeeds.
            Me.lEmettiContoScalare = False
            Me.pnlFunzRICEVUTA.Visible = False
            Me.pnlTopOrdini.Enabled = True
            Me.pnlTopRicevuta.Enabled = True
            Dim lRet As Boolean = False
            Dim nCoperti As Long = 0
            Dim nLire As Decimal = 0
            Dim nCentesimi As Decimal = 0
            If lPerPersona Then
                Dim oForm As New frmCoperti
                oForm.NumeroCoperti = nNumeroCoperti
                If oForm.ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' Only a positive count is accepted; otherwise nCoperti stays 0 and lRet
                    ' becomes False.
                    If oForm.NumeroCoperti > 0 Then
                        nCoperti = oForm.NumeroCoperti
                    End If
                End If
                oForm.Close()
                oForm.Dispose()
                lRet = (nCoperti > 0)
                If lRet Then
                    nLire = Math.Floor((Me.nTotaleDaSaldare / nCoperti) * 100) / 100
                    nCentesimi = Me.nTotaleDaSaldare - nLire * nCoperti
                End If
            Else
                ' The plain split passes 0 covers and 0 amounts to the dialog.
                lRet = True
            End If
            If lRet Then
                ' The dialog gets the total, the enabled state of the document buttons, the
                ' connection and the payment modes.
                Dim oConto As New frmRicevutaFatturaContoScalare(Me.nTotaleDaSaldare, Me.btnPRECONTO.Enabled, Me.btnSCONTRINO.Enabled, Me.btnRICEVUTA.Enabled, Me.btnAnagrafica.Enabled, Me.oConnection, Me.oListModPagClientPc, nCoperti, nLire, nCentesimi)
                If oConto.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Me.lEmettiContoScalare = True
                    Me.oListaDocumentiContoScalare = oConto.ListaDocumenti.Clone

                    'ricevute fiscali col dettaglio
                    If Me.lEmettiContoScalare Then
                        Dim oDocumento As clsPanelRigaScalare
                        For Each oDictionaryEntry As DictionaryEntry In Me.oListaDocumentiContoScalare
                            'serve per collezionare l'immagine dello scontrino da 
                            'salvare nel database... che poi verrà dato alla stampante per stamparlo.
                            Me.oBitmapContoScalare = Nothing
                            oDocumento = oDictionaryEntry.Value
                            ' For each document of type F, the dialog is shown briefly so its
                            ' panel can be drawn and captured as a bitmap. If the customer data
                            ' for that document cannot be obtained, the whole emission is
                            ' cancelled.
                            If oDocumento.TipDoc = "F" Then
                                'mostro il documento (se monitor tattile....
                                oConto.Show()
                                'siccome entra ed esce dallo show... permette di disegno fra un inizio dello show ed un'uscita del show.
                                oConto.SetPanelSelectedFromExtern(oDocumento)
                                'devo fare un refresh del pannello.
                                oConto.Refresh()
                                'mi serve per refreshare il panello che ha la scheda contenuto del conto da pagare.
                                My.Application.DoEvents()
                                'qui mi da l'immagine che poi dovrò stampare
                                Me.oBitmapContoScalare = oConto.PanelSelectedToBitmap(oDocumento)
                                oConto.Hide()
                                If Not Me.GetIdanagraficaContoScalare(oDocumento) Then
                                    Me.lEmettiContoScalare = False
                                    Exit For
                                End If
                            End If
                        Next
                        'l'ultimo scontrino che stampo... che è quello dei totali.
                        Me.oBitmapContoScalare = Nothing
                    End If
                End If
                oConto.Close()
                oConto.Dispose()
                oConto = Nothing
            End If
            ' PagaDocumento runs only when the dialog returned OK and every F document got its
            ' customer data.
            If Me.lEmettiContoScalare Then
                Me.PagaDocumento()
            End If

        End Sub

        ''' <summary>
        ''' Closes the receipt function panel without acting and re-enables the top bars.
        ''' </summary>
        Private Sub btnChiudiFunzRICEVUTA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChiudiFunzRICEVUTA.Click
            Me.pnlFunzRICEVUTA.Visible = False
            Me.pnlTopOrdini.Enabled = True
            Me.pnlTopRicevuta.Enabled = True
        End Sub

        Private Sub btnFunctionRICEVUTA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFunctionRICEVUTA.Click
            ' The panel opens under the receipt top bar, aligned with the button, and closes the
            ' order function panel. Both top bars are disabled until a choice is made or the panel
            ' is closed. The per-person split is only enabled with a positive balance, since
            ' PreparaContoAScalare divides that total.
            Dim oPoint As Point = New Point(Me.btnFunctionRICEVUTA.Location.X, Me.pnlTopRicevuta.Bottom)
            Me.pnlFunzORDINE.Visible = False
            Me.pnlFunzRICEVUTA.Location = oPoint
            Me.pnlFunzRICEVUTA.Visible = True
            Me.pnlFunzRICEVUTA.BringToFront()
            Me.btnContoPerPersona.Enabled = Me.nTotaleDaSaldare > 0
            Me.pnlTopOrdini.Enabled = False
            Me.pnlTopRicevuta.Enabled = False
        End Sub

    End Class 'frmRicevutaFattura
End Namespace
