' Tests drive three warehouse jobs against a live database through their forms. The jobs are the
' invoice and credit-note view, supplier orders with the multi-warehouse setting on, and the
' archive form. Drive runs a job while a timer hands each visible form to a handler chosen by the
' form's type name, so each test states its answers as a dictionary of screens. Fixtures come from
' Documento, which saves a one-row document, and FatturaAllaCassa, which sells at the till. Each
' test opens its own connection and closes it in Finally, and rows or settings shared with other
' runs are removed or restored before the assertions.
Imports System.Windows.Forms
Imports Priradex.Data
Imports ClassiArticolo.ClassiArticoli
Imports TorviRen

''' <summary>Invoices and credit notes view, multi-warehouse supplier orders and the archive optimisation of 014.</summary>
<Collection("WinForms")>
Public Class FattureStoricoTests

    ''' <summary>A document of type nTipo (1 to 2, 1 x article 9101) saved by 009's clsDocumento.</summary>
    Private Shared Function Documento(oConn As IConnection, nTipo As Long) As clsDocumento
        ' Runs before article 9101 is added as the document's single row below.
        Db009.ArticoloDiProva(oConn)
        Dim oDoc As New clsDocumento(oConn)
        oDoc.TipoDocumento = New clsTipoDocumento(nTipo, oConn)
        oDoc.Mittente = New clsAnagrafica(1, oConn)
        oDoc.Destinatario = New clsAnagrafica(2, oConn)
        oDoc.DestinatarioMerce = oDoc.Destinatario
        oDoc.Valuta = clsValuta.GetValutaDefault(oConn)
        oDoc.AddRiga(New clsArticolo(9101, oConn), 1, 0)
        ' A failed save fails the test here, so callers only ever get a saved document whose IdDoc
        ' is set.
        Assert.True(oDoc.SaveDocumento())
        Return oDoc
    End Function

    ''' <summary>Runs the job while a timer answers its screens: handlers get each visible form once per tick.</summary>
    Private Shared Sub Drive(job As Action, handlers As Dictionary(Of String, Action(Of Form)))
        ' The timer already answers boxes with Yes, and the handler below adds a second job to the
        ' same tick, so boxes and screens are answered together.
        Dim tmr = DocMagazzinoTests.Answer(DialogResult.Yes)
        AddHandler tmr.Tick, Sub()
                                 ' The open forms are copied with ToList because handlers close
                                 ' and open forms, which would change Application.OpenForms during
                                 ' the loop. Forms are matched by type name, and the same form
                                 ' comes back on every tick until it closes, so handlers must cope
                                 ' with being called repeatedly.
                                 For Each f In Application.OpenForms.OfType(Of Form).Where(Function(x) Not x.IsDisposed AndAlso x.Visible AndAlso handlers.ContainsKey(x.GetType.Name)).ToList
                                     handlers(f.GetType.Name)(f)
                                 Next
                             End Sub
        ' Stopping the timer in Finally, even when the job throws, keeps it from answering the
        ' forms of later tests.
        Try
            job()
        Finally
            tmr.Stop()
        End Try
    End Sub

    Private Shared Sub Click(f As Form, cText As String)
        ' Only visible buttons with exactly this caption count, so a hidden button with the same
        ' text is never pressed.
        Ui012.Find(Of ClassiInterfaccia.clsBoxButton)(f, Function(b) b.Visible AndAlso b.Text = cText).PerformClick()
    End Sub

    ''' <summary>Two of article 9101 sold at the till, issued as an invoice (EMETTI, FATTURA) to 013's customer T013 VERDI
    ''' SRL and paid in cash; returns its IDDOC.</summary>
    Private Shared Function FatturaAllaCassa(oConn As IConnection) As Long
        Dim pc = Till013.Setup(oConn)
        Dim p As New clsParameters(":pID", pc.ClientID)
        ' Adds a printer row for this station and document type 2, deleted again in the Finally so
        ' other tests see the table as before.
        oConn.ExecuteNonQuery("insert into POSTAZIONI_TIPDOC_STAMPANTI (IDPOSTAZIONE, IDTIP_DOC, IDPRINT, DATA_INS, DATA_AGG) values (:pID, 2, 9140, SYSDATE, SYSDATE)", p)
        TillFatturazioneTests.ClienteFattura(oConn)
        ' When the document-type chooser shows, the invoice button's handler is invoked directly
        ' instead of being clicked.
        TillTablesTests.WhenShown(Of EvBox.frmSelectTipoDocumentoDaStampare)(Sub(f) Ui012.Invoke(f, "btnFATTURA_Click", Nothing, Nothing))
        ' One timer answers message boxes with OK, while the other collects receipts into a list
        ' that is then discarded.
        Dim tmr = Ui012.AnswerBoxes(DialogResult.OK), tmrR = Till013.ReadReceipts(New List(Of String))
        Dim oTill = Till013.Open(oConn, pc)
        Try
            ' Keys 2 then * on the till's calculator, so the article key below sells two pieces: 2
            ' × 2.50 = 5, the invoice amount the test expects.
            Till013.Calc(oTill, "2", "*")
            Till013.PressArticleKey(oTill)
            Till013.EmitAndChoose(oTill, "CONTANTI CASSA")
            ' The document id is taken before tendering, and the Finally still runs before the
            ' value is returned.
            FatturaAllaCassa = oTill.Documento.IdDoc
            Till013.Tender(oTill, 5D)
        Finally
            Till013.CloseTill(oTill)
            ' All timers and drivers stop even if a till step failed, otherwise they would keep
            ' answering forms in later tests.
            tmr.Stop() : tmrR.Stop() : TillTablesTests.StopDrivers()
            oConn.ExecuteNonQuery("delete from POSTAZIONI_TIPDOC_STAMPANTI where IDPOSTAZIONE = :pID and IDTIP_DOC = 2", p)
        End Try
    End Function

    ''' <summary>015's Fatture/Note di credito: Fatture lists the till's invoice with its customer and, chosen, its amount;
    ''' Note di Credito lists the credit note.</summary>
    <Fact>
    Public Sub InvoicesAndCreditNotesAreListedByTheirType()
        Dim oConn As IConnection = Db009.OpenChecked()
        Try
            Dim nFattura = FatturaAllaCassa(oConn)
            Dim nNota = Documento(oConn, clsDocumento.DefTipiDocumento.NotaDiCreditoAccredito).IdDoc
            For Each cScelta In {"Fatture", "Note di Credito"}
                ' The invoice holds two pieces (5), and the credit note from Documento holds one
                ' (2.5).
                Dim nDoc = If(cScelta = "Fatture", nFattura, nNota), nImporto = If(cScelta = "Fatture", 5D, 2.5D)
                Dim listed As New List(Of String), importi As New List(Of Decimal)
                Dim nTicks = 0
                Drive(Sub() mdlDocMovimentiMagazzino.VisualizzaFattureNoteDiCredito(oConn, New ClassiInterfaccia.ClientPC(oConn)),
                      New Dictionary(Of String, Action(Of Form)) From {
                        {"frmBoxMenu", Sub(f) Click(f, cScelta)},
                        {"frmListaDocumentiMagazzino", Sub(f)
                                                           Dim dgv = DirectCast(DocMagazzinoTests.Ctl(f, "dgvDOC"), DataGridView)
                                                           ' Ids are compared as strings, so the row is found
                                                           ' whatever numeric type the grid cell holds.
                                                           Dim oRow = dgv.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(r) r.Cells("IDDOC").Value.ToString = nDoc.ToString)
                                                           nTicks += 1
                                                           ' Retries on later ticks until the document's row is
                                                           ' listed. After 50 ticks the list is recorded
                                                           ' anyway, so a missing row fails the assertions
                                                           ' instead of hanging the test.
                                                           If oRow Is Nothing AndAlso nTicks < 50 Then Return
                                                           listed.AddRange(dgv.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("IDDOC").Value.ToString & " " & r.Cells("DESTINATARIO").Value.ToString))
                                                           ' the document chosen shows its rows with their amounts
                                                           If oRow IsNot Nothing Then oRow.Selected = True
                                                           Dim dgvRow = DirectCast(DocMagazzinoTests.Ctl(f, "dgvROW"), DataGridView), t = Date.Now
                                                           ' Polls for up to 10 seconds, keeping the last
                                                           ' amounts read. A timeout therefore leaves whatever
                                                           ' was there for the assertion to report.
                                                           Do
                                                               Application.DoEvents() : Threading.Thread.Sleep(50)
                                                               importi = dgvRow.Rows.Cast(Of DataGridViewRow).Select(Function(r) CDec(r.Cells("VENDITA_IMPORTO_SCONTATO").Value)).ToList
                                                           Loop Until importi.Contains(nImporto) OrElse (Date.Now - t).TotalSeconds > 10
                                                           ' Closing the list ends the job, so Drive returns.
                                                           f.Close()
                                                       End Sub}})
                ' The invoice with its customer must appear only under Fatture, and the credit
                ' note only under Note di Credito.
                Assert.Equal(cScelta = "Fatture", listed.Contains(nFattura & " T013 VERDI SRL"))
                Assert.Equal(cScelta <> "Fatture", listed.Exists(Function(l) l.StartsWith(nNota & " ")))
                ' Exactly one row is expected, carrying the document's amount.
                Assert.Equal({nImporto}, importi)
            Next
        Finally
            oConn.Close()
        End Try
    End Sub

    ''' <summary>With FILIALI_MULTI_MAGAZZINO on, a new supplier order asks for the branch that orders: giving up ends the job.</summary>
    <Fact>
    Public Sub MultiWarehouseOrderIsMadeByTheChosenBranch()
        Dim oConn As IConnection = Db009.OpenChecked()
        Try
            ' Deleting before inserting lets the branch 9150 fixture be recreated even when an
            ' earlier run left it behind.
            For Each cSql In {"delete from FILIALI where IDANAGRAFICA = 9150", "delete from ANAGRAFICA where IDANAGRAFICA = 9150",
                              "insert into ANAGRAFICA (IDANAGRAFICA, DESCR, RAG_SOC, IDNAZ, IDVALUTA, IDTIPO_LISTINO, IDSTATO) values (9150, 'MAGAZZINO PROVA', 'MAGAZZINO PROVA', 'IT', 'EUR', 1, 0)",
                              "insert into FILIALI (IDANAGRAFICA, ENABLED) values (9150, 1)"}
                oConn.ExecuteNonQuery(cSql)
            Next
            Dim mittenti As New List(Of Long)
            Dim editors As New HashSet(Of Form)
            Dim lScelto As Boolean
            Dim lListaNuovo As Boolean
            ' the setting as it was (none on a new database) comes back at the end
            Dim oMulti = Db009.Scalar(oConn, "select VALORE from PROPRIETA_GENERALI where PROPRIETA = 'FILIALI_MULTI_MAGAZZINO'")
            Try
                oConn.ExecuteNonQuery("delete from PROPRIETA_GENERALI where PROPRIETA = 'FILIALI_MULTI_MAGAZZINO'")
                oConn.ExecuteNonQuery("insert into PROPRIETA_GENERALI (PROPRIETA, VALORE) values ('FILIALI_MULTI_MAGAZZINO', 'ABILITATO')")
                Assert.True(mdlDocMovimentiMagazzino.MultiMagazzino(oConn))
                ' Abbandona comes first and must open no editor; the second run picks the test
                ' branch.
                For Each cScelta In {"Abbandona", "MAGAZZINO PROVA"}
                    ' In each run the first list opening starts a new order, and the list's next
                    ' appearance closes it.
                    lListaNuovo = True
                    Drive(Sub() mdlDocMovimentiMagazzino.OrdineFornitore(oConn, New ClassiInterfaccia.ClientPC(oConn)),
                          New Dictionary(Of String, Action(Of Form)) From {
                            {"frmListaDocumentiMagazzino", Sub(f)
                                                               If lListaNuovo Then Ui012.Invoke(f, "btnNew_Click", f, EventArgs.Empty) Else f.Close()
                                                               lListaNuovo = False
                                                           End Sub},
                            {"frmBoxMenu", Sub(f)
                                               ' then the editor's own choice of supplier (3)
                                               Click(f, If(Ui012.Find(Of ClassiInterfaccia.clsBoxButton)(f, Function(b) b.Text = cScelta) Is Nothing, "Tutti i Fornitori", cScelta))
                                           End Sub},
                            {"frmAnagrafica", Sub(f)
                                                  DirectCast(f, ClassiAnagrafica.frmAnagrafica).IdAnagraficaSelected = 3
                                                  DirectCast(DocMagazzinoTests.Ctl(f, "btnOK"), Button).PerformClick()
                                                  ' Set once supplier 3 is confirmed, after which the
                                                  ' editor may be closed. It is not reset between
                                                  ' runs.
                                                  lScelto = True
                                              End Sub},
                            {"frmDocMag", Sub(f)
                                              ' The set records each editor's sender once,
                                              ' although the handler sees the same form on every
                                              ' tick.
                                              If editors.Add(f) Then mittenti.Add(DirectCast(f, frmDocMag).Documento.Mittente.IdAnagrafica)
                                              ' The editor closes only when no other modal form is
                                              ' visible, so dialogs it opened are answered first.
                                              If lScelto AndAlso Not Application.OpenForms.OfType(Of Form).Any(Function(x) x.Visible AndAlso x.Modal AndAlso x IsNot f) Then f.Close()
                                          End Sub}})
                Next
            Finally
                oConn.ExecuteNonQuery("delete from PROPRIETA_GENERALI where PROPRIETA = 'FILIALI_MULTI_MAGAZZINO'")
                If oMulti IsNot Nothing Then oConn.ExecuteNonQuery("insert into PROPRIETA_GENERALI (PROPRIETA, VALORE) values ('FILIALI_MULTI_MAGAZZINO', :pV)", New clsParameters(":pV", oMulti))
                oConn.ExecuteNonQuery("delete from FILIALI where IDANAGRAFICA = 9150")
                oConn.ExecuteNonQuery("delete from ANAGRAFICA where IDANAGRAFICA = 9150")
            End Try
            ' One editor, from the second run, sent by branch 9150, shows that giving up opened
            ' none.
            Assert.Equal({9150L}, mittenti)
        Finally
            oConn.Close()
        End Try
    End Sub

    ''' <summary>A receipt of 2001 and one of today; frmStoricizza (as the sales unload opens it) archives up to a week ago.</summary>
    Private Shared Function Archivia(oConn As IConnection, ByRef nVecchio As Long) As String
        nVecchio = Documento(oConn, 10).IdDoc
        ' Both the document and its sales rows are backdated to 2001 so they fall before the
        ' cutoff of a week ago.
        For Each cSql In {"update DOCUMENTI set DATA_INS = TO_DATE('01-01-2001','DD-MM-YYYY') where IDDOC = :pD",
                          "update VENDITE set DATA_INS = TO_DATE('01-01-2001','DD-MM-YYYY') where IDDOC = :pD"}
            oConn.ExecuteNonQuery(cSql, New clsParameters(":pD", nVecchio))
        Next
        Using f As New frmStoricizza(oConn, False)
            f.Show()
            ' The Activated handler is invoked by hand so the archive work starts.
            Ui012.Invoke(f, "frmStoricizza_Activated", f, EventArgs.Empty)
            Dim btnEnd = DocMagazzinoTests.Ctl(f, "btnEnd")
            ' until its worker has ended: it works on this connection, in one transaction, then reindexes every table
            Dim t = Date.Now
            Do
                Application.DoEvents()
                Threading.Thread.Sleep(50)
            Loop Until (btnEnd.Enabled AndAlso Not CBool(Ui012.Field(f, "lWorking")) AndAlso DocMagazzinoTests.Ctl(f, "txtMsgStorage").Text.Contains("Avvio")) OrElse (Date.Now - t).TotalSeconds > 480
            ' The log text is read while the form is still open, before Using disposes it.
            Return DocMagazzinoTests.Ctl(f, "txtMsgStorage").Text
        End Using
    End Function

    Private Shared Function Conta(oConn As IConnection, cTable As String, nIdDoc As Long) As Long
        ' The table name is joined into the SQL, and callers pass only literal table names.
        Return CLng(Db009.Scalar(oConn, "select COUNT(*) from " & cTable & " where IDDOC = :pD", New clsParameters(":pD", nIdDoc)))
    End Function

    <Fact>
    Public Sub ArchiveMovesOnlyOldDocumentsToHistory()
        Dim oConn As IConnection = Db009.OpenChecked()
        Try
            Dim nOggi = Documento(oConn, 10).IdDoc
            Dim nVecchio As Long
            Dim cLog = Archivia(oConn, nVecchio)
            ' After a confirmed archive, the old receipt is found once in history and once in
            ' V_DOCUMENTI, and in neither live table. Today's receipt stays live.
            Assert.True(cLog.Contains("Conferma Definitiva..."), cLog)
            Assert.Equal(0L, Conta(oConn, "DOCUMENTI", nVecchio))
            Assert.Equal(0L, Conta(oConn, "VENDITE", nVecchio))
            Assert.Equal(1L, Conta(oConn, "STORICO_DOCUMENTI", nVecchio))
            Assert.Equal(1L, Conta(oConn, "STORICO_VENDITE", nVecchio))
            Assert.Equal(1L, Conta(oConn, "V_DOCUMENTI", nVecchio))
            Assert.Equal(1L, Conta(oConn, "DOCUMENTI", nOggi))
            Assert.Equal(1L, Conta(oConn, "VENDITE", nOggi))
        Finally
            oConn.Close()
        End Try
    End Sub

    ''' <summary>A payment already in the history makes the copied and deleted counts differ: every step is undone.</summary>
    <Fact>
    Public Sub ArchiveIsUndoneWhenTheCountsDiffer()
        Dim oConn As IConnection = Db009.OpenChecked()
        Try
            Dim nVecchio As Long
            Dim cLog As String
            Try
                ' The same payment id is placed in both PAGAMENTI and STORICO_PAGAMENTI, which is
                ' what makes the copied and deleted counts differ.
                For Each cSql In {"delete from PAGAMENTI where IDPAG = -9141", "delete from STORICO_PAGAMENTI where IDPAG = -9141",
                                  "insert into PAGAMENTI (IDPAG, IDDOC, IMPORTO, IDSTATO) values (-9141, -9141, 1, 0)",
                                  "insert into STORICO_PAGAMENTI (IDPAG, IDDOC, IMPORTO, IDSTATO) values (-9141, -9141, 1, 0)"}
                    oConn.ExecuteNonQuery(cSql)
                Next
                cLog = Archivia(oConn, nVecchio)
            Finally
                ' The payment rows are removed before any assertion, so a failure leaves none
                ' behind.
                oConn.ExecuteNonQuery("delete from PAGAMENTI where IDPAG = -9141")
                oConn.ExecuteNonQuery("delete from STORICO_PAGAMENTI where IDPAG = -9141")
            End Try
            Assert.True(cLog.Contains("Errore nella Storicizzazione Pagamenti."), cLog)
            Assert.True(cLog.Contains("Annullo Operazioni..."), cLog)
            ' After the rollback, the old receipt is still live and absent from history.
            Assert.Equal(1L, Conta(oConn, "DOCUMENTI", nVecchio))
            Assert.Equal(0L, Conta(oConn, "STORICO_DOCUMENTI", nVecchio))
            ' Sales rows go before their document, clearing the backdated receipt that the
            ' rollback left.
            For Each cTable In {"VENDITE", "DOCUMENTI"}
                oConn.ExecuteNonQuery("delete from " & cTable & " where IDDOC = :pD", New clsParameters(":pD", nVecchio))
            Next
        Finally
            oConn.Close()
        End Try
    End Sub

    ''' <summary>Abbandona in the Fatture/Note di credito menu ends the job: no list opens.</summary>
    <Fact>
    Public Sub GivingUpTheInvoiceMenuOpensNoList()
        Dim oConn As IConnection = Db009.OpenChecked()
        Try
            Dim nLists = 0
            Drive(Sub() mdlDocMovimentiMagazzino.VisualizzaFattureNoteDiCredito(oConn, New ClassiInterfaccia.ClientPC(oConn)),
                  New Dictionary(Of String, Action(Of Form)) From {
                    {"frmBoxMenu", Sub(f) Click(f, "Abbandona")},
                    {"frmListaDocumentiMagazzino", Sub(f)
                                                       ' Counts lists that open and closes them so the job
                                                       ' can end. Zero is expected after Abbandona.
                                                       nLists += 1
                                                       f.Close()
                                                   End Sub}})
            Assert.Equal(0, nLists)
        Finally
            oConn.Close()
        End Try
    End Sub
End Class
