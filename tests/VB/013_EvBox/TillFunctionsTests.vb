' Drives the till's function menu and the till itself through the real forms, on a test database,
' and checks both the rows those actions write and the bytes or lines that reach the printers.
' Each test builds its own rows: a cinema session with its drawer and cash, orders, price lists or
' printers. It then opens a menu or the till through the Till013, TillMenu013 and Ui012 helpers.
' Dialogs are answered by Timer handlers and WhenShown callbacks, which must be in place before
' the action that opens them, because the action blocks on the modal dialog. A Finally block stops
' every timer and removes the session or property rows, so a test can be run again.
Imports System.Windows.Forms
Imports Priradex.Data
Imports ClassiArticolo.ClassiArticoli
Imports Printers.mdlPrintDef
Imports EvBox

''' <summary>The rest of the till's function menu (frmMenuFunzioni, as frmBoxBar.OpenMenuFunzioni builds it): cash drop and
''' cash-machine withdrawal on the cinema session, reprint of the close, paper, order delivery, and the list of
''' suspended receipts; and the till's button for the cash office's top-ups of the session. Own data 9450..9499.</summary>
<Collection("WinForms")>
Public Class TillFunctionsTests

    ''' <summary>
    ''' Runs the statements one by one, in the given order, on the caller's connection.
    ''' </summary>
    Private Shared Sub Exec(oConn As IConnection, ParamArray sqls() As String)
        For Each cSql In sqls
            oConn.ExecuteNonQuery(cSql)
        Next
    End Sub

    ''' <summary>Cinema session 9451 of operator 1 on this workstation's till with a float of 500, logged in, as the till's
    ''' start finds it (ClientPC.InitSessione, SESSIONE_OPERATORE), and the till's drawer: storage 9453 linked to the till's
    ''' storage 9454 (whose EXTERNAL_ID is the workstation), holding cash 9455 of 500, the float.</summary>
    Private Shared Sub Sessione(oConn As IConnection, pc As ClassiInterfaccia.ClientPC)
        ' Clears anything a previous run left for session 9451 before inserting it again;
        ' otherwise the insert of the same IDSESSIONE would collide.
        FineSessione(oConn)
        ' The deletes before the inserts make the storage chain rerunnable. Storage 9454 carries
        ' the workstation's ClientID as EXTERNAL_ID, links to drawer 9453, and the drawer links to
        ' cash 9455 of 500. Withdrawal and top-up tests read that VALORE back.
        Exec(oConn, "insert into MM_SESSIONI@dblink_cinema (IDSESSIONE, IDCASSA, IDOPERATORE, LOGIN, STATO, TYPE, FONDO_CASSA_INIZIO) values (9451, " & pc.ClientID & ", 1, SYSDATE, 40, 'C', 500)",
             "delete from MM_STORAGE_LINK@dblink_cinema where STORAGE_ID = 9454", "delete from MM_STORAGE_CASH_LINK@dblink_cinema where STORAGE_ID = 9453",
             "delete from MM_STORAGE@dblink_cinema where STORAGE_ID in (9453, 9454)", "delete from MM_CASH@dblink_cinema where CASH_ID = 9455",
             "insert into MM_STORAGE@dblink_cinema (STORAGE_ID, STORAGE_TYPE, DESCRIZIONE, EXTERNAL_ID) values (9454, 'CONCESSION_EVO', 'CASSA', " & pc.ClientID & ")",
             "insert into MM_STORAGE@dblink_cinema (STORAGE_ID, STORAGE_TYPE, DESCRIZIONE) values (9453, 'CASH_DRAWER', 'CASSETTO')",
             "insert into MM_STORAGE_LINK@dblink_cinema (STORAGE_ID, STORAGE_LINK_ID) values (9454, 9453)",
             "insert into MM_STORAGE_CASH_LINK@dblink_cinema (STORAGE_ID, CASH_ID) values (9453, 9455)",
             "insert into MM_CASH@dblink_cinema (CASH_ID, CASH_TYPE, VALORE) values (9455, 'CASH', 500)")
        ' InitSessione is called only after every row exists, so the session it finds is the one
        ' just inserted.
        Assert.True(pc.InitSessione())
    End Sub

    Private Shared Sub FineSessione(oConn As IConnection)
        ' The rows tied to session 9451 (drops, withdrawals, top-ups) are removed before the
        ' session row itself.
        Exec(oConn, "delete from MM_DROP@dblink_cinema where IDSESSIONE = 9451", "delete from MM_PRELIEVO_BANCOMAT@dblink_cinema where IDSESSIONE = 9451",
             "delete from MM_REINTEGRI@dblink_cinema where IDSESSIONE = 9451", "delete from MM_SESSIONI@dblink_cinema where IDSESSIONE = 9451")
    End Sub

    ''' <summary>Types the amount on the withdrawal/drop dialog and confirms it.</summary>
    Private Shared Function Importo(nImporto As Decimal) As Timer
        ' Polls every 150 ms instead of waiting for a shown event. The dialog opens modally from
        ' inside the menu handler, and the test's own code is blocked until it closes.
        Dim tmr As New Timer With {.Interval = 150}
        AddHandler tmr.Tick, Sub()
                                 ' ToList takes a snapshot, because setting DialogResult closes
                                 ' the form and changes Application.OpenForms while it is being
                                 ' enumerated.
                                 For Each d In Application.OpenForms.OfType(Of frmPrelievoBANCOMAT).Where(Function(x) x.Visible).ToList
                                     ' Declared As Object, so SetValue is bound late, at run time,
                                     ' on whatever control TillCtl returns.
                                     Dim oCalc As Object = Till013.TillCtl(d, "usrCalculator")
                                     oCalc.SetValue(nImporto)
                                     ' Setting DialogResult on a modal form closes it, which
                                     ' releases the menu handler waiting on it.
                                     d.DialogResult = DialogResult.OK
                                 Next
                             End Sub
        tmr.Start()
        Return tmr
    End Function

    ''' <summary>DROP takes 150 of the 500 float: an MM_DROP row named DROP_n for the session, a slip showing 350 left. More than
    ''' the float is refused and writes nothing.</summary>
    <Fact>
    Public Sub DropIsRecordedAndPrintedAndCannotExceedTheFloat()
        ' The first part drops 150 from the 500 float and expects 500 - 150 = 350 on the slip. The
        ' second part asks for 600, more than 500, and expects the refusal.
        Dim oConn As IConnection = Db009.OpenChecked()
        Dim pc = TillMenu013.Postazione(oConn)
        Sessione(oConn, pc)
        ' The printer id returned here is the "FISCALE" entry of the list handed to the menu, so
        ' the slip goes to the DEMO FISCALE printer.
        Dim nIdPrint = TillMenu013.Stampante(oConn, "DEMO FISCALE", TipoStampante.FiscaleSeriale)
        Dim lines As New List(Of String), messages As New List(Of String)
        ' Dialoghi gathers the printed lines into lines, and AnswerBoxes records each message
        ' box's text into messages while answering OK.
        Dim tmr = TillMenu013.Dialoghi(lines), tmrBox = Ui012.AnswerBoxes(DialogResult.OK, messages), tmrI = Importo(150D)
        ' One row per drop of the session: name, amount and state joined with '|'. The first check
        ' expects DROP_ followed by digits, then 150 and state 0.
        Dim cDrop = "select DROP_NAME || '|' || IMPORTO || '|' || STATO from MM_DROP@dblink_cinema where IDSESSIONE = 9451"
        Try
            Using f = TillMenu013.Menu(oConn, pc, New SortedList From {{"FISCALE", nIdPrint}})
                ' Calls the button's Click handler by name instead of clicking, so the button
                ' needs no layout or visibility.
                Ui012.Invoke(f, "btnDROP_Click", f, EventArgs.Empty)
                Assert.Matches("^DROP_\d+\|150\|0$", Db009.Scalar(oConn, cDrop).ToString)
                ' Commas become dots so the amounts match whatever decimal separator the culture
                ' printed.
                Dim cPaper = String.Join("|", lines).Replace(",", ".")
                Assert.Contains("DROP", cPaper)
                ' The slip shows the float before the drop, padded with spaces, as 500.00.
                Assert.Matches("Fondo cassa +500\.00", cPaper)
                Assert.Contains("350.00", cPaper)
                Assert.Empty(messages)

                f.Close()
            End Using
            ' The 150 timer is stopped before the 600 one starts. With both running, either could
            ' answer the dialog.
            tmrI.Stop()
            tmrI = Importo(600D)
            ' Removes the first drop, so the null check below sees only what the refused attempt
            ' wrote, which should be nothing.
            Exec(oConn, "delete from MM_DROP@dblink_cinema where IDSESSIONE = 9451")
            Using f = TillMenu013.Menu(oConn, pc, New SortedList From {{"FISCALE", nIdPrint}})
                Ui012.Invoke(f, "btnDROP_Click", f, EventArgs.Empty)
                ' The refusal is shown as a message box, recorded by tmrBox, whose text contains
                ' Massimo prelievo.
                Assert.Contains(messages, Function(m) m.Contains("Massimo prelievo"))
                Assert.Null(Db009.Scalar(oConn, cDrop))
                f.Close()
            End Using
        Finally
            ' tmrI is stopped here as well, since after the reassignment it refers to the 600
            ' timer.
            tmr.Stop() : tmrBox.Stop() : tmrI.Stop()
            FineSessione(oConn)
            oConn.Close()
        End Try
    End Sub

    ''' <summary>Prelievo BANCOMAT: 120 out of the drawer tied to the session's till lowers both the session's float and the
    ''' drawer's cash, and is recorded.</summary>
    <Fact>
    Public Sub WithdrawalLowersTheFloatAndTheDrawer()
        ' 120 out of the 500 float: 500 - 120 = 380 is expected both as the session's
        ' FONDO_CASSA_INIZIO and as the drawer cash's VALORE.
        Dim oConn As IConnection = Db009.OpenChecked()
        Dim pc = TillMenu013.Postazione(oConn)
        Sessione(oConn, pc)
        Dim nIdPrint = TillMenu013.Stampante(oConn, "DEMO FISCALE", TipoStampante.FiscaleSeriale)
        Dim lines As New List(Of String), messages As New List(Of String)
        Dim tmr = TillMenu013.Dialoghi(lines), tmrBox = Ui012.AnswerBoxes(DialogResult.OK, messages), tmrI = Importo(120D)
        Try
            Using f = TillMenu013.Menu(oConn, pc, New SortedList From {{"FISCALE", nIdPrint}})
                Ui012.Invoke(f, "btnPrelievoBancomat_Click", f, EventArgs.Empty)
                f.Close()
            End Using
            Assert.Empty(messages)
            ' Compares whole lines, so one printed line must equal PRELIEVO BANCOMAT exactly.
            Assert.Contains("PRELIEVO BANCOMAT", lines)
            ' Each of the three tables is narrowed to one row, so the cross join gives a single
            ' joined value: amount, then the float, then the drawer's cash.
            Assert.Equal("120|380|380", Db009.Scalar(oConn, "select P.IMPORTO || '|' || S.FONDO_CASSA_INIZIO || '|' || C.VALORE from MM_PRELIEVO_BANCOMAT@dblink_cinema P, MM_SESSIONI@dblink_cinema S, MM_CASH@dblink_cinema C where P.IDSESSIONE = 9451 and S.IDSESSIONE = 9451 and C.CASH_ID = 9455").ToString)
        Finally
            tmr.Stop() : tmrBox.Stop() : tmrI.Stop()
            FineSessione(oConn)
            oConn.Close()
        End Try
    End Sub

    ''' <summary>Integrazione: two top-ups the cash office sent to the session (MM_REINTEGRI, pending) show the till's button;
    ''' the first, accepted, raises the float and the drawer's cash by 50 and prints the slip; the second, refused, leaves
    ''' them and is marked refused, and the button goes.</summary>
    <Fact>
    Public Sub CashOfficeTopUpIsAcceptedOrRefused()
        ' Two pending top-ups: 50 is accepted (500 + 50 = 550) and 30 is refused, so the float and
        ' the drawer stay at 550.
        Dim oConn As IConnection = Db009.OpenChecked()
        Dim pc = Till013.Setup(oConn)
        Sessione(oConn, pc)
        Exec(oConn, "insert into MM_REINTEGRI@dblink_cinema (REINT_ID, IDSESSIONE, IMPORTO, STATO) values (9456, 9451, 50, 0)",
             "insert into MM_REINTEGRI@dblink_cinema (REINT_ID, IDSESSIONE, IMPORTO, STATO) values (9457, 9451, 30, 0)")
        ' cReint and nAccetta are captured by the lambdas below. Changing them between the two
        ' clicks steers which menu entry is picked and how the question is answered.
        Dim cReint = "", nAccetta = DialogResult.Yes, lines As New List(Of String)
        ' Picks the menu button whose Tag equals cReint. String.Equals(Object) is False for a
        ' Nothing or non-string Tag, so buttons without a tag are never picked.
        TillTablesTests.WhenShown(Of ClassiInterfaccia.frmBoxMenu)(Sub(m) Ui012.Find(Of ClassiInterfaccia.clsBoxButton)(m, Function(b) cReint.Equals(b.Tag)).PerformClick())
        ' Only questions starting with Accetti get nAccetta; every other box is answered No.
        Dim tmrBox = Ui012.AnswerBoxes(Function(cMsg) If(cMsg.StartsWith("Accetti"), nAccetta, DialogResult.No)), tmr = TillMenu013.Dialoghi(lines)
        Try
            Dim f = Till013.Open(oConn, pc, New clsOperatoreBox(1, oConn))
            Try
                ' The button shows because two top-ups are pending for the session.
                Dim btn As ClassiInterfaccia.clsBoxButton = Till013.TillCtl(f, "btnIntegrazione")
                Assert.True(btn.Visible)
                cReint = "REINT_ID:9456"
                btn.PerformClick()
                ' Still visible after the first one, since 9457 is still pending.
                Assert.True(btn.Visible)
                cReint = "REINT_ID:9457" : nAccetta = DialogResult.No
                btn.PerformClick()
                ' Hidden once the refusal leaves no pending top-up.
                Assert.False(btn.Visible)
            Finally
                Till013.CloseTill(f)
            End Try
            ' The expected value holds STATO 2 for the accepted row and 1 for the refused one,
            ' then the float and the cash, both 550.
            Assert.Equal("2|1|550|550", Db009.Scalar(oConn, "select A.STATO || '|' || R.STATO || '|' || S.FONDO_CASSA_INIZIO || '|' || C.VALORE from MM_REINTEGRI@dblink_cinema A, MM_REINTEGRI@dblink_cinema R, " &
                                                            "MM_SESSIONI@dblink_cinema S, MM_CASH@dblink_cinema C where A.REINT_ID = 9456 and R.REINT_ID = 9457 and S.IDSESSIONE = 9451 and C.CASH_ID = 9455").ToString)
            ' The accepted slip, with its signature line, must be printed before the refused one.
            Assert.Matches("Integrazione ACCETTATA\|50\.00 EURO\|Firma .*\|Integrazione RIFIUTATA\|30\.00 EURO", String.Join("|", lines).Replace(",", "."))
        Finally
            TillTablesTests.StopDrivers()
            tmrBox.Stop() : tmr.Stop()
            FineSessione(oConn)
            oConn.Close()
        End Try
    End Sub

    ''' <summary>Reprint of the close on the Epson printer: today's period, and the day's fiscal report comes out again as a
    ''' non-fiscal copy from the electronic journal.</summary>
    <Fact>
    Public Sub ReprintOfTheCloseCopiesTheDaysReport()
        Dim oConn As IConnection = Db009.OpenChecked()
        ' A fresh directory per run, named with a GUID, so the journal holds only this test's
        ' lines.
        Dim cDir = IO.Path.Combine(IO.Path.GetTempPath(), "ev013_" & Guid.NewGuid().ToString("N"))
        Environment.SetEnvironmentVariable("EV_EPSON_JOURNAL_DIR", cDir)
        ' COM=8 in the settings matches the COM8 in the journal file name read below.
        Dim oDef As New clsPrinter("Test 013 EPSON", TipoStampante.FiscaleSeriale, "EPSON T90 F", "COM=8;BAUDRATE=9600", oConn)
        Assert.True(oDef.SaveStampante())
        Dim oEpson = clsPrinter.InitStampanteStandard(New clsPrinter(oDef.IdPrint, oConn), oConn)
        Assert.True(oEpson.Open())
        ' A day's close is made first, so there is a fiscal report to reprint.
        Assert.True(oEpson.ChiusuraGiornata())
        ' Releases the COM port before the menu opens the same printer again.
        oEpson.CloseComPort()
        Dim cJournal = IO.Path.Combine(cDir, "EpsonFPControl_COM8.journal")
        ' The line count before the reprint, so Skip(nPrima) keeps only what the reprint adds.
        Dim nPrima = IO.File.ReadAllLines(cJournal).Length
        Dim messages As New List(Of String)
        ' CloseSystemBoxes writes into the same messages list, so any error box also makes
        ' Assert.Empty fail.
        Dim tmr = TillMenu013.Dialoghi(New List(Of String)), tmrBox = Ui012.AnswerBoxes(DialogResult.OK, messages), tmrSys = Till013.CloseSystemBoxes(messages)
        Try
            Using f = TillMenu013.Menu(oConn, TillMenu013.Postazione(oConn), New SortedList From {{"FISCALE", oDef.IdPrint}})
                Ui012.Invoke(f, "btnRistampaChiusura_Click", f, EventArgs.Empty)
                f.Close()
            End Using
            ' Each new journal line is split on '|' into its fields.
            Dim oCopia = IO.File.ReadAllLines(cJournal).Skip(nPrima).Select(Function(l) l.Split("|"c)).ToList
            Assert.Empty(messages)
            ' Looks for a new line whose second field is N and whose fourth is the report heading,
            ' with its inner spacing kept exactly.
            Assert.Contains(oCopia, Function(r) r(1) = "N" AndAlso r(3).Trim = "RAPPORTO   FISCALE")
        Finally
            tmr.Stop() : tmrBox.Stop() : tmrSys.Stop()
            oConn.Close()
        End Try
    End Sub

    ''' <summary>Ricevute/Fatture > Allinea Carta from the till, whose receipt printer (document type 18) is a Custom Kube on
    ''' 127.0.0.1 at a port of the test's: the paper is fed to the page's end (GS F8) and cut (ESC m).</summary>
    <Fact>
    Public Sub PaperAlignFeedsAndCutsOnTheReceiptPrinter()
        Dim oConn As IConnection = Db009.OpenChecked()
        Dim pc = Till013.Setup(oConn)
        ' Port 0 lets the system pick a free port; the port is read back from LocalEndpoint.
        Dim oListener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        oListener.Start()
        Dim nPort = DirectCast(oListener.LocalEndpoint, Net.IPEndPoint).Port
        Dim oDef As New clsPrinter("Test 013 KUBE", TipoStampante.NonFiscaleRete, "CUSTOM KUBE RETE", "IP=127.0.0.1:" & nPort, oConn)
        Assert.True(oDef.SaveStampante())
        Dim p As New clsParameters(":pID", pc.ClientID)
        p.Add(":pPRN", oDef.IdPrint)
        ' Maps document type 18 of this workstation to the Kube. The same parameters p remove the
        ' mapping in the Finally block.
        oConn.ExecuteNonQuery("insert into POSTAZIONI_TIPDOC_STAMPANTI (IDPOSTAZIONE, IDTIP_DOC, IDPRINT, DATA_INS, DATA_AGG) values (:pID, 18, :pPRN, SYSDATE, SYSDATE)", p)
        ' the printer: every byte it is sent, until the cut; the status it is asked then finds the line closed
        Dim tRead = Threading.Tasks.Task.Run(Function()
                                                   ' Accepts one connection only: the one the till
                                                   ' opens to print.
                                                   Using c = oListener.AcceptTcpClient()
                                                       Dim b(1023) As Byte, oGot As New List(Of Byte)
                                                       ' The timeout makes Read throw instead of blocking
                                                       ' forever if the printer is never sent the cut.
                                                       c.ReceiveTimeout = 10000
                                                       ' BitConverter.ToString gives "XX-XX" hex, so
                                                       ' "1B-6D" can only match two whole adjacent bytes.
                                                       ' The loop also ends when the peer closes the
                                                       ' connection (n = 0).
                                                       Do Until BitConverter.ToString(oGot.ToArray).Contains("1B-6D")
                                                           Dim n = c.GetStream.Read(b, 0, b.Length)
                                                           If n = 0 Then Exit Do
                                                           oGot.AddRange(b.Take(n))
                                                       Loop
                                                       Return BitConverter.ToString(oGot.ToArray)
                                                   End Using
                                               End Function)
        ' the menu presses Ricevute/Fatture on its activation; there Allinea Carta, then both are left
        TillTablesTests.WhenShown(Of frmMenuFunzioniRicFat)(Sub(r)
                                                                 ' Invokes Allinea Carta's handler directly; OK then
                                                                 ' closes the sub-menu.
                                                                 Ui012.Invoke(r, "btnAllineaCarta_Click", r, EventArgs.Empty)
                                                                 r.DialogResult = DialogResult.OK
                                                             End Sub)
        TillTablesTests.WhenShown(Of frmMenuFunzioni)(Sub(m)
                                                          Ui012.Invoke(m, "OnActivated", EventArgs.Empty)
                                                          ' Cancel closes the main menu, which ends the
                                                          ' OpenMenuFunzioni call below.
                                                          m.DialogResult = DialogResult.Cancel
                                                      End Sub)
        Try
            Dim f = Till013.Open(oConn, Till013.NewPc(oConn))
            Try
                ' True and the key name ask the menu to press Ricevute/Fatture by itself.
                Ui012.Invoke(f, "OpenMenuFunzioni", True, "FUNZ_SERVIZIO_RICEVUTE_FATTURE")
            Finally
                Till013.CloseTill(f)
            End Try
            ' Waits up to 10 s for the reader task; Result is read only after that.
            Assert.True(tRead.Wait(10000))
            ' The leading hyphen requires some byte before the feed, and the cut must follow the
            ' feed directly.
            Assert.Contains("-1D-F8-1B-6D", tRead.Result)
        Finally
            TillTablesTests.StopDrivers()
            oListener.Stop()
            oConn.ExecuteNonQuery("delete from POSTAZIONI_TIPDOC_STAMPANTI where IDPOSTAZIONE = :pID and IDTIP_DOC = 18", p)
            oConn.Close()
        End Try
    End Sub

    ''' <summary>Consegna ORDINI from the till's menu (orders to deliver, GENERA_COMANDE_SCONTRINO on): order 16 whose rows are
    ''' ready is listed, chosen and confirmed, and its rows are delivered.</summary>
    <Fact>
    Public Sub OrderDeliveryMarksTheChosenOrderDelivered()
        Dim oConn As IConnection = Db009.OpenChecked()
        Dim pc = Till013.Setup(oConn)
        Dim oOrd As New clsDocumento(oConn)
        oOrd.TipoDocumento = New clsTipoDocumento(16, oConn)
        oOrd.Mittente = New clsAnagrafica(1, oConn)
        oOrd.Destinatario = New clsAnagrafica(2, oConn)
        oOrd.DestinatarioMerce = oOrd.Destinatario
        oOrd.Valuta = clsValuta.GetValutaDefault(oConn)
        oOrd.AddRiga(New clsArticolo(9101, oConn), 2, 0)
        Assert.True(oOrd.SaveDocumento())
        Dim oPar As New clsParameters(":pIDDOC", oOrd.IdDoc)
        ' Puts every row of the order in the Pronto state, so the delivery list includes it.
        oConn.ExecuteNonQuery("update VENDITE set IDSTATO_AVANZAMENTO = " & CLng(clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Pronto) & " where IDDOC = :pIDDOC", oPar)
        Dim p As New clsParameters(":pID", pc.ClientID)
        ' Delete then insert, so the property has a single value even when the test runs again.
        oConn.ExecuteNonQuery("delete from POSTAZIONI_PROPRIETA where IDPOSTAZIONE = :pID and PROPRIETA = 'GENERA_COMANDE_SCONTRINO'", p)
        oConn.ExecuteNonQuery("insert into POSTAZIONI_PROPRIETA (IDPOSTAZIONE, PROPRIETA, VALORE) values (:pID, 'GENERA_COMANDE_SCONTRINO', 'ABILITATO')", p)
        Dim lListed As Boolean = False, nTicks As Integer = 0
        Dim tmrBox = Ui012.AnswerBoxes(DialogResult.OK)
        Dim tmr As New Timer With {.Interval = 150}
        AddHandler tmr.Tick, Sub()
                                 For Each d In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible).ToList
                                     If TypeOf d Is frmMenuFunzioni Then
                                         ' the menu presses the requested key on its first activation; it is left if it does not
                                         Ui012.Invoke(d, "OnActivated", EventArgs.Empty)
                                         ' Counts ticks; after 20 (about 3 s at 150 ms) a menu
                                         ' still open is exited, so the test cannot hang on it.
                                         nTicks += 1
                                         If nTicks > 20 AndAlso Not d.IsDisposed Then Ui012.Invoke(d, "btnEXIT_Click", d, EventArgs.Empty)
                                     ElseIf TypeOf d Is frmOrdiniConsegnati Then
                                         Dim g = Ui012.Find(Of DataGridView)(d, Function(x) x.Name = "dgvORDINI")
                                         ' Column 2 of the grid holds the document id, compared as
                                         ' text with the order's IdDoc.
                                         Dim r = g.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(x) x.Cells(2).Value.ToString = oOrd.IdDoc.ToString)
                                         If r IsNot Nothing Then
                                             lListed = True
                                             ' Only this row is selected before the click handler
                                             ' reads the selection.
                                             g.ClearSelection() : r.Selected = True
                                             Ui012.Invoke(d, "dgvORDINI_MouseClick", g, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                                             Ui012.Invoke(d, "btnOrdineConsegnato_Click", d, EventArgs.Empty)
                                         Else
                                             ' If the order is not listed the dialog is aborted;
                                             ' lListed stays False and the assertion after it
                                             ' fails.
                                             d.DialogResult = DialogResult.Abort
                                         End If
                                     End If
                                 Next
                             End Sub
        tmr.Start()
        Try
            Dim f = Till013.Open(oConn, Till013.NewPc(oConn))
            Try
                Ui012.Invoke(f, "OpenMenuFunzioni", True, "FUNZ_SERVIZIO_CONSEGNA_ORDINI")
            Finally
                Till013.CloseTill(f)
            End Try
        Finally
            tmr.Stop() : tmrBox.Stop()
            oConn.ExecuteNonQuery("delete from POSTAZIONI_PROPRIETA where IDPOSTAZIONE = :pID and PROPRIETA = 'GENERA_COMANDE_SCONTRINO'", p)
        End Try
        Assert.True(lListed)
        ' Max and min both equal to Consegnato means every row of the order was delivered.
        Assert.Equal(CDec(clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Consegnato), Db009.Scalar(oConn, "select max(IDSTATO_AVANZAMENTO) from VENDITE where IDDOC = :pIDDOC", oPar))
        Assert.Equal(CDec(clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Consegnato), Db009.Scalar(oConn, "select min(IDSTATO_AVANZAMENTO) from VENDITE where IDDOC = :pIDDOC", oPar))
        oConn.Close()
    End Sub

    ''' <summary>A receipt put aside (FNZ_SOSPESO_SAVE) leaves the till empty; the list of suspended documents (frmListaDoc,
    ''' FNZ_SOSPESO_LOAD) shows it, and choosing it brings its row back on the receipt.</summary>
    <Fact>
    Public Sub SuspendedReceiptIsListedAndResumed()
        Dim oConn As IConnection = Db009.OpenChecked()
        Dim pc = Till013.Setup(oConn)
        Dim msgs As New List(Of String)
        Dim tmrBox = Ui012.AnswerBoxes(DialogResult.OK, msgs), tmrSys = Till013.CloseSystemBoxes(msgs)
        Dim nIdDoc As Long = 0, lShown As Boolean = False, nTicks As Integer = 0
        Dim tmr As New Timer With {.Interval = 150}
        AddHandler tmr.Tick, Sub()
                                 For Each d In Application.OpenForms.OfType(Of frmListaDoc).Where(Function(x) x.Visible).ToList
                                     Ui012.Invoke(d, "OnActivated", EventArgs.Empty)
                                     nTicks += 1
                                     ' After 40 ticks (about 6 s) the list is aborted, so a list
                                     ' that never selects cannot block the test.
                                     If nTicks > 40 Then d.DialogResult = DialogResult.Abort
                                     ' Once the list has a selection, lShown records whether it
                                     ' was the suspended document. The dialog is then loaded with
                                     ' nIdDoc and confirmed.
                                     If d.IdDocSelected > 0 Then
                                         lShown = lShown OrElse d.IdDocSelected = nIdDoc
                                         Ui012.Invoke(d, "LoadDocumento", nIdDoc)
                                         Ui012.Invoke(d, "btnSelectDoc_Click", d, EventArgs.Empty)
                                     End If
                                 Next
                             End Sub
        tmr.Start()
        Try
            Dim f = Till013.Open(oConn, pc)
            Try
                Till013.PressArticleKey(f)
                ' The reference is kept because the test reads its IdDoc after the save, while
                ' f.Documento by then holds the till's empty receipt.
                Dim oSospeso = f.Documento
                Ui012.Invoke(f, "SospesoSaveScontrino")
                nIdDoc = oSospeso.IdDoc
                Assert.True(nIdDoc > 0)
                Assert.Equal(0, f.Documento.Righe.Count)
                Ui012.Invoke(f, "SospesoSearchScontrino")
                ' Lets the timer ticks run so the list dialog is answered.
                Till013.Pump(3)
                Assert.True(lShown)
                Assert.Equal(1, f.Documento.Righe.Count)
                ' The resumed row must be article 9101, the one the article key added.
                Assert.Equal(9101L, CType(f.Documento.Righe(1), clsRigaDocumento).Articolo.IdArticolo)
            Finally
                Till013.CloseTill(f)
            End Try
        Finally
            tmr.Stop() : tmrBox.Stop() : tmrSys.Stop()
        End Try
        Assert.Empty(msgs)
        oConn.Close()
    End Sub

    ''' <summary>Picking up a ready order line (OpenRitiroVendite, as its 9998 code does) and confirming it makes the
    ''' delivery note: its recipient is the order's recipient (2), its goods recipient the order's goods recipient (15).</summary>
    <Fact>
    Public Sub PickupNoteKeepsTheOrdersRecipient()
        Dim oConn As IConnection = Db009.OpenChecked()
        Dim pc = Till013.Setup(oConn)
        Dim oOrd As New clsDocumento(oConn)
        oOrd.TipoDocumento = New clsTipoDocumento(16, oConn)
        oOrd.Mittente = New clsAnagrafica(1, oConn)
        oOrd.Destinatario = New clsAnagrafica(2, oConn)
        ' Goods recipient 15 differs from recipient 2, so the two checks on the delivery note can
        ' tell the fields apart.
        oOrd.DestinatarioMerce = New clsAnagrafica(15, oConn)
        oOrd.Valuta = clsValuta.GetValutaDefault(oConn)
        oOrd.AddRiga(New clsArticolo(9101, oConn), 1, 0)
        Assert.True(oOrd.SaveDocumento())
        Dim oPar As New clsParameters(":pIDDOC", oOrd.IdDoc)
        oConn.ExecuteNonQuery("update VENDITE set IDSTATO_AVANZAMENTO = " & CLng(clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Pronto) & " where IDDOC = :pIDDOC", oPar)
        ' the note's rows take the article's purchase price list (type 1): 1.00
        ' no outgoing cause left on the article by other tests: the note moves no stock
        Exec(oConn, "delete from LISTINO where IDLISTINO = 9460", "delete from LISTINI_ARTICOLI where IDLISTINO = 9460", "delete from ARTICOLI_TIPO_CAUSALE where IDARTICOLO = 9101 and TIPO_MOVIMENTO = 'U'",
             "insert into LISTINI_ARTICOLI (IDLISTINO, IDARTICOLO, IDANAGRAFICA, IDTIPO_LISTINO, IDVARIANTE, IDVALUTA) values (9460, 9101, 0, 1, 0, 'EUR')",
             "insert into LISTINO (IDPREZZO, IDLISTINO, IDSTATO, IDIVA, IMPORTO, IMPONIBILE, VAL_IVA, ARROTONDAMENTO, PREZZO_VARIABILE, QTA_MIN, QTA_MAX, QTA_UNI, INIZIO_IDPREZZO) values (9461, 9460, 0, 1, 1, 0.82, 0.18, 2, 0, 0, 0, 1, TO_DATE('01-01-2020','DD-MM-YYYY'))")
        ' The order has one line, so the max IDVEND is that line; it is the code passed to
        ' OpenRitiroVendite.
        Dim nIdVend As Long = CLng(Db009.Scalar(oConn, "select max(IDVEND) from VENDITE where IDDOC = :pIDDOC", oPar))
        Dim msgs As New List(Of String)
        Dim tmrBox = Ui012.AnswerBoxes(DialogResult.Yes, msgs)
        Dim tmr As New Timer With {.Interval = 150}
        AddHandler tmr.Tick, Sub()
                                 For Each d In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible).ToList
                                     If TypeOf d Is frmRitiroVendite Then
                                         ' the line of the code read is already marked for delivery
                                         Ui012.Invoke(d, "btnOK_Click", d, EventArgs.Empty)
                                         ' If OK left the form open (DialogResult still None), it
                                         ' is aborted so the till call returns.
                                         If d.DialogResult = DialogResult.None Then d.DialogResult = DialogResult.Abort
                                     ElseIf d.GetType.Name = "MainForm" Then
                                         d.Close()
                                     End If
                                 Next
                             End Sub
        tmr.Start()
        Try
            Dim f = Till013.Open(oConn, Till013.NewPc(oConn))
            Try
                Ui012.Invoke(f, "OpenRitiroVendite", nIdVend)
            Finally
                Till013.CloseTill(f)
            End Try
        Finally
            tmr.Stop() : tmrBox.Stop()
            ' Only the test's price list is removed here; the article's causes deleted before are
            ' not restored.
            Exec(oConn, "delete from LISTINO where IDLISTINO = 9460", "delete from LISTINI_ARTICOLI where IDLISTINO = 9460")
        End Try
        Assert.Contains("Aggiornamento terminato con successo.", msgs)
        Dim p As New clsParameters(":pIDVEND", nIdVend)
        ' The note is found through its row's IDVEND_PREC pointing at the order line.
        Assert.Equal(2D, Db009.Scalar(oConn, "select D.IDDEST from DOCUMENTI D, VENDITE V where V.IDVEND_PREC = :pIDVEND and V.IDDOC = D.IDDOC", p))
        Assert.Equal(15D, Db009.Scalar(oConn, "select D.IDDEST_MERCE from DOCUMENTI D, VENDITE V where V.IDVEND_PREC = :pIDVEND and V.IDDOC = D.IDDOC", p))
        oConn.Close()
    End Sub

    ''' <summary>Orders to invoice (frmOrdiniDaFatturare as OPENFORM_ORDINI_DA_FATTURARE opens it, every order picked): an
    ''' order group whose lines were taken by two operators is one row, and the picked orders are read.</summary>
    <Fact>
    Public Sub OrdersToInvoiceListAGroupOfTwoOperatorsOnce()
        Dim oConn As IConnection = Db009.OpenChecked()
        Till013.Setup(oConn)
        Dim oOrd As New clsDocumento(oConn)
        oOrd.TipoDocumento = New clsTipoDocumento(16, oConn)
        oOrd.Mittente = New clsAnagrafica(1, oConn)
        oOrd.Destinatario = New clsAnagrafica(2, oConn)
        oOrd.DestinatarioMerce = oOrd.Destinatario
        oOrd.Valuta = clsValuta.GetValutaDefault(oConn)
        oOrd.AddRiga(New clsArticolo(9101, oConn), 1, 0)
        oOrd.AddRiga(New clsArticolo(9101, oConn), 2, 0)
        Assert.True(oOrd.SaveDocumento())
        Dim oPar As New clsParameters(":pIDDOC", oOrd.IdDoc)
        ' Both rows get state 22 and group 1 with no operator. The last row then gets operator 1,
        ' so the group's lines carry two different operators.
        oConn.ExecuteNonQuery("update VENDITE set IDSTATO_AVANZAMENTO = 22, IDGRUPPO = 1, IDOPERATORE = null where IDDOC = :pIDDOC", oPar)
        Dim nIdVend = CLng(Db009.Scalar(oConn, "select max(IDVEND) from VENDITE where IDDOC = :pIDDOC", oPar))
        oConn.ExecuteNonQuery("update VENDITE set IDOPERATORE = 1 where IDVEND = " & nIdVend.ToString)
        Dim msgs As New List(Of String)
        Dim tmrBox = Ui012.AnswerBoxes(DialogResult.OK, msgs)
        Try
            ' True makes the form pick every order on creation, so Orders can be read at once.
            Using f As New frmOrdiniDaFatturare(oConn, oOrd.IdDoc, 0, 0, True)
                Dim oOrders As SortedList = f.Orders
                Assert.Equal(1, oOrders.Count)
                ' The single key is the order's IdDoc and group 1 joined by '/'.
                Assert.Equal(oOrd.IdDoc.ToString & "/1", oOrders.GetKey(0))
            End Using
        Finally
            tmrBox.Stop()
        End Try
        Assert.Empty(msgs)
        oConn.Close()
    End Sub

    ''' <summary>A pickup code typed into frmRitiroVendite's code box (keyboard or scanner, each key replacing the
    ''' selection) builds up character by character.</summary>
    <Fact>
    Public Sub APickupCodeTypedInTheBoxBuildsUp()
        Dim oConn As IConnection = Db009.OpenChecked()
        Using f As New frmRitiroVendite(oConn, clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Pronto, clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Consegnato, 0L)
            Dim txt = Ui012.Find(Of TextBox)(f, Function(t) t.Name = "txtCodice")
            ' Each assignment to SelectedText replaces the current selection and leaves the caret
            ' after it. If the box selected all its text again between keys, only the last
            ' character would remain and the check would fail.
            For Each c In "99980"
                txt.SelectedText = c
            Next
            Assert.Equal("99980", txt.Text)
        End Using
    End Sub
End Class
