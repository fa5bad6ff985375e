Imports System.Windows.Forms
Imports Priradex.Data
Imports ClassiArticolo.ClassiArticoli
Imports MelnoTia
Imports TorviRen

''' <summary>015's Magazzino > Inventario: 014's inventory job, counting in 012's frmInventario.</summary>
<Collection("WinForms")>
Public Class InventarioMagazzinoTests

    ''' <summary>Stock articles 9701 (purchase price 1.20 from supplier 3, 27 in stock from a goods-in note), 9703 (as 9701,
    ''' 15 in stock) and 9702 (no purchase price); returns the first date later than every stock document.</summary>
    Private Shared Function Articoli(oConn As IConnection) As Date
        Db009.ArticoloDiProva(oConn)
        ' earlier runs' notes and counts of these articles go first
        For Each cSql In {"delete from MOVIMENTI where IDARTICOLO in (9701, 9702, 9703)", "delete from MOVIMENTI_PROV where IDARTICOLO in (9701, 9702, 9703)",
                          "delete from DOCUMENTI where IDDOC in (select IDDOC from VENDITE where IDARTICOLO in (9701, 9702, 9703))",
                          "delete from VENDITE where IDARTICOLO in (9701, 9702, 9703)", "delete from LISTINO where IDLISTINO in (9711, 9712, 9713, 9714)", "delete from LISTINI_ARTICOLI where IDARTICOLO in (9701, 9702, 9703)",
                          "delete from ARTICOLI where IDARTICOLO in (9701, 9702, 9703)", "delete from ARTICOLI_TIPO_CAUSALE where IDARTICOLO in (9701, 9702, 9703)",
                          "delete from GIACENZE where IDARTICOLO in (9701, 9702, 9703)", "delete from FORNITORI_ABITUALI where IDARTICOLO in (9701, 9702, 9703)",
                          "insert into ARTICOLI (IDARTICOLO, DESCR, NOME, CODICE, IDUDM, SCALA_UDM, IDCATEGORIA, IDTIPO_GIACENZA, IDSTATO, VENDIBILE, DECIMALI, IDMODELLO_ARTICOLO, IDMODELLO_LISTINO) values (9701, 'ARANCIATA', 'ARANCIATA 33CL', 'ARA33', 1, 0, 9100, 1, 0, 0, 0, 0, 0)",
                          "insert into ARTICOLI (IDARTICOLO, DESCR, NOME, CODICE, IDUDM, SCALA_UDM, IDCATEGORIA, IDTIPO_GIACENZA, IDSTATO, VENDIBILE, DECIMALI, IDMODELLO_ARTICOLO, IDMODELLO_LISTINO) values (9702, 'CHINOTTO', 'CHINOTTO 33CL', 'CHI33', 1, 0, 9100, 1, 0, 0, 0, 0, 0)",
                          "insert into LISTINI_ARTICOLI (IDLISTINO, IDARTICOLO, IDANAGRAFICA, IDTIPO_LISTINO, IDVARIANTE, IDVALUTA) values (9711, 9701, 0, 0, 0, 'EUR')",
                          "insert into LISTINO (IDPREZZO, IDLISTINO, IDSTATO, IDIVA, IMPORTO, IMPONIBILE, VAL_IVA, ARROTONDAMENTO, PREZZO_VARIABILE, QTA_MIN, QTA_MAX, QTA_UNI, INIZIO_IDPREZZO) values (9711, 9711, 0, 1, 2.5, 2.05, 0.45, 2, 0, 0, 0, 1, TO_DATE('01-01-2020','DD-MM-YYYY'))",
                          "insert into LISTINI_ARTICOLI (IDLISTINO, IDARTICOLO, IDANAGRAFICA, IDTIPO_LISTINO, IDVARIANTE, IDVALUTA) values (9712, 9701, 3, 1, 0, 'EUR')",
                          "insert into LISTINO (IDPREZZO, IDLISTINO, IDSTATO, IDIVA, IMPORTO, IMPONIBILE, VAL_IVA, ARROTONDAMENTO, PREZZO_VARIABILE, QTA_MIN, QTA_MAX, QTA_UNI, INIZIO_IDPREZZO) values (9712, 9712, 0, 1, 1.2, 0.98, 0.22, 2, 0, 0, 0, 1, TO_DATE('01-01-2020','DD-MM-YYYY'))",
                          "insert into ARTICOLI (IDARTICOLO, DESCR, NOME, CODICE, IDUDM, SCALA_UDM, IDCATEGORIA, IDTIPO_GIACENZA, IDSTATO, VENDIBILE, DECIMALI, IDMODELLO_ARTICOLO, IDMODELLO_LISTINO) values (9703, 'GASSOSA', 'GASSOSA 33CL', 'GAS33', 1, 0, 9100, 1, 0, 0, 0, 0, 0)",
                          "insert into LISTINI_ARTICOLI (IDLISTINO, IDARTICOLO, IDANAGRAFICA, IDTIPO_LISTINO, IDVARIANTE, IDVALUTA) values (9713, 9703, 0, 0, 0, 'EUR')",
                          "insert into LISTINO (IDPREZZO, IDLISTINO, IDSTATO, IDIVA, IMPORTO, IMPONIBILE, VAL_IVA, ARROTONDAMENTO, PREZZO_VARIABILE, QTA_MIN, QTA_MAX, QTA_UNI, INIZIO_IDPREZZO) values (9713, 9713, 0, 1, 2.5, 2.05, 0.45, 2, 0, 0, 0, 1, TO_DATE('01-01-2020','DD-MM-YYYY'))",
                          "insert into LISTINI_ARTICOLI (IDLISTINO, IDARTICOLO, IDANAGRAFICA, IDTIPO_LISTINO, IDVARIANTE, IDVALUTA) values (9714, 9703, 3, 1, 0, 'EUR')",
                          "insert into LISTINO (IDPREZZO, IDLISTINO, IDSTATO, IDIVA, IMPORTO, IMPONIBILE, VAL_IVA, ARROTONDAMENTO, PREZZO_VARIABILE, QTA_MIN, QTA_MAX, QTA_UNI, INIZIO_IDPREZZO) values (9714, 9714, 0, 1, 1.2, 0.98, 0.22, 2, 0, 0, 0, 1, TO_DATE('01-01-2020','DD-MM-YYYY'))"}
            oConn.ExecuteNonQuery(cSql)
        Next
        For Each nId In {9701, 9702, 9703}
            oConn.ExecuteNonQuery("insert into ARTICOLI_TIPO_CAUSALE (IDARTICOLO, TIPO_MOVIMENTO, IDTIPO_CAUSALE) values (:pA, 'E', 1)", New clsParameters(":pA", nId))
            oConn.ExecuteNonQuery("insert into ARTICOLI_TIPO_CAUSALE (IDARTICOLO, TIPO_MOVIMENTO, IDTIPO_CAUSALE) values (:pA, 'U', 2)", New clsParameters(":pA", nId))
        Next
        Dim oEntrata As New clsDocumento(oConn)
        oEntrata.TipoDocumento = New clsTipoDocumento(clsDocumento.DefTipiDocumento.BollaDiEntrata, oConn)
        oEntrata.Mittente = New clsAnagrafica(3, oConn)
        oEntrata.Destinatario = New clsAnagrafica(1, oConn)
        oEntrata.DestinatarioMerce = oEntrata.Destinatario
        oEntrata.Valuta = clsValuta.GetValutaDefault(oConn)
        oEntrata.AddRiga(New clsArticolo(9701, oConn), 27, 0)
        oEntrata.AddRiga(New clsArticolo(9703, oConn), 15, 0)
        For Each r As clsRigaDocumento In oEntrata.Righe
            r.IdCategoriaDestinatarioMerce = 2
        Next
        Assert.True(oEntrata.SaveDocumento())
        Assert.Equal(27D, New clsArticolo(9701, oConn).GetGiacenza(1, 2))
        Return CDate(Db009.Scalar(oConn, "select greatest(sysdate, (select max(DATA_INS) from V_DOCUMENTI where IDTIP_DOC in (14, 20, 22, 26, 30, 32, 34, 36)), " &
                                         "(select nvl(max(DATA_INS), sysdate) from SCARICO_VENDITE)) from DUAL")).AddSeconds(1)
    End Function

    ''' <summary>Keeps the grid rows of the given articles (the count of this test), types each one's counted
    ''' quantity and confirms with OK.</summary>
    Private Shared Sub Conta(f As frmInventario, counts As Dictionary(Of Long, Decimal))
        Dim dgv = Ui012.Find(Of DataGridView)(f, Function(g) g.Name = "dgvInventario")
        For Each r In dgv.Rows.Cast(Of DataGridViewRow).ToList
            If r.Cells(0).Value Is Nothing OrElse Not counts.ContainsKey(CType(r.Cells(0).Value, clsArticolo).IdArticolo) Then dgv.Rows.Remove(r)
        Next
        Assert.Equal(counts.Count, dgv.Rows.Count)
        For Each r As DataGridViewRow In dgv.Rows
            r.Selected = True
            Assert.Same(r, Ui012.Field(f, "oRowSelected"))
            Ui012.Find(Of ClassiInterfaccia.clsTextBoxNumber)(f, Function(t) t.Name = "txtQta").Number = counts(CType(r.Cells(0).Value, clsArticolo).IdArticolo)
            r.Selected = False
        Next
        Ui012.Invoke(f, "btnOK_Click", f, EventArgs.Empty)
    End Sub

    ''' <summary>Runs a job with the shops' Italian locale (the quantity box reads numbers as it writes them),
    ''' answering its boxes with Yes but the offer to keep the inventory's workbook (onSave runs then) and the detail of
    ''' a sales unload that would leave stock below zero; gives the boxes' texts.</summary>
    Private Shared Function Esegui(job As Action, Optional onSave As Action = Nothing) As List(Of String)
        Dim msgs As New List(Of String)
        Dim oCulture = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("it-IT")
        Dim tmr = Ui012.AnswerBoxes(Function(cMsg)
                                        If cMsg.StartsWith("Alcuni articoli hanno giacenza inferiore a zero.") Then Return DialogResult.No
                                        If cMsg <> "Salvare il documento di inventario ?" Then Return DialogResult.Yes
                                        If onSave IsNot Nothing Then onSave()
                                        Return DialogResult.No
                                    End Function, msgs)
        Try
            job()
        Finally
            tmr.Stop()
            Threading.Thread.CurrentThread.CurrentCulture = oCulture
        End Try
        Return msgs
    End Function

    ''' <summary>015's Magazzino > Inventario once per run, as a user: the list of inventories (noted as its title, its new
    ''' button and its documents "type:id,"), a new count on it, the date (when asked), the count; a list-only run (no
    ''' counts) leaves the list, and a date or a count the job refuses is given up. screens notes the date dialog and
    ''' each count's button, workbooks the workbooks 043 has written when the job offers to keep one.</summary>
    Private Shared Function DaMenu(oConn As IConnection, runs As List(Of Tuple(Of Date, Dictionary(Of Long, Decimal))),
                                   lists As List(Of String), screens As List(Of String), workbooks As List(Of String)) As List(Of String)
        ' 014 finds 043's plug-in among the DLLs of the running program's folder (under the test host the host's),
        ' which writes its workbooks next to itself
        Dim cDir = IO.Path.GetDirectoryName(Reflection.Assembly.GetEntryAssembly.Location)
        Dim cPlugIn = IO.Path.Combine(cDir, "ClassiInterfacciaExcel.dll")
        Dim lCopied = Not IO.File.Exists(cPlugIn)
        If lCopied Then IO.File.Copy(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(frmMagazzino).Assembly.Location), "ClassiInterfacciaExcel.dll"), cPlugIn)
        Dim oRun As Tuple(Of Date, Dictionary(Of Long, Decimal)) = Nothing
        Dim nListTicks As Integer
        Dim oSeen As New List(Of Form)
        Dim tmrUser As New Timer With {.Interval = 150}
        AddHandler tmrUser.Tick, Sub()
                                     For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible AndAlso Not oSeen.Contains(x)).ToList
                                         If TypeOf f Is frmListaDocumentiMagazzino Then
                                             ' once its loader has listed the newest inventory
                                             Dim ids = DirectCast(DocMagazzinoTests.Ctl(f, "dgvDOC"), DataGridView).Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("IDTIP_DOC").Value.ToString & ":" & r.Cells("IDDOC").Value.ToString & ",").ToList
                                             nListTicks += 1
                                             Dim cLast = TryCast(Db009.Scalar(oConn, "select max(IDTIP_DOC || ':' || IDDOC || ',') from DOCUMENTI where IDDOC = (select max(IDDOC) from DOCUMENTI where IDTIP_DOC in (20, 34))"), String)
                                             If cLast IsNot Nothing AndAlso Not ids.Contains(cLast) AndAlso nListTicks < 60 Then Continue For
                                             oSeen.Add(f)
                                             nListTicks = 0
                                             lists.Add(DirectCast(f, frmListaDocumentiMagazzino).TextForm & "|" & DocMagazzinoTests.Ctl(f, "btnNew").Text & "|" & String.Concat(ids))
                                             If oRun.Item2 IsNot Nothing Then Ui012.Invoke(f, "btnNew_Click", f, EventArgs.Empty) Else f.Close()
                                         ElseIf TypeOf f Is frmDataInventario Then
                                             oSeen.Add(f)
                                             screens.Add("Data Inventario")
                                             Ui012.Find(Of DateTimePicker)(f, Function(d) d.Name = "dtInventario").Value = oRun.Item1
                                             Ui012.Invoke(f, "btnOK_Click", f, EventArgs.Empty)
                                             If f.DialogResult <> DialogResult.OK Then f.Close()
                                         ElseIf TypeOf f Is frmInventario AndAlso DocMagazzinoTests.Ctl(f, "chkCategoria").Enabled Then
                                             ' once its Shown work is done (it enables the category box last); the count runs after
                                             ' this tick, so that the screens it opens are answered too
                                             oSeen.Add(f)
                                             screens.Add(DocMagazzinoTests.Ctl(f, "btnOK").Text)
                                             f.BeginInvoke(New MethodInvoker(Sub()
                                                                                 Conta(DirectCast(f, frmInventario), oRun.Item2)
                                                                                 If Not f.IsDisposed AndAlso f.Visible Then f.Close()
                                                                             End Sub))
                                         ElseIf f.Modal AndAlso f.GetType.Name = "DialogForm" Then
                                             ' the workbook's print dialog: not printed
                                             f.DialogResult = DialogResult.Cancel
                                         End If
                                     Next
                                 End Sub
        Dim msgs As New List(Of String)
        Using oLauncher As New EvolutionMainTests()
            oLauncher.OpenMain()
            oLauncher.Choose("12_MAGAZZINO")
            tmrUser.Start()
            Try
                For Each oRun In runs
                    msgs.AddRange(Esegui(Sub() oLauncher.Choose("03_INVENTARIO"),
                                         Sub() workbooks.AddRange(IO.Directory.GetFiles(cDir, "Inventario*.xls").Select(AddressOf IO.Path.GetFileName))))
                Next
            Finally
                tmrUser.Stop()
                If lCopied Then IO.File.Delete(cPlugIn)
            End Try
        End Using
        Return msgs
    End Function

    ''' <summary>Inventario three times: a first count of 9701 (27 in stock) and 9703 (15) opens a provisional inventory,
    ''' which the list then shows; a count over it (25 and 16) closes it as the definitive inventory, booking the decrease
    ''' and the increase, and the list shows it. Each count is written as 043's workbook.</summary>
    <Fact>
    Public Sub InventoryFromTheLauncherOpensAProvisionalCountAndClosesIt()
        Dim oConn As IConnection = Db009.OpenChecked()
        Try
            Dim dData = Articoli(oConn)
            ' no provisional inventory left open by an earlier run
            oConn.ExecuteNonQuery("update DOCUMENTI set IDSTATO = 1 where IDTIP_DOC = 34 and IDSTATO = 0")
            Dim lists As New List(Of String), screens As New List(Of String), workbooks As New List(Of String)
            Dim msgs = DaMenu(oConn, New List(Of Tuple(Of Date, Dictionary(Of Long, Decimal))) From {
                                  Tuple.Create(dData, New Dictionary(Of Long, Decimal) From {{9701, 26D}, {9703, 15D}}),
                                  Tuple.Create(dData, New Dictionary(Of Long, Decimal) From {{9701, 25D}, {9703, 16D}}),
                                  Tuple.Create(dData, CType(Nothing, Dictionary(Of Long, Decimal)))}, lists, screens, workbooks)
            Dim cMsgs = String.Join(" | ", msgs)
            ' a count over the open inventory keeps its date
            Assert.True(screens.SequenceEqual({"Data Inventario", "Conferma Inventario Provvisorio", "Conferma Inventario Definitivo"}), String.Join(",", screens) & " | " & cMsgs)
            Dim nProvv = CLng(Db009.Scalar(oConn, "select max(IDDOC) from DOCUMENTI where IDTIP_DOC = 34 and DATA_INS = :pD", New clsParameters(":pD", dData)))
            Dim nDef = CLng(Db009.Scalar(oConn, "select max(IDDOC) from DOCUMENTI where IDTIP_DOC = 20 and IDDOC_PREC = :pP", New clsParameters(":pP", nProvv)))
            ' the list of inventories: a new one, then the provisional one open (a new count closes it), then both
            Assert.True(lists.Count = 3 AndAlso lists.All(Function(l) l.StartsWith("Lista: INVENTARIO")), String.Join(" / ", lists))
            Assert.Equal({"Crea INVENTARIO", "Crea Inventario Definitivo", "Crea INVENTARIO"}, lists.Select(Function(l) l.Split("|"c)(1)))
            Assert.Equal({False, True, True}, lists.Select(Function(l) l.Contains("34:" & nProvv & ",")))
            Assert.Equal({False, False, True}, lists.Select(Function(l) l.Contains("20:" & nDef & ",")))
            Assert.Equal(0L, clsTipoDocumento.GetIdDocInventarioProvvosorioAperto(oConn))
            ' the close books what the count found against the stock: 2 out of 9701, 1 into 9703
            Assert.Equal(25D, New clsArticolo(9701, oConn).GetGiacenza(1, 2))
            Assert.Equal(16D, New clsArticolo(9703, oConn).GetGiacenza(1, 2))
            Assert.Equal("9701U2,9703E1", CStr(Db009.Scalar(oConn, "select LISTAGG(M.IDARTICOLO || M.TIPO || M.QTA, ',') WITHIN GROUP (ORDER BY M.IDARTICOLO) from MOVIMENTI M, VENDITE V where M.IDVEND = V.IDVEND and V.IDDOC = :pD", New clsParameters(":pD", nDef))))
            ' the definitive inventory's snapshot (what 043's workbook shows) counts from those movements
            Assert.Equal("9701:25,9703:16", CStr(Db009.Scalar(oConn, "select LISTAGG(IDARTICOLO || ':' || QTA_CONTATA, ',') WITHIN GROUP (ORDER BY IDARTICOLO) from INVENTARIO where IDINVENTARIO = :pD and IDARTICOLO in (9701, 9703)", New clsParameters(":pD", nDef))))
            Assert.True(workbooks.Contains("Inventario" & nProvv & ".xls") AndAlso workbooks.Contains("Inventario" & nDef & ".xls"), String.Join(",", workbooks) & " | " & cMsgs)
        Finally
            oConn.Close()
        End Try
    End Sub

    ''' <summary>Inventario refuses a date before the last stock movement, and a count of an article without a purchase price.</summary>
    <Fact>
    Public Sub InventoryRefusesAnEarlierDateAndACountWithoutPurchasePrice()
        Dim oConn As IConnection = Db009.OpenChecked()
        Try
            Dim dData = Articoli(oConn)
            oConn.ExecuteNonQuery("update DOCUMENTI set IDSTATO = 1 where IDTIP_DOC = 34 and IDSTATO = 0")
            Dim cContati = "select count(*) from VENDITE where IDARTICOLO in (9701, 9702) and IDDOC in (select IDDOC from DOCUMENTI where IDTIP_DOC in (20, 34))"
            ' a second before the goods-in note of 9701
            Dim dNota = CDate(Db009.Scalar(oConn, "select max(DATA_INS) from DOCUMENTI where IDDOC in (select IDDOC from VENDITE where IDARTICOLO = 9701)"))
            Dim lists As New List(Of String), screens As New List(Of String), workbooks As New List(Of String)
            Dim msgs = DaMenu(oConn, New List(Of Tuple(Of Date, Dictionary(Of Long, Decimal))) From {
                                  Tuple.Create(dNota.AddSeconds(-1), New Dictionary(Of Long, Decimal) From {{9701, 7D}}),
                                  Tuple.Create(dData, New Dictionary(Of Long, Decimal) From {{9701, 7D}, {9702, 1D}})}, lists, screens, workbooks)
            Assert.Equal({"Data Inventario", "Data Inventario", "Conferma Inventario Provvisorio"}, screens)
            Assert.Contains("Data non valida perchè antecedente all'ultima movimentazione di magazzino. Ricontrollare.", msgs)
            Assert.Contains(msgs, Function(m) m.StartsWith("Impossibile determinare il costo per l'articolo CHINOTTO"))
            Assert.Equal(0L, CLng(Db009.Scalar(oConn, cContati)))
        Finally
            oConn.Close()
        End Try
    End Sub

    ''' <summary>A count whose inventory snapshot cannot be written (another session holds a snapshot row of the document
    ''' id it takes, past the lock wait) is not given as done: the error is shown and the count screen stays open.</summary>
    <Fact>
    Public Sub ACountWhoseSnapshotFailsIsNotGivenAsDone()
        Dim oConn As IConnection = Db009.OpenChecked(), oOther As IConnection = TestDb.Open()
        Try
            Dim dData = Articoli(oConn)
            oConn.ExecuteNonQuery("update DOCUMENTI set IDSTATO = 1 where IDTIP_DOC = 34 and IDSTATO = 0")
            oConn.ExecuteNonQuery("set session innodb_lock_wait_timeout = 1")
            oOther.BeginTransaction()
            oOther.ExecuteNonQuery("insert into INVENTARIO (IDINVENTARIO, IDARTICOLO, IDPREZZO, PRC_SCONTO1, PRC_SCONTO2) values (:pI, 9701, 0, 0, 0)",
                                   New clsParameters(":pI", CLng(Db009.Scalar(oOther, "select SEQ_IDDOC.NEXTVAL from DUAL")) + 1))
            Using f As New frmInventario(oConn, clsDocumento.DefTipiDocumento.DocumentoINVENTARIO, 0, dData)
                f.Show()
                Application.DoEvents()
                Dim msgs = Esegui(Sub() Conta(f, New Dictionary(Of Long, Decimal) From {{9701, 26D}}))
                Assert.NotEqual(DialogResult.OK, f.DialogResult)
                Assert.Contains(msgs, Function(m) m.StartsWith("Errore consolidamento inventario."))
            End Using
        Finally
            oOther.RollBack()
            oConn.Close() : oOther.Close()
        End Try
    End Sub

    ''' <summary>Deleting the open provisional inventory while another session holds its document: nothing of it goes,
    ''' and its rows are still there for the same connection.</summary>
    <Fact>
    Public Sub AProvisionalInventoryThatCannotBeDeletedStaysWhole()
        Dim oConn As IConnection = Db009.OpenChecked(), oOther As IConnection = TestDb.Open()
        Try
            For Each cSql In {"update DOCUMENTI set IDSTATO = 1 where IDTIP_DOC = 34 and IDSTATO = 0", "delete from VENDITE where IDDOC = 9740",
                              "delete from DOCUMENTI where IDDOC = 9740", "insert into DOCUMENTI (IDDOC, IDTIP_DOC, IDSTATO, DATA_INS) values (9740, 34, 0, SYSDATE)",
                              "insert into VENDITE (IDVEND, IDDOC, IDARTICOLO, QTA) values (9740, 9740, 9101, 1)", "set session innodb_lock_wait_timeout = 1"}
                oConn.ExecuteNonQuery(cSql)
            Next
            oOther.BeginTransaction()
            oOther.ExecuteNonQuery("update DOCUMENTI set IDSTATO = 0 where IDDOC = 9740")
            Assert.False(MdlDocEntrataUscita.EliminaInventarioProvvisorioAperto(oConn))
            oOther.RollBack()
            Assert.Equal(1D, Db009.Scalar(oConn, "select count(*) from VENDITE where IDDOC = 9740"))
        Finally
            oConn.ExecuteNonQuery("delete from VENDITE where IDDOC = 9740")
            oConn.ExecuteNonQuery("delete from DOCUMENTI where IDDOC = 9740")
            oConn.Close() : oOther.Close()
        End Try
    End Sub

    ''' <summary>The counts of the open provisional inventory are backed up: the backup holds the counted quantity.</summary>
    <Fact>
    Public Sub TheOpenProvisionalInventoryCountsAreBackedUp()
        Dim oConn As IConnection = Db009.OpenChecked()
        Try
            For Each cSql In {"update DOCUMENTI set IDSTATO = 1 where IDTIP_DOC = 34 and IDSTATO = 0", "delete from INVENTARIO_PROVVISORIO where IDINVENTARIO = 9740",
                              "delete from DOCUMENTI where IDDOC = 9740", "insert into DOCUMENTI (IDDOC, IDTIP_DOC, IDSTATO, DATA_INS) values (9740, 34, 0, SYSDATE)",
                              "insert into INVENTARIO_PROVVISORIO (IDINVENTARIO, IDARTICOLO, QTA_CONTATA) values (9740, 9101, 7)"}
                oConn.ExecuteNonQuery(cSql)
            Next
            MdlDocEntrataUscita.BackupQtaContateInventarioProvvisorio(oConn)
            Assert.Equal(7D, Db009.Scalar(oConn, "select nvl(sum(QTA_CONTATA), 0) from BACK_INVENTARIO_PROVVISORIO where IDARTICOLO = 9101"))
        Finally
            oConn.ExecuteNonQuery("delete from BACK_INVENTARIO_PROVVISORIO")
            oConn.ExecuteNonQuery("delete from INVENTARIO_PROVVISORIO where IDINVENTARIO = 9740")
            oConn.ExecuteNonQuery("delete from DOCUMENTI where IDDOC = 9740")
            oConn.Close()
        End Try
    End Sub

End Class
