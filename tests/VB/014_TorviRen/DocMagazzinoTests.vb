' Tests warehouse documents (goods-in notes, goods-out notes, transfers, supplier orders) through
' the frmDocMagazzino editor and the saver each type is given. OrdineDiProva saves a supplier
' order of 4 x article 9101. Editor opens the editor on a new document of the chosen type, imports
' that order's rows when asked, and attaches the saver. Each test fills in the number, calls
' btnOK_Click by name, and compares DialogResult and the newest document id from LastDoc before
' and after the save. Answer keeps answering boxes meanwhile and collects their texts, for the
' failure messages and the checks on refusals.
Imports System.Windows.Forms
Imports Priradex.Data
Imports ClassiArticolo.ClassiArticoli
Imports TorviRen

''' <summary>Goods in, goods out and supplier orders through the document editor (frmDocMagazzino) and its savers.</summary>
<Collection("WinForms")>
Public Class DocMagazzinoTests

    ''' <summary>Answers every message box with answer and closes the PDF and print previews the savers open (and the box a
    ''' preview shows on a machine with no printer).</summary>
    Friend Shared Function Answer(nAnswer As DialogResult, Optional messages As List(Of String) = Nothing) As Timer
        ' Ui012.AnswerBoxes answers with nAnswer and records the texts in messages. One more
        ' handler closes the preview windows.
        Dim tmr = Ui012.AnswerBoxes(nAnswer, messages)
        AddHandler tmr.Tick, Sub()
                                 ' ToList takes a snapshot, because closing a form while
                                 ' enumerating Application.OpenForms would change the collection
                                 ' under the loop.
                                 For Each f In Application.OpenForms.OfType(Of Form).Where(Function(x) x.Visible AndAlso (x.GetType.Name = "MainForm" OrElse x.GetType.Name = "MessageBoxForm" OrElse TypeOf x Is PrintPreviewDialog)).ToList
                                     f.Close()
                                 Next
                             End Sub
        Return tmr
    End Function

    ''' <summary>A supplier order (38) of 4 x article 9101 from supplier 1, the article moving on causal types 1 (in) / 2 (out).</summary>
    Friend Shared Function OrdineDiProva(oConn As IConnection) As clsDocumento
        ' Makes sure test article 9101 exists before it is ordered.
        Db009.ArticoloDiProva(oConn)
        ' Deleting before inserting keeps one 'E' row (causal type 1) and one 'U' row (type 2)
        ' however often the helper runs.
        oConn.ExecuteNonQuery("delete from ARTICOLI_TIPO_CAUSALE where IDARTICOLO = 9101")
        oConn.ExecuteNonQuery("insert into ARTICOLI_TIPO_CAUSALE (IDARTICOLO, TIPO_MOVIMENTO, IDTIPO_CAUSALE) values (9101, 'E', 1)")
        oConn.ExecuteNonQuery("insert into ARTICOLI_TIPO_CAUSALE (IDARTICOLO, TIPO_MOVIMENTO, IDTIPO_CAUSALE) values (9101, 'U', 2)")
        Dim oDoc As New clsDocumento(oConn)
        oDoc.TipoDocumento = New clsTipoDocumento(clsDocumento.DefTipiDocumento.OrdineFornitore, oConn)
        oDoc.Mittente = New clsAnagrafica(1, oConn)
        oDoc.Destinatario = New clsAnagrafica(1, oConn)
        oDoc.DestinatarioMerce = oDoc.Destinatario
        oDoc.Valuta = clsValuta.GetValutaDefault(oConn)
        oDoc.AddRiga(New clsArticolo(9101, oConn), 4, 0)
        ' The order must save for its IdDoc to be imported by Editor.
        Assert.True(oDoc.SaveDocumento())
        Return oDoc
    End Function

    ''' <summary>The editor as BollaDiEntrataMerce / BollaDiUscitaMerce set it up (from the company or nIdMittente), rows taken from the order.</summary>
    Private Shared Function Editor(oConn As IConnection, nTipo As clsDocumento.DefTipiDocumento, nIdOrdine As Long, oSaver As frmDocMagazzino.ISaverProvider, Optional nIdMittente As Long = 1) As frmDocMagazzino
        Dim ofrm As New frmDocMagazzino(oConn)
        ' Id 0 gives a new document, which only the save stores.
        Dim oDoc As New clsDocumento(0, oConn)
        oDoc.TipoDocumento = New clsTipoDocumento(nTipo, oConn)
        oDoc.IdTipoListinoDefault = clsTipoListino.DefTipiListino.Listino_Acquisto
        ' The sender defaults to anagrafica 1, the same as the recipient. The transfer test relies
        ' on this to make the sender equal the recipient.
        oDoc.Mittente = New clsAnagrafica(nIdMittente, oConn)
        oDoc.Destinatario = New clsAnagrafica(1, oConn)
        oDoc.DestinatarioMerce = oDoc.Destinatario
        oDoc.Valuta = clsValuta.GetValutaDefault(oConn)
        ofrm.Documento = oDoc
        ' An id of 0 skips the import and leaves the editor without rows from an order.
        If nIdOrdine > 0 Then ofrm.ImportArticoliDaAltroDocumento(nIdOrdine, True)
        ofrm.SaverProvider = oSaver
        ' Called with Nothing before Show, so the editor shows the date it proposes for the
        ' document.
        ofrm.SetDataProposta(Nothing)
        ofrm.Show()
        ' Lets the shown editor process its pending messages before a test reads or fills its
        ' controls.
        Application.DoEvents()
        Return ofrm
    End Function

    Friend Shared Function Ctl(f As Control, cName As String) As Control
        ' Finds a control by name anywhere under f through Ui012.Find.
        Return Ui012.Find(Of Control)(f, Function(c) c.Name = cName)
    End Function

    ''' <summary>
    ''' Highest document id of type nTipo, or 0 when there is none, so "new &gt; before" also holds
    ''' for the first document of a type.
    ''' </summary>
    Private Shared Function LastDoc(oConn As IConnection, nTipo As Long) As Long
        Return CLng(Db009.Scalar(oConn, "select NVL(MAX(IDDOC),0) from DOCUMENTI where IDTIP_DOC = :pT", New clsParameters(":pT", nTipo)))
    End Function

    <Fact>
    Public Sub GoodsInNoteSavesTheOrderRowsImportedIntoTheEditor()
        Dim oConn As IConnection = Db009.OpenChecked()
        Try
            Dim oOrdine = OrdineDiProva(oConn)
            Dim nBefore = LastDoc(oConn, 22)
            Dim msgs As New List(Of String)
            ' Stock is read before the save, so the check below works whatever stock the article
            ' already had.
            Dim nStock = New clsArticolo(9101, oConn).GetGiacenza(1, 2)
            Dim tmr = Answer(DialogResult.Yes, msgs)
            Try
                Using ofrm = Editor(oConn, clsDocumento.DefTipiDocumento.Bolla_Di_Entrata_Merce, oOrdine.IdDoc, New MdlDocEntrataUscita.clsSaverProviderEntrataMerce)
                    Ctl(ofrm, "txtNUM_DOC").Text = "B-014"
                    ' Calls the OK handler by name, as the OK button would, with no sender.
                    Ui012.Invoke(ofrm, "btnOK_Click", Nothing, EventArgs.Empty)
                    ' The collected box texts are the failure message, so a refusal shows why it
                    ' happened.
                    Assert.True(ofrm.DialogResult = DialogResult.OK, String.Join(" | ", msgs))
                End Using
            Finally
                tmr.Stop()
            End Try
            ' The newest goods-in note (type 22) must be new and carry the order's 4 units of
            ' 9101.
            Dim nNew = LastDoc(oConn, 22)
            Assert.True(nNew > nBefore, String.Join(" | ", msgs))
            Assert.Equal(4D, CDec(Db009.Scalar(oConn, "select SUM(QTA) from VENDITE where IDDOC = :pD and IDARTICOLO = 9101", New clsParameters(":pD", nNew))))
            ' the note's row moved the goods into the company's stock (TRG_VENDITE -> MOVIMENTI 'E' -> GIACENZE)
            Assert.Equal(1D, CDec(Db009.Scalar(oConn, "select COUNT(*) from MOVIMENTI M, VENDITE V where M.IDVEND = V.IDVEND and V.IDDOC = :pD and M.TIPO = 'E'", New clsParameters(":pD", nNew))))
            ' The receipt adds the 4 units: stock read as 10 before becomes 14.
            Assert.Equal(nStock + 4D, New clsArticolo(9101, oConn).GetGiacenza(1, 2))
        Finally
            oConn.Close()
        End Try
    End Sub

    ''' <summary>A goods-in note from the new database's generic supplier: its registry data is complete, so the rows open.</summary>
    <Fact>
    Public Sub GoodsInNoteFromTheGenericSupplierOpensItsRows()
        Dim oConn As IConnection = Db009.OpenChecked()
        Try
            ' Sender 3 with no order imported. Only the rows grid being enabled is checked.
            Using ofrm = Editor(oConn, clsDocumento.DefTipiDocumento.Bolla_Di_Entrata_Merce, 0, New MdlDocEntrataUscita.clsSaverProviderEntrataMerce, 3)
                Assert.True(Ctl(ofrm, "dgvROWS").Enabled)
            End Using
        Finally
            oConn.Close()
        End Try
    End Sub

    <Fact>
    Public Sub GoodsInNoteWithoutValidRowsIsNotSaved()
        Dim oConn As IConnection = Db009.OpenChecked()
        Try
            Dim nBefore = LastDoc(oConn, 22)
            Dim msgs As New List(Of String)
            Dim tmr = Answer(DialogResult.Yes, msgs)
            Try
                ' No order id, so the note has no rows.
                Using ofrm = Editor(oConn, clsDocumento.DefTipiDocumento.Bolla_Di_Entrata_Merce, 0, New MdlDocEntrataUscita.clsSaverProviderEntrataMerce)
                    Ctl(ofrm, "txtNUM_DOC").Text = "B-015"
                    Ui012.Invoke(ofrm, "btnOK_Click", Nothing, EventArgs.Empty)
                    Assert.NotEqual(DialogResult.OK, ofrm.DialogResult)
                End Using
            Finally
                tmr.Stop()
            End Try
            ' No document of type 22 was added, and the saver's own refusal text was shown.
            Assert.Equal(nBefore, LastDoc(oConn, 22))
            Assert.True(msgs.Contains("Nessuna riga valida da salvare."), String.Join(" | ", msgs))
        Finally
            oConn.Close()
        End Try
    End Sub

    ''' <summary>Goods out of what the company has in stock: saved, an outgoing movement per row, the stock goes down.</summary>
    <Fact>
    Public Sub GoodsOutNoteTakesTheGoodsFromStock()
        Dim oConn As IConnection = Db009.OpenChecked()
        Try
            Dim oOrdine = OrdineDiProva(oConn)
            ' Stock is set to exactly 10 in the same anagrafica and category that GetGiacenza(1,
            ' 2) reads.
            oConn.ExecuteNonQuery("delete from GIACENZE where IDARTICOLO = 9101")
            oConn.ExecuteNonQuery("insert into GIACENZE (IDARTICOLO, IDSERIALE, IDANAGRAFICA, IDCAT_GIACENZA, QTA, IDSTATO, INIZIO_GIACENZA) values (9101, 0, 1, 2, 10, 1, SYSDATE - 1)")
            Dim nBefore = LastDoc(oConn, 26)
            Dim msgs As New List(Of String)
            Dim tmr = Answer(DialogResult.Yes, msgs)
            Try
                Using ofrm = Editor(oConn, clsDocumento.DefTipiDocumento.BollaDiUscita, oOrdine.IdDoc, New MdlDocEntrataUscita.clsSaverProviderUscitaMerce)
                    Ctl(ofrm, "txtNUM_DOC").Text = "U-016"
                    Ui012.Invoke(ofrm, "btnOK_Click", Nothing, EventArgs.Empty)
                    Assert.True(ofrm.DialogResult = DialogResult.OK, String.Join(" | ", msgs))
                End Using
            Finally
                tmr.Stop()
            End Try
            Dim nNew = LastDoc(oConn, 26)
            Assert.True(nNew > nBefore, String.Join(" | ", msgs))
            Assert.Equal(4D, CDec(Db009.Scalar(oConn, "select SUM(M.QTA) from MOVIMENTI M, VENDITE V where M.IDVEND = V.IDVEND and V.IDDOC = :pD and M.TIPO = 'U'", New clsParameters(":pD", nNew))))
            ' 10 in stock minus the 4 units out gives 6.
            Assert.Equal(6D, New clsArticolo(9101, oConn).GetGiacenza(1, 2))
        Finally
            oConn.Close()
        End Try
    End Sub

    ''' <summary>Goods out refuses an article short of stock, and a transfer (32) whose sender is the recipient.</summary>
    <Fact>
    Public Sub GoodsOutNoteRefusesMissingStockAndATransferToItself()
        Dim oConn As IConnection = Db009.OpenChecked()
        Try
            Dim oOrdine = OrdineDiProva(oConn)
            ' Deleting the stock rows leaves 0, so the 4 units cannot be taken out.
            oConn.ExecuteNonQuery("delete from GIACENZE where IDARTICOLO = 9101")
            Dim nBefore = LastDoc(oConn, 26)
            Dim msgs As New List(Of String)
            Dim tmr = Answer(DialogResult.Yes, msgs)
            Try
                Using ofrm = Editor(oConn, clsDocumento.DefTipiDocumento.BollaDiUscita, oOrdine.IdDoc, New MdlDocEntrataUscita.clsSaverProviderUscitaMerce)
                    Ctl(ofrm, "txtNUM_DOC").Text = "U-014"
                    Ui012.Invoke(ofrm, "btnOK_Click", Nothing, EventArgs.Empty)
                    Assert.NotEqual(DialogResult.OK, ofrm.DialogResult)
                End Using
                Assert.Equal(nBefore, LastDoc(oConn, 26))
                ' The refusal text must name a stock of 0.
                Assert.True(msgs.Any(Function(m) m.Contains("ha una giacenza di 0")), String.Join(" | ", msgs))
                ' Cleared, so the transfer's check below looks only at its own messages.
                msgs.Clear()
                ' Transfer type with the Editor's default sender and recipient, both anagrafica 1.
                Using ofrm = Editor(oConn, clsDocumento.DefTipiDocumento.DOC_TRASFERIMENTO, oOrdine.IdDoc, New MdlDocEntrataUscita.clsSaverProviderUscitaMerce)
                    Ctl(ofrm, "txtNUM_DOC").Text = "U-015"
                    Ui012.Invoke(ofrm, "btnOK_Click", Nothing, EventArgs.Empty)
                    Assert.NotEqual(DialogResult.OK, ofrm.DialogResult)
                End Using
            Finally
                tmr.Stop()
            End Try
            Assert.Contains("Attenzione !!! Mittente e Destinatario incompatibile con il tipo documento.", msgs)
        Finally
            oConn.Close()
        End Try
    End Sub

    <Fact>
    Public Sub SupplierOrderIsSavedThroughItsSaver()
        Dim oConn As IConnection = Db009.OpenChecked()
        Try
            ' The saved order's rows are imported into a second supplier order, type 38.
            Dim oOrdine = OrdineDiProva(oConn)
            Dim nBefore = LastDoc(oConn, 38)
            Dim msgs As New List(Of String)
            Dim tmr = Answer(DialogResult.Yes, msgs)
            Try
                Using ofrm = Editor(oConn, clsDocumento.DefTipiDocumento.OrdineFornitore, oOrdine.IdDoc, New MdlDocEntrataUscita.clsSaverProviderOrdineFornitore)
                    Ctl(ofrm, "txtNUM_DOC").Text = "O-014"
                    Ui012.Invoke(ofrm, "btnOK_Click", Nothing, EventArgs.Empty)
                    Assert.True(ofrm.DialogResult = DialogResult.OK, String.Join(" | ", msgs))
                End Using
            Finally
                tmr.Stop()
            End Try
            Dim nNew = LastDoc(oConn, 38)
            Assert.True(nNew > nBefore, String.Join(" | ", msgs))
            ' The sum covers every row of the new order, which must total the 4 units imported.
            Assert.Equal(4D, CDec(Db009.Scalar(oConn, "select SUM(QTA) from VENDITE where IDDOC = :pD", New clsParameters(":pD", nNew))))
        Finally
            oConn.Close()
        End Try
    End Sub

    ''' <summary>Next inventory date (head office): a past date needs confirming; No keeps the dialog open.</summary>
    <Fact>
    Public Sub NextInventoryDateInThePastNeedsConfirming()
        Dim oConn As IConnection = Db009.OpenChecked()
        Try
            Using f As New frmDataInventario(oConn, True)
                f.Show()
                Dim dt = DirectCast(Ctl(f, "dtInventario"), DateTimePicker)
                dt.Value = Today.AddDays(-3)
                ' Answers No to the confirmation asked for a date 3 days back, so the dialog must
                ' stay open with DialogResult None.
                Dim tmr = Answer(DialogResult.No)
                Try
                    DirectCast(Ctl(f, "btnOK"), Button).PerformClick()
                Finally
                    tmr.Stop()
                End Try
                Assert.Equal(DialogResult.None, f.DialogResult)
                ' No answering timer runs for this click, so a date 7 days ahead must be accepted
                ' without any box.
                dt.Value = Today.AddDays(7)
                DirectCast(Ctl(f, "btnOK"), Button).PerformClick()
                Assert.Equal(DialogResult.OK, f.DialogResult)
                Assert.Equal(Today.AddDays(7), f.DataInventario.Date)
            End Using
        Finally
            oConn.Close()
        End Try
    End Sub

    ''' <summary>Goods out refuses two rows of one article (the user kept the duplicate) that together, not each, exceed its stock.</summary>
    <Fact>
    Public Sub GoodsOutNoteRefusesTwoRowsOfOneArticleBeyondItsStock()
        Dim oConn As IConnection = Db009.OpenChecked()
        Try
            Dim oOrdine = OrdineDiProva(oConn)
            oConn.ExecuteNonQuery("delete from GIACENZE where IDARTICOLO = 9101")
            ' Stock of 6: each row of 4 fits, but two rows make 8.
            oConn.ExecuteNonQuery("insert into GIACENZE (IDARTICOLO, IDSERIALE, IDANAGRAFICA, IDCAT_GIACENZA, QTA, IDSTATO, INIZIO_GIACENZA) values (9101, 0, 1, 2, 6, 1, SYSDATE - 1)")
            Dim nBefore = LastDoc(oConn, 26)
            Dim msgs As New List(Of String)
            Dim tmr = Answer(DialogResult.Yes, msgs)
            Try
                Using ofrm = Editor(oConn, clsDocumento.DefTipiDocumento.BollaDiUscita, oOrdine.IdDoc, New MdlDocEntrataUscita.clsSaverProviderUscitaMerce)
                    ' a second row of the order's 4 x 9101
                    Dim dgv = DirectCast(Ctl(ofrm, "dgvROWS"), DataGridView)
                    Dim r = dgv.Rows.Cast(Of DataGridViewRow).First(Function(x) TypeOf x.Cells("ARTICOLO").Value Is clsArticolo)
                    ' The cloned row gets its values copied cell by cell before it is added, so it
                    ' duplicates the first article row.
                    Dim r2 = DirectCast(r.Clone(), DataGridViewRow)
                    For Each c As DataGridViewCell In r.Cells
                        r2.Cells(c.ColumnIndex).Value = c.Value
                    Next
                    dgv.Rows.Add(r2)
                    Ctl(ofrm, "txtNUM_DOC").Text = "U-017"
                    Ui012.Invoke(ofrm, "btnOK_Click", Nothing, EventArgs.Empty)
                    Assert.NotEqual(DialogResult.OK, ofrm.DialogResult)
                End Using
            Finally
                tmr.Stop()
            End Try
            Assert.Equal(nBefore, LastDoc(oConn, 26))
            ' The refusal leaves the stock at 6, and the message quotes that stock.
            Assert.Equal(6D, New clsArticolo(9101, oConn).GetGiacenza(1, 2))
            Assert.True(msgs.Any(Function(m) m.Contains("ha una giacenza di 6")), String.Join(" | ", msgs))
        Finally
            oConn.Close()
        End Try
    End Sub


    ''' <summary>A price typed over an imported row's stored price is the price the saved note's row carries.</summary>
    <Fact>
    Public Sub GoodsInNoteSavesThePriceTypedOverAStoredPrice()
        Dim oConn As IConnection = Db009.OpenChecked()
        Try
            Dim oOrdine = OrdineDiProva(oConn)
            Dim msgs As New List(Of String)
            Dim tmr = Answer(DialogResult.Yes, msgs)
            Dim oCulture = Threading.Thread.CurrentThread.CurrentCulture
            ' Italian culture for the editing, restored in the Finally block, so later tests run
            ' under their own culture.
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("it-IT")
            Try
                Using ofrm = Editor(oConn, clsDocumento.DefTipiDocumento.Bolla_Di_Entrata_Merce, oOrdine.IdDoc, New MdlDocEntrataUscita.clsSaverProviderEntrataMerce)
                    Dim dgv = DirectCast(Ctl(ofrm, "dgvROWS"), DataGridView)
                    Dim oRow = dgv.Rows.Cast(Of DataGridViewRow).First(Function(r) TypeOf r.Cells("ARTICOLO").Value Is clsArticolo)
                    dgv.ClearSelection()
                    oRow.Selected = True
                    ' OpenEdit, called by name, must return True to load the selected row into the
                    ' edit fields.
                    Assert.True(CBool(Ui012.Invoke(ofrm, "OpenEdit", oRow)))
                    DirectCast(Ctl(ofrm, "txtPrezzo"), ClassiInterfaccia.clsTextBoxNumber).Number = 3.75D
                    Ctl(ofrm, "txtNUM_DOC").Text = "B-017"
                    Ui012.Invoke(ofrm, "btnOK_Click", Nothing, EventArgs.Empty)
                    Assert.True(ofrm.DialogResult = DialogResult.OK, String.Join(" | ", msgs))
                End Using
            Finally
                Threading.Thread.CurrentThread.CurrentCulture = oCulture
                tmr.Stop()
            End Try
            ' The saved row's price is read through its IDPREZZO in LISTINO, on the newest
            ' goods-in note.
            Assert.Equal(3.75D, CDec(Db009.Scalar(oConn, "select L.IMPORTO from VENDITE V, LISTINO L where V.IDPREZZO = L.IDPREZZO and V.IDARTICOLO = 9101 and V.IDDOC = :pD", New clsParameters(":pD", LastDoc(oConn, 22)))))
        Finally
            oConn.Close()
        End Try
    End Sub

    ''' <summary>A goods-in note dated before a later sales unload is refused, also when no later document exists.</summary>
    <Fact>
    Public Sub GoodsInNoteDatedBeforeALaterSalesUnloadIsNotSaved()
        Dim oConn As IConnection = Db009.OpenChecked()
        Try
            Dim oOrdine = OrdineDiProva(oConn)
            Dim nBefore = LastDoc(oConn, 22)
            ' An unload dated tomorrow is later than the note's date. The Finally block deletes it
            ' again.
            oConn.ExecuteNonQuery("insert into SCARICO_VENDITE (IDSCARICO, STATO, DATA_INS) values (9171, 0, :pD)", New clsParameters(":pD", Now.AddDays(1)))
            Dim msgs As New List(Of String)
            Dim tmr = Answer(DialogResult.Yes, msgs)
            Try
                Using ofrm = Editor(oConn, clsDocumento.DefTipiDocumento.Bolla_Di_Entrata_Merce, oOrdine.IdDoc, New MdlDocEntrataUscita.clsSaverProviderEntrataMerce)
                    Ctl(ofrm, "txtNUM_DOC").Text = "B-018"
                    Ui012.Invoke(ofrm, "btnOK_Click", Nothing, EventArgs.Empty)
                    Assert.NotEqual(DialogResult.OK, ofrm.DialogResult)
                End Using
            Finally
                tmr.Stop()
                oConn.ExecuteNonQuery("delete from SCARICO_VENDITE where IDSCARICO = 9171")
            End Try
            ' No goods-in note was added.
            Assert.Equal(nBefore, LastDoc(oConn, 22))
        Finally
            oConn.Close()
        End Try
    End Sub
End Class
