' Tests of the supplier order editor frmDocMag saved through its saver providers, including orders
' and goods-out notes for a branch, which go through a branch web app the tests start themselves.
' Filiale sets up branch 9140 with its id mappings and this shop's warehouse id, and calls WebApp,
' which starts the python server on a free port when none is running and points WBS_CORPORATE at
' it. FineFiliale runs in each test's Finally; it resets those rows and kills the server, so the
' next test starts a fresh one. Salva drives the editor directly through reflection, while the
' launcher and OrdiniFornitore tests play the user from a timer's Tick handler. LastOrder compares
' the highest order id before and after each save.
Imports System.Windows.Forms
Imports Priradex.Data
Imports ClassiArticolo.ClassiArticoli
Imports TorviRen

''' <summary>The legacy supplier order (frmDocMag + mdlDocMovimentiMagazzino.clsSaverProviderOrdineFornitore),
''' also to another branch, which the branch web app (stubs/WebAppFiliali at WBS_CORPORATE) must accept.</summary>
<Collection("WinForms")>
Public Class OrdineFornitoreFilialeTests

    ''' <summary>
    ''' Both fields are shared across tests. oWebApp being Nothing is what makes WebApp start a new
    ''' server, and cWebApp keeps its address after FineFiliale, so a test can write it back into
    ''' WBS_CORPORATE.
    ''' </summary>
    Private Shared oWebApp As Process
    Private Shared cWebApp As String

    ''' <summary>The branch web app that WBS_CORPORATE names: one of the test's own (stubs/WebAppFiliali on a free port),
    ''' empty as the new database: the shared one keeps the orders it took by bar code, which a new database's document
    ''' ids give again.</summary>
    Private Shared Sub WebApp(oConn As IConnection)
        If oWebApp Is Nothing Then
            Dim cRoot = IO.Path.GetDirectoryName(GetType(OrdineFornitoreFilialeTests).Assembly.Location)
            Do Until IO.File.Exists(IO.Path.Combine(cRoot, "stubs/WebAppFiliali/server.py"))
                cRoot = IO.Path.GetDirectoryName(cRoot)
            Loop
            ' Binding port 0 lets the system choose a free port; the listener is stopped at once
            ' so the python server can bind the same number.
            Dim oPort As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
            oPort.Start()
            Dim nPort = CType(oPort.LocalEndpoint, Net.IPEndPoint).Port
            oPort.Stop()
            ' bash's exec replaces the shell with python, so this Process handle is the server
            ' itself and Kill in FineFiliale ends it; the server's error output is discarded.
            oWebApp = Process.Start("bash", "-c ""exec python3 '" & IO.Path.Combine(cRoot, "stubs/WebAppFiliali/server.py") & "' " & nPort & " 2>/dev/null""")
            cWebApp = "http://127.0.0.1:" & nPort & "/WebAppFiliali/"
            Dim t = Date.Now
            ' Tries a TCP connection every 100 ms until the server accepts one, giving up after
            ' about 10 seconds without raising an error of its own.
            Do
                Try
                    Using c As New Net.Sockets.TcpClient("127.0.0.1", nPort)
                    End Using
                    Exit Do
                Catch ex As Net.Sockets.SocketException
                    Threading.Thread.Sleep(100)
                End Try
            Loop Until (Date.Now - t).TotalSeconds > 10
        End If
        ' This runs on every call, even when the server is already up, because FineFiliale writes
        ' the shared address back into WBS_CORPORATE.
        oConn.ExecuteNonQuery("update PROPRIETA_GENERALI set VALORE = :pU where PROPRIETA = 'WBS_CORPORATE'", New clsParameters(":pU", cWebApp))
    End Sub

    ''' <summary>Branch 9140 (dwh id 140) with article 9101 known there as 99101; this shop is dwh id nMioId; the test's web app.</summary>
    Private Shared Sub Filiale(oConn As IConnection, nMioId As Long)
        WebApp(oConn)
        ' Deletes come before the inserts, so a rerun, or a second call in the same test with
        ' another nMioId, finds no rows left over. The mappings make branch id 140 anagrafica 9140
        ' here, and the branch's article 99101 article 9101 here.
        For Each cSql In {"delete from ANAGRAFICA_IS_FILIALE where IDANAGRAFICA = 9140", "delete from DECODE_FILIALE where IDFILIALE in (9140, 9101)",
                          "delete from MIO_IDFILIALE", "delete from ANAGRAFICA where IDANAGRAFICA = 9140",
                          "insert into ANAGRAFICA (IDANAGRAFICA, DESCR, RAG_SOC, IDNAZ, IDVALUTA, IDTIPO_LISTINO, IDSTATO) values (9140, 'FILIALE PROVA', 'FILIALE PROVA', 'IT', 'EUR', 1, 0)",
                          "insert into ANAGRAFICA_IS_FILIALE (IDANAGRAFICA) values (9140)",
                          "insert into DECODE_FILIALE (TABLE_NAME, COLUMN_NAME, IDSOURCE, IDFILIALE) values ('ANAGRAFICA', 'IDANAGRAFICA', 140, 9140)",
                          "insert into DECODE_FILIALE (TABLE_NAME, COLUMN_NAME, IDSOURCE, IDFILIALE) values ('ARTICOLI', 'IDARTICOLO', 99101, 9101)"}
            oConn.ExecuteNonQuery(cSql)
        Next
        ' With nMioId 140, this shop's id equals the branch's mapped id 140, which the web app
        ' refuses as the same sender and recipient; 77 is simply a different id.
        oConn.ExecuteNonQuery("insert into MIO_IDFILIALE (IDFILIALE_DWH) values (:pId)", New clsParameters(":pId", nMioId))
    End Sub

    ''' <summary>Undoes Filiale: this shop's dwh id as the new database has it (db/, its company 1), the shared web app's
    ''' address, the test's web app ended.</summary>
    Private Shared Sub FineFiliale(oConn As IConnection)
        ' Writes back this shop's id 1 and the fixed address on port 8042, then ends this class's
        ' server and clears oWebApp, so WebApp starts a fresh server next time.
        oConn.ExecuteNonQuery("delete from MIO_IDFILIALE")
        oConn.ExecuteNonQuery("insert into MIO_IDFILIALE (IDFILIALE_DWH) values (1)")
        oConn.ExecuteNonQuery("update PROPRIETA_GENERALI set VALORE = 'http://127.0.0.1:8042/WebAppFiliali/' where PROPRIETA = 'WBS_CORPORATE'")
        If oWebApp IsNot Nothing Then
            oWebApp.Kill()
            oWebApp.WaitForExit()
            oWebApp = Nothing
        End If
    End Sub

    ''' <summary>Article 9101 with the recipient's purchase price (2.50, VAT 1), which the editor's row takes.</summary>
    Private Shared Sub PrezzoDiAcquisto(oConn As IConnection, nIdDest As Long)
        Db009.ArticoloDiProva(oConn)
        ' Recipient 3 gets listino 9144 and any other recipient 9146. The LISTINO row's price id
        ' is the listino id plus one, so 9145 or 9147.
        Dim nIdListino = 9144 + If(nIdDest = 3, 0, 2)
        Dim oPar As New clsParameters
        oPar.Add(":pL", nIdListino)
        oPar.Add(":pA", nIdDest)
        oConn.ExecuteNonQuery("insert into LISTINI_ARTICOLI (IDLISTINO, IDARTICOLO, IDANAGRAFICA, IDTIPO_LISTINO, IDVARIANTE, IDVALUTA) values (:pL, 9101, :pA, 1, 0, 'EUR')", oPar)
        ' The LISTINO row is deleted before its insert, so repeated calls leave one price. The
        ' 2.05 net plus 0.45 VAT makes the 2.50 price that InsertArticoloDirect passes as 2.5D.
        oConn.ExecuteNonQuery("delete from LISTINO where IDLISTINO = :pL", New clsParameters(":pL", nIdListino))
        oConn.ExecuteNonQuery("insert into LISTINO (IDPREZZO, IDLISTINO, IDSTATO, IDIVA, IMPORTO, IMPONIBILE, VAL_IVA, ARROTONDAMENTO, PREZZO_VARIABILE, QTA_MIN, QTA_MAX, QTA_UNI, INIZIO_IDPREZZO) values (:pL + 1, :pL, 0, 1, 2.5, 2.05, 0.45, 2, 0, 0, 0, 1, TO_DATE('01-01-2020','DD-MM-YYYY'))", New clsParameters(":pL", nIdListino))
    End Sub

    ''' <summary>An order of 4 x 9101 to nIdDest as OrdineFornitore sets the editor up, saved through its saver.</summary>
    Private Shared Function Salva(oConn As IConnection, nIdDest As Long, msgs As List(Of String)) As Boolean
        PrezzoDiAcquisto(oConn, nIdDest)
        Dim bOk As Boolean
        ' The timer from Answer runs while the editor works, and its messages land in msgs, which
        ' callers show or search when an assertion fails. It is stopped in Finally so it cannot
        ' tick on into the next test.
        Dim tmr = DocMagazzinoTests.Answer(DialogResult.No, msgs)
        Try
            Using ofrm As New frmDocMag(oConn, New ClassiInterfaccia.ClientPC(oConn))
                Dim oDoc As New clsDocumento(0, oConn)
                ' Type 38 is the order type LastOrder counts, so an order saved here raises that
                ' maximum.
                oDoc.TipoDocumento = New clsTipoDocumento(38, oConn)
                oDoc.IdTipoListinoDefault = 1
                oDoc.Mittente = New clsAnagrafica(1, oConn)
                oDoc.Valuta = clsValuta.GetValutaDefault(oConn)
                oDoc.DataIns = CDate(Db009.Scalar(oConn, "select SYSDATE from DUAL"))
                oDoc.DataDocumento = oDoc.DataIns
                ofrm.Documento = oDoc
                ' This is the saver OrdineFornitore gives the editor, so Save here takes the same
                ' path a user's order takes.
                ofrm.SaverProvider = New mdlDocMovimentiMagazzino.clsSaverProviderOrdineFornitore
                ofrm.SetBarCodeRiferimento("Automatico")
                ' InitForm runs before there is a recipient. The recipient, the private
                ' AnagraficaArticoli and MitDestIsFiliale are therefore filled in afterwards by
                ' hand, in place of the selection step.
                Ui012.Invoke(ofrm, "InitForm")
                ' the recipient as SelezionaAnagrafica takes it for type 38
                oDoc.Destinatario = New clsAnagrafica(nIdDest, oConn)
                oDoc.DestinatarioMerce = oDoc.Destinatario
                GetType(frmDocMag).GetProperty("AnagraficaArticoli", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(ofrm, oDoc.Destinatario)
                ' Reads the branch flag from the database; for 9140 it rests on the row Filiale
                ' inserts into ANAGRAFICA_IS_FILIALE.
                ofrm.MitDestIsFiliale = clsAnagrafica.CheckIdAnagraficaIsFiliale(nIdDest, oConn)
                ' The arguments carry article 9101, quantity 4D and price 2.5D, the same row every
                ' saving test in this class adds.
                Ui012.Invoke(ofrm, "InsertArticoloDirect", 9101L, 0L, 1L, 0L, 4D, 0D, 2.5D, 1L, 0D, 0D)
                ' Save's Boolean is the result the callers assert on. It is False when the web app
                ' refuses the order or an article cannot be mapped, as
                ' OrderToABranchGoesThroughTheBranchWebApp checks.
                bOk = CBool(Ui012.Invoke(ofrm, "Save"))
            End Using
        Finally
            tmr.Stop()
        End Try
        Return bOk
    End Function

    ''' <summary>014's supplier orders as the launcher opens them (the list, then what it opens), tmr answering its windows.</summary>
    Private Shared Sub OrdiniFornitore(oConn As IConnection, tmr As Timer)
        Try
            ' The caller's Tick handler has to close every window this call opens, since the
            ' caller's assertions run only after it returns.
            mdlDocMovimentiMagazzino.OrdineFornitore(oConn, New ClassiInterfaccia.ClientPC(oConn))
        Finally
            tmr.Stop()
        End Try
    End Sub

    Private Shared Function LastOrder(oConn As IConnection, nIdDest As Long) As Long
        ' NVL makes the result 0 when the recipient has no type 38 order yet. A higher maximum
        ' after a save shows that a new order row was added.
        Return CLng(Db009.Scalar(oConn, "select NVL(MAX(IDDOC),0) from DOCUMENTI where IDTIP_DOC = 38 and IDDEST = :pD", New clsParameters(":pD", nIdDest)))
    End Function

    ''' <summary>015's Magazzino > Ordini Fornitori with FLG_EDIT_CATGIACENZA on: the legacy editor for all suppliers,
    ''' supplier 3 chosen, 9101 and 9104 scanned, their quantities typed into the grid's number box (2 and 3) and
    ''' confirmed: the order is saved with them.</summary>
    <Fact>
    Public Sub LegacySupplierOrderFromTheLauncherKeepsTheTypedQuantities()
        Dim oConn As IConnection = Db009.OpenChecked()
        ' Read first so Finally can put the flag back; when it reads as Nothing, the flag is left
        ' deleted.
        Dim oFlag = Db009.Scalar(oConn, "select VALORE from PROPRIETA_GENERALI where PROPRIETA = 'FLG_EDIT_CATGIACENZA'")
        Try
            Db009.ArticoloDiProva(oConn)
            ' '80' || IDARTICOLO gives the codes 809101 and 809104 that Ordina scans. For 9101,
            ' the listino and the price id are both 9151, the article id plus 50.
            For Each nId In {9101L, 9104L}
                ' a scan code and supplier 3's purchase price (listino 9151 / 9155)
                oConn.ExecuteNonQuery("update ARTICOLI set BAR_CODE = '80' || IDARTICOLO where IDARTICOLO = :pA", New clsParameters(":pA", nId))
                oConn.ExecuteNonQuery("delete from LISTINO where IDLISTINO = :pA + 50", New clsParameters(":pA", nId))
                oConn.ExecuteNonQuery("delete from LISTINI_ARTICOLI where IDLISTINO = :pA + 50", New clsParameters(":pA", nId))
                oConn.ExecuteNonQuery("insert into LISTINI_ARTICOLI (IDLISTINO, IDARTICOLO, IDANAGRAFICA, IDTIPO_LISTINO, IDVARIANTE, IDVALUTA) values (:pA + 50, :pA, 3, 1, 0, 'EUR')", New clsParameters(":pA", nId))
                oConn.ExecuteNonQuery("insert into LISTINO (IDPREZZO, IDLISTINO, IDSTATO, IDIVA, IMPORTO, IMPONIBILE, VAL_IVA, ARROTONDAMENTO, PREZZO_VARIABILE, QTA_MIN, QTA_MAX, QTA_UNI, INIZIO_IDPREZZO) values (:pA + 50, :pA + 50, 0, 1, 1.2, 0.98, 0.22, 2, 0, 0, 0, 1, TO_DATE('01-01-2020','DD-MM-YYYY'))", New clsParameters(":pA", nId))
            Next
            ' Delete then insert, so the flag reads ABILITATO whether or not the row existed
            ' before.
            oConn.ExecuteNonQuery("delete from PROPRIETA_GENERALI where PROPRIETA = 'FLG_EDIT_CATGIACENZA'")
            oConn.ExecuteNonQuery("insert into PROPRIETA_GENERALI (PROPRIETA, VALORE) values ('FLG_EDIT_CATGIACENZA', 'ABILITATO')")
            Dim nBefore = LastOrder(oConn, 3)
            Dim msgs As New List(Of String)
            Dim nLists = 0
            Dim lTyped = False
            Dim tmr = DocMagazzinoTests.Answer(DialogResult.No, msgs)
            ' Each tick walks the visible forms and plays the user. The box menu picks all
            ' suppliers and the anagrafica list picks supplier 3. Once the editor has a recipient
            ' and no other modal window is up, it gets the scans and quantities.
            AddHandler tmr.Tick, Sub()
                                     For Each f In Application.OpenForms.OfType(Of Form).Where(Function(x) x.Visible AndAlso Not x.IsDisposed).ToList
                                         If TypeOf f Is frmListaDocumentiMagazzino Then
                                             ' a new order; back on the list after it, the job is left
                                             nLists += 1
                                             If nLists = 1 Then Ui012.Invoke(f, "btnNew_Click", f, EventArgs.Empty) Else f.Close()
                                         ElseIf TypeOf f Is ClassiInterfaccia.frmBoxMenu Then
                                             Ui012.Find(Of ClassiInterfaccia.clsBoxButton)(f, Function(b) b.Visible AndAlso b.Text = "Tutti i Fornitori").PerformClick()
                                         ElseIf TypeOf f Is ClassiAnagrafica.frmAnagrafica Then
                                             DirectCast(f, ClassiAnagrafica.frmAnagrafica).IdAnagraficaSelected = 3
                                             DirectCast(DocMagazzinoTests.Ctl(f, "btnOK"), Button).PerformClick()
                                         ElseIf TypeOf f Is frmDocMag AndAlso Not lTyped AndAlso DirectCast(f, frmDocMag).Documento.Destinatario IsNot Nothing AndAlso
                                                Not Application.OpenForms.OfType(Of Form).Any(Function(x) x.Visible AndAlso x.Modal AndAlso x IsNot f) Then
                                             ' lTyped lets Ordina start only once. BeginInvoke
                                             ' queues it to run after this tick handler has
                                             ' returned, rather than inside it.
                                             lTyped = True
                                             f.BeginInvoke(New MethodInvoker(Sub() Ordina(DirectCast(f, frmDocMag), {2D, 3D})))
                                         End If
                                     Next
                                 End Sub
            ' the shops' Italian locale, in which the box shows its number
            Dim oCulture = Threading.Thread.CurrentThread.CurrentCulture
            ' Put back in Finally, so later tests keep the original culture.
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("it-IT")
            Try
                ' Choosing 12_MAGAZZINO and then 12_ORDINE_FORNITORE opens the supplier orders as
                ' a user would from the launcher; from there, the Tick handler does everything.
                Using oLauncher As New EvolutionMainTests()
                    oLauncher.OpenMain()
                    oLauncher.Choose("12_MAGAZZINO")
                    oLauncher.Choose("12_ORDINE_FORNITORE")
                End Using
            Finally
                tmr.Stop()
                Threading.Thread.CurrentThread.CurrentCulture = oCulture
            End Try
            Dim nNew = LastOrder(oConn, 3)
            Assert.True(nNew > nBefore, String.Join(" | ", msgs))
            ' LISTAGG ordered by article id gives 9101:2,9104:3 only when each typed quantity
            ' replaced the quantity of the row it was typed into.
            Assert.Equal("9101:2,9104:3", CStr(Db009.Scalar(oConn, "select LISTAGG(IDARTICOLO || ':' || QTA, ',') WITHIN GROUP (ORDER BY IDARTICOLO) from VENDITE where IDDOC = :pD", New clsParameters(":pD", nNew))))
        Finally
            oConn.ExecuteNonQuery("delete from PROPRIETA_GENERALI where PROPRIETA = 'FLG_EDIT_CATGIACENZA'")
            If oFlag IsNot Nothing Then oConn.ExecuteNonQuery("insert into PROPRIETA_GENERALI (PROPRIETA, VALORE) values ('FLG_EDIT_CATGIACENZA', :pV)", New clsParameters(":pV", oFlag))
            oConn.Close()
        End Try
    End Sub

    ''' <summary>A supplier order to the new database's branch FILIALE as a user makes it (OrdineFornitore, new order, "Altre
    ''' Filiali", the branch picked in the list that offers them): the branch web app takes it and it is saved.</summary>
    <Fact>
    Public Sub OrderToTheBranchFilialeIsPickedAmongTheBranchesAndSent()
        Dim oConn As IConnection = Db009.OpenChecked()
        Try
            Try
                WebApp(oConn)
                ' Recipient 15 gets listino 9146; the assertions below expect the order under
                ' anagrafica 15, the one the FILIALE row picks.
                PrezzoDiAcquisto(oConn, 15)
                ' the article as the branch knows it, by its head-office id (the propagation's mapping there)
                oConn.ExecuteNonQuery("delete from DECODE_FILIALE where TABLE_NAME = 'ARTICOLI' and IDFILIALE = 9101")
                ' Unlike the 99101 mapping in Filiale, this maps the article with source and
                ' target both 9101.
                oConn.ExecuteNonQuery("insert into DECODE_FILIALE (TABLE_NAME, COLUMN_NAME, IDSOURCE, IDFILIALE) values ('ARTICOLI', 'IDARTICOLO', 9101, 9101)")
                Dim nBefore = LastOrder(oConn, 15)
                Dim msgs As New List(Of String), aBranches As New List(Of String)
                ' Each flag keeps its step to a single time, since a form stays open across
                ' several ticks; lSaved carries Save's result out of the editor.
                Dim nList = 0, lMenu = False, lPicked = False, lSaving = False, lSaved = False
                Dim tmr = DocMagazzinoTests.Answer(DialogResult.No, msgs)
                AddHandler tmr.Tick, Sub()
                                         ' Only visible forms still without a DialogResult are
                                         ' handled, so a form already answered is not answered
                                         ' again. The list gets OK the first time and Cancel after
                                         ' that, which ends the job.
                                         For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible AndAlso x.DialogResult = DialogResult.None).ToList
                                             If TypeOf f Is frmListaDocumentiMagazzino Then
                                                 nList += 1
                                                 f.DialogResult = If(nList = 1, DialogResult.OK, DialogResult.Cancel)
                                             ElseIf TypeOf f Is ClassiInterfaccia.frmBoxMenu AndAlso Not lMenu Then
                                                 lMenu = True
                                                 Ui012.Find(Of ClassiInterfaccia.clsBoxButton)(f, Function(b) b.Text = "Altre Filiali").PerformClick()
                                             ElseIf TypeOf f Is ClassiAnagrafica.frmAnagrafica AndAlso Not lPicked Then
                                                 lPicked = True
                                                 Db008.Activate(f)
                                                 Dim dgv = Db008.Ctl(Of DataGridView)(f, "dgvANAGRAFICA")
                                                 ' The DESCR column is found by its bound property
                                                 ' rather than by position. Every shown name is kept
                                                 ' so the test can show FILIALE was offered, and
                                                 ' without such a row the list is cancelled.
                                                 Dim nCol = dgv.Columns.Cast(Of DataGridViewColumn).First(Function(c) c.DataPropertyName = "DESCR").Index
                                                 aBranches.AddRange(dgv.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(nCol).Value.ToString))
                                                 Dim oRow = dgv.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(r) r.Cells(nCol).Value.ToString = "FILIALE")
                                                 If oRow Is Nothing Then
                                                     f.DialogResult = DialogResult.Cancel
                                                 Else
                                                     oRow.Selected = True
                                                     ' The grid's click handler is invoked, with Nothing
                                                     ' as its arguments, after the row is selected and
                                                     ' before OK, where a user's click would come.
                                                     Ui012.Invoke(f, "dgvANAGRAFICA_MouseClick", dgv, Nothing)
                                                     Ui012.Find(Of ClassiInterfaccia.clsBoxButton)(f, Function(b) b.Name = "btnOK").PerformClick()
                                                 End If
                                             ElseIf TypeOf f Is frmDocMag AndAlso Not lSaving AndAlso CType(f, frmDocMag).Documento.Destinatario IsNot Nothing Then
                                                 lSaving = True
                                                 ' Deferred with BeginInvoke so it runs after the
                                                 ' tick. The editor is closed after Save so
                                                 ' OrdiniFornitore goes back to the list, whose
                                                 ' second showing is cancelled.
                                                 f.BeginInvoke(Sub()
                                                                   Ui012.Invoke(f, "InsertArticoloDirect", 9101L, 0L, 1L, 0L, 4D, 0D, 2.5D, 1L, 0D, 0D)
                                                                   lSaved = CBool(Ui012.Invoke(f, "Save"))
                                                                   f.Close()
                                                               End Sub)
                                             End If
                                         Next
                                     End Sub
                OrdiniFornitore(oConn, tmr)
                Assert.Contains("FILIALE", aBranches)
                Assert.True(lSaved, String.Join(" | ", msgs))
                Assert.True(LastOrder(oConn, 15) > nBefore)
            Finally
                FineFiliale(oConn)
            End Try
        Finally
            oConn.Close()
        End Try
    End Sub

    ''' <summary>The user on the legacy editor: each article scanned (its code), then a click on its row's quantity, one
    ''' into the number box that opens there and the quantity typed key by key; then Conferma.</summary>
    Private Shared Sub Ordina(f As frmDocMag, quantities As Decimal())
        Dim dgv = DirectCast(DocMagazzinoTests.Ctl(f, "dgvDoc"), DataGridView)
        Dim txtBarCode = DirectCast(DocMagazzinoTests.Ctl(f, "txtBarCode"), TextBox)
        ' Each code goes through the Enter handler of the bar code box, adding rows in scan order,
        ' so row 0 is 9101 and row 1 is 9104.
        For Each cCode In {"809101", "809104"}
            txtBarCode.Text = cCode
            Ui012.Invoke(f, "txtBarCode_KeyDown", txtBarCode, New KeyEventArgs(Keys.Enter))
        Next
        ' quantities(i) goes to row i: the QTA cell is made current and selected, then its click
        ' handler opens the number box, found as the visible, enabled one.
        For i = 0 To quantities.Length - 1
            dgv.ClearSelection()
            dgv.CurrentCell = dgv.Rows(i).Cells("QTA")
            dgv.CurrentCell.Selected = True
            Ui012.Invoke(f, "dgvDoc_CellClick", dgv, New DataGridViewCellEventArgs(dgv.CurrentCell.ColumnIndex, i))
            Dim oBox = Ui012.Find(Of ClassiInterfaccia.clsTextBoxNumber)(f, Function(t) t.Visible AndAlso t.Enabled)
            ' a click into it selects what it shows, which the keys then replace
            Ui012.Invoke(oBox, "OnClick", EventArgs.Empty)
            ' Under the it-IT culture the caller sets, 2D and 3D print as 2 and 3, one key press
            ' each; a fractional quantity would send its comma as a key too.
            For Each c In quantities(i).ToString
                Ui012.Invoke(oBox, "OnKeyPress", New KeyPressEventArgs(c))
            Next
        Next
        Ui012.Invoke(f, "btnOK_Click", f, EventArgs.Empty)
        ' a refused order is given up
        If f.Visible Then f.Close()
    End Sub

    ''' <summary>An order to another branch is saved once its web app has taken it; refused by it, nothing is saved.</summary>
    <Fact>
    Public Sub OrderToABranchGoesThroughTheBranchWebApp()
        Dim oConn As IConnection = Db009.OpenChecked()
        Try
            Try
                ' First phase: this shop is id 77 and the branch is 140, so the web app takes the
                ' order and a new order for 9140 appears.
                Filiale(oConn, 77)
                Dim nBefore = LastOrder(oConn, 9140)
                Dim msgs As New List(Of String)
                Assert.True(Salva(oConn, 9140, msgs), String.Join(" | ", msgs))
                Assert.True(LastOrder(oConn, 9140) > nBefore)

                ' the web app refuses an order whose sender is the branch it goes to
                Filiale(oConn, 140)
                nBefore = LastOrder(oConn, 9140)
                msgs.Clear()
                Assert.False(Salva(oConn, 9140, msgs))
                Assert.Equal(nBefore, LastOrder(oConn, 9140))
                Assert.Contains("Filiale mittente e destinataria coincidono.", msgs)

                ' an article the branch does not know is refused before the call
                oConn.ExecuteNonQuery("delete from DECODE_FILIALE where IDFILIALE = 9101")
                msgs.Clear()
                Assert.False(Salva(oConn, 9140, msgs))
                Assert.True(msgs.Any(Function(m) m.Contains("impossibile decodificare")), String.Join(" | ", msgs))
            Finally
                FineFiliale(oConn)
            End Try
        Finally
            oConn.Close()
        End Try
    End Sub
    ''' <summary>Goods out (32) to a branch against its customer order: saved once the branch web app has confirmed the order.</summary>
    <Fact>
    Public Sub GoodsOutForABranchOrderIsConfirmedToItsWebApp()
        Dim oConn As IConnection = Db009.OpenChecked()
        Try
            Try
                Filiale(oConn, 77)
                Db009.ArticoloDiProva(oConn)
                ' Article 9101 gets causale 2 for goods out (U) and 10 in stock for anagrafica 1
                ' in category 2, valid from yesterday so today's note can draw on it.
                oConn.ExecuteNonQuery("delete from ARTICOLI_TIPO_CAUSALE where IDARTICOLO = 9101")
                oConn.ExecuteNonQuery("insert into ARTICOLI_TIPO_CAUSALE (IDARTICOLO, TIPO_MOVIMENTO, IDTIPO_CAUSALE) values (9101, 'U', 2)")
                oConn.ExecuteNonQuery("delete from GIACENZE where IDARTICOLO = 9101")
                oConn.ExecuteNonQuery("insert into GIACENZE (IDARTICOLO, IDSERIALE, IDANAGRAFICA, IDCAT_GIACENZA, QTA, IDSTATO, INIZIO_GIACENZA) values (9101, 0, 1, 2, 10, 1, SYSDATE - 1)")
                ' The branch's customer order, type 16, from 9140 to this shop for 4 x 9101; the
                ' goods-out note refers to it through IdDocPrec.
                Dim oOrdine As New clsDocumento(oConn)
                oOrdine.TipoDocumento = New clsTipoDocumento(16, oConn)
                oOrdine.Mittente = New clsAnagrafica(9140, oConn)
                oOrdine.Destinatario = New clsAnagrafica(1, oConn)
                oOrdine.DestinatarioMerce = oOrdine.Destinatario
                oOrdine.Valuta = clsValuta.GetValutaDefault(oConn)
                oOrdine.AddRiga(New clsArticolo(9101, oConn), 4, 0)
                Assert.True(oOrdine.SaveDocumento())
                ' The type 32 maximum is taken over all recipients, since the new note is looked
                ' for only by its type.
                Dim nBefore = CLng(Db009.Scalar(oConn, "select NVL(MAX(IDDOC),0) from DOCUMENTI where IDTIP_DOC = 32"))
                Dim msgs As New List(Of String)
                Dim bOk As Boolean
                Dim tmr = DocMagazzinoTests.Answer(DialogResult.No, msgs)
                Try
                    Using ofrm As New frmDocMag(oConn, New ClassiInterfaccia.ClientPC(oConn))
                        Dim oDoc As New clsDocumento(0, oConn)
                        oDoc.TipoDocumento = New clsTipoDocumento(32, oConn)
                        oDoc.Mittente = New clsAnagrafica(1, oConn)
                        ' Category 2 matches the stock row, so the 4 pieces leave it.
                        oDoc.IdCategoriaMittente = 2
                        oDoc.Valuta = clsValuta.GetValutaDefault(oConn)
                        oDoc.DataIns = CDate(Db009.Scalar(oConn, "select SYSDATE from DUAL"))
                        oDoc.DataDocumento = oDoc.DataIns
                        oDoc.IdDocPrec = oOrdine.IdDoc
                        ofrm.Documento = oDoc
                        ' The goods-out saver, with 9140 set as the branch recipient after
                        ' InitForm, as in Salva.
                        ofrm.SaverProvider = New mdlDocMovimentiMagazzino.clsSaverProviderBollaDiUscita
                        ofrm.SetBarCodeRiferimento("Automatico")
                        Ui012.Invoke(ofrm, "InitForm")
                        oDoc.Destinatario = New clsAnagrafica(9140, oConn)
                        oDoc.DestinatarioMerce = oDoc.Destinatario
                        ofrm.MitDestIsFiliale = True
                        Ui012.Invoke(ofrm, "InsertArticoloDirect", 9101L, 0L, 1L, 0L, 4D, 0D, 2.5D, 1L, 0D, 0D)
                        bOk = CBool(Ui012.Invoke(ofrm, "Save"))
                    End Using
                Finally
                    tmr.Stop()
                End Try
                Assert.True(bOk, String.Join(" | ", msgs))
                Assert.True(CLng(Db009.Scalar(oConn, "select NVL(MAX(IDDOC),0) from DOCUMENTI where IDTIP_DOC = 32")) > nBefore)
                ' 10 in stock minus the 4 shipped leaves 6 for anagrafica 1, category 2.
                Assert.Equal(6D, New clsArticolo(9101, oConn).GetGiacenza(1, 2))
            Finally
                FineFiliale(oConn)
            End Try
        Finally
            oConn.Close()
        End Try
    End Sub
    ''' <summary>Cancelling an order to a branch (OrdineFornitore, list -> cancel): the branch web app must drop it too;
    ''' an order it does not hold stays valid.</summary>
    <Fact>
    Public Sub CancellingABranchOrderGoesThroughTheBranchWebApp()
        Dim oConn As IConnection = Db009.OpenChecked()
        Try
            Try
                Filiale(oConn, 77)
                Dim msgs As New List(Of String)
                ' The first order goes through the web app while WBS_CORPORATE points at it. msgs
                ' is not cleared between the two saves, so a failure shows both saves' messages.
                Assert.True(Salva(oConn, 9140, msgs), String.Join(" | ", msgs))
                Dim nTaken = LastOrder(oConn, 9140)
                ' one the web app never took: saved while WBS_CORPORATE was blank
                oConn.ExecuteNonQuery("update PROPRIETA_GENERALI set VALORE = NULL where PROPRIETA = 'WBS_CORPORATE'")
                Assert.True(Salva(oConn, 9140, msgs), String.Join(" | ", msgs))
                Dim nUnknown = LastOrder(oConn, 9140)
                ' cWebApp, kept in the shared field, puts the address back before the
                ' cancellations.
                oConn.ExecuteNonQuery("update PROPRIETA_GENERALI set VALORE = :pU where PROPRIETA = 'WBS_CORPORATE'", New clsParameters(":pU", cWebApp))
                For Each nIdDoc In {nTaken, nUnknown}
                    msgs.Clear()
                    Dim nList = 0
                    ' Each round gets a fresh timer, this time from Answer with Yes where the
                    ' saves used No, and its own list counter.
                    Dim tmr = DocMagazzinoTests.Answer(DialogResult.Yes, msgs)
                    AddHandler tmr.Tick, Sub()
                                             For Each f In Application.OpenForms.OfType(Of frmListaDocumentiMagazzino).Where(Function(x) x.Visible).ToList
                                                 nList += 1
                                                 ' The first list showing gets the order to cancel
                                                 ' and OK; any later showing gets Cancel, which ends
                                                 ' the job.
                                                 If nList = 1 Then f.IdDocSelectedDelete = nIdDoc
                                                 f.DialogResult = If(nList = 1, DialogResult.OK, DialogResult.Cancel)
                                             Next
                                         End Sub
                    OrdiniFornitore(oConn, tmr)
                    ' The order the web app took must end with IDSTATO 1; the one it never took
                    ' keeps 0 and gets the message that nothing was cancelled.
                    Dim nStato = CLng(Db009.Scalar(oConn, "select IDSTATO from DOCUMENTI where IDDOC = :pD", New clsParameters(":pD", nIdDoc)))
                    If nIdDoc = nTaken Then
                        Assert.True(msgs.Contains("Annullo dell'ordine fornitore terminata con successo."), String.Join(" | ", msgs))
                        Assert.Equal(1L, nStato)
                    Else
                        Assert.True(msgs.Contains("Annullamento non eseguito."), String.Join(" | ", msgs))
                        Assert.Equal(0L, nStato)
                    End If
                Next
            Finally
                FineFiliale(oConn)
            End Try
        Finally
            oConn.Close()
        End Try
    End Sub

    ''' <summary>A bar code typed into the BAR_CODE cell of a row whose article has none yet is stored on the article.</summary>
    <Fact>
    Public Sub BarCodeTypedForAnArticleWithoutOneIsStored()
        Dim oConn As IConnection = Db009.OpenChecked()
        Try
            ' Listino 9144 for supplier 3. No SaverProvider and no answering timer are set, since
            ' no document is saved here.
            PrezzoDiAcquisto(oConn, 3)
            Using ofrm As New frmDocMag(oConn, New ClassiInterfaccia.ClientPC(oConn))
                Dim oDoc As New clsDocumento(0, oConn)
                oDoc.TipoDocumento = New clsTipoDocumento(38, oConn)
                oDoc.IdTipoListinoDefault = 1
                oDoc.Mittente = New clsAnagrafica(1, oConn)
                oDoc.Valuta = clsValuta.GetValutaDefault(oConn)
                oDoc.DataIns = CDate(Db009.Scalar(oConn, "select SYSDATE from DUAL"))
                oDoc.DataDocumento = oDoc.DataIns
                ofrm.Documento = oDoc
                Ui012.Invoke(ofrm, "InitForm")
                oDoc.Destinatario = New clsAnagrafica(3, oConn)
                GetType(frmDocMag).GetProperty("AnagraficaArticoli", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(ofrm, oDoc.Destinatario)
                Ui012.Invoke(ofrm, "InsertArticoloDirect", 9101L, 0L, 1L, 0L, 4D, 0D, 2.5D, 1L, 0D, 0D)
                ' the row's bar code cell selected, its editor open on it and the code typed
                Dim dgv = DirectCast(DocMagazzinoTests.Ctl(ofrm, "dgvDoc"), DataGridView)
                dgv.ClearSelection()
                ' The cell is selected and given the code as if typed. The editor control is then
                ' pointed at BAR_CODE through its Tag and enabled, and its go-to-next-control
                ' handler is what writes the code to ARTICOLI, as the assertion after the Using
                ' shows.
                dgv.Rows(0).Cells("BAR_CODE").Selected = True
                dgv.Rows(0).Cells("BAR_CODE").Value = "8009101"
                Dim oEdit = DirectCast(Ui012.Field(ofrm, "oUsrEditArticolo"), Control)
                oEdit.Tag = "BAR_CODE"
                oEdit.Enabled = True
                Ui012.Invoke(ofrm, "CaptureUsrEditGoToNextControl", oEdit)
            End Using
            Assert.Equal("8009101", Convert.ToString(Db009.Scalar(oConn, "select BAR_CODE from ARTICOLI where IDARTICOLO = 9101")))
        Finally
            ' Puts article 9101 back without a bar code, the state this test starts from.
            oConn.ExecuteNonQuery("update ARTICOLI set BAR_CODE = NULL where IDARTICOLO = 9101")
            oConn.Close()
        End Try
    End Sub
End Class
