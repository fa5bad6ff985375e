' Tests of the till's function menu, its receipts-and-invoices menu and its badge reader, each run
' on a real connection. The TillMenu013 helpers log in the workstation, save a demo printer record
' and open the menu with an operation preset, so that activation starts that job. A polling timer
' from Dialoghi answers every dialog the job opens and copies the on-screen printer's paper into a
' list the test owns. Each test starts its timers before the form opens, because the job's dialogs
' are answered only from their ticks. It then asserts on the collected lines or message texts and
' stops the timers in Finally.
Imports System.Windows.Forms
Imports Priradex.Data
Imports ClassiArticolo.ClassiArticoli
Imports Printers.mdlPrintDef
Imports EvBox

''' <summary>Helpers of the till's function-menu tests: the workstation, its printers and the dialogs a job opens.</summary>
Public Module TillMenu013

    ''' <summary>The workstation as the till's start logs it in (plain machine name).</summary>
    Public Function Postazione(oConn As IConnection) As ClassiInterfaccia.ClientPC
        ' The badge-reader test writes workstation properties under this login's ClientID and
        ' expects the till opened through Till013 to read them, so both logins must resolve to the
        ' same workstation.
        Dim oPc As New ClassiInterfaccia.ClientPC(oConn) With {.ClientCrypted = False, .TypeClientRefMode = ClassiInterfaccia.ClientPC.ClientReferenceMode.NoReference}
        Assert.True(oPc.Login())
        Return oPc
    End Function

    ''' <summary>
    ''' Saves a new printer record on every call, named after the model, with the serial setting
    ''' COM=1, and returns its id. Tests put that id in the menu's SortedList of printers under a
    ''' role key such as FISCALE or RICEVUTE.
    ''' </summary>
    Public Function Stampante(oConn As IConnection, cModello As String, nTipo As TipoStampante) As Long
        Dim oNew As New clsPrinter("Test 013 " & cModello, nTipo, cModello, "COM=1", oConn)
        Assert.True(oNew.SaveStampante())
        Return oNew.IdPrint
    End Function

    ''' <summary>Drives the dialogs a job opens: the on-screen printer's paper is read (lines) and torn off,
    ''' the number pad gets cNumero and Enter, the reason dialog gets cNota and OK, the takings dialog gets the reports
    ''' cIncassi names (its check boxes, comma-separated).</summary>
    Public Function Dialoghi(lines As List(Of String), Optional cNumero As String = "", Optional cNota As String = "", Optional cIncassi As String = "chkTipDoc") As Timer
        ' A Windows Forms timer ticks on the UI thread only while messages are pumped, e.g. inside
        ' a modal dialog's loop or Attendi's DoEvents. Every 150 ms it looks at all visible forms
        ' and answers the ones it knows.
        Dim tmr As New Timer With {.Interval = 150}
        AddHandler tmr.Tick, Sub()
                                 ' ToList takes a snapshot first: closing a form removes it from
                                 ' Application.OpenForms, which would break an enumeration still
                                 ' running over that collection.
                                 For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible).ToList
                                     If TypeOf f Is Printers.frmDemoPrinter Then
                                         Dim oPaper = New List(Of String)
                                         ' Closing the paper form right after reading it means
                                         ' each printout is added to lines only once.
                                         Collect(f, oPaper)
                                         lines.AddRange(oPaper)
                                         f.Close()
                                     ElseIf TypeOf f Is frmNumeroIntero Then
                                         ' The number is put straight into the pad's display label
                                         ' rather than typed key by key; setting DialogResult on a
                                         ' modal form then closes it with OK.
                                         Ui012.Find(Of Label)(f, Function(l) l.Name = "lblNumCoupon").Text = cNumero
                                         f.DialogResult = DialogResult.OK
                                     ElseIf TypeOf f Is frmNote Then
                                         ' Passing a blank cNota such as " " lets a test check how
                                         ' a job treats a missing reason.
                                         DirectCast(f, frmNote).Nota = cNota
                                         f.DialogResult = DialogResult.OK
                                     ElseIf TypeOf f Is frmDataOra Then
                                         f.DialogResult = DialogResult.OK
                                     ElseIf TypeOf f Is frmStampaGiornale Then
                                         ' from today to today, then print
                                         Ui012.Invoke(f, "btnNEXT_Click", f, EventArgs.Empty)
                                     ElseIf TypeOf f Is frmIncassoOperatore Then
                                         ' from midnight to now
                                         If CInt(Ui012.Field(f, "nFase")) = 1 Then
                                             Ui012.Find(Of Label)(f, Function(l) l.Name = "lblHH").Text = "0"
                                             Ui012.Find(Of Label)(f, Function(l) l.Name = "lblMI").Text = "0"
                                         End If
                                         Ui012.Invoke(f, "btnNEXT_Click", f, EventArgs.Empty)
                                     ElseIf TypeOf f Is frmTipoIncassoOperatoreDaStampare Then
                                         ' Each comma-separated name becomes a handler name. For
                                         ' example, "chkTipDoc,chkModPag" invokes chkTipDoc_Click
                                         ' and then chkModPag_Click, before OK closes the dialog
                                         ' in the same tick.
                                         For Each cChk In cIncassi.Split(","c)
                                             Ui012.Invoke(f, cChk & "_Click", f, EventArgs.Empty)
                                         Next
                                         f.DialogResult = DialogResult.OK
                                     End If
                                 Next
                             End Sub
        ' A started timer keeps ticking until it is stopped, so every caller stops the returned
        ' timer in its Finally.
        tmr.Start()
        Return tmr
    End Function

    Private Sub Collect(c As Control, lines As List(Of String))
        ' Walks the control tree depth-first, each level in reverse collection order, and adds
        ' every label with non-blank text, trimmed. The takings test relies on this order: a
        ' report's title line must come before its own Tot.Ann. line.
        For Each ctl As Control In c.Controls.Cast(Of Control).Reverse
            If TypeOf ctl Is Label AndAlso ctl.Text.Trim <> "" Then lines.Add(ctl.Text.Trim)
            Collect(ctl, lines)
        Next
    End Sub

    ''' <summary>Opens the till's function menu as frmBoxBar does; for a FNZ_ key (cOperazione) the operation's button is
    ''' pressed on activation.</summary>
    Public Function Menu(oConn As IConnection, pc As ClassiInterfaccia.ClientPC, oStampanti As SortedList, Optional cOperazione As String = Nothing) As frmMenuFunzioni
        ' Operator 1 opens the menu and no keyboard is passed. Operazione is set before Show so
        ' that the OnActivated call below presses that operation's button.
        Dim f As New frmMenuFunzioni(oStampanti, Nothing, oConn, New clsOperatoreBox(1, oConn), pc)
        If cOperazione IsNot Nothing Then f.Operazione = cOperazione
        f.Show()
        ' Activation is raised by hand rather than waited for. Jobs that finish within it have
        ' already printed when Menu returns, which is why several tests assert on lines straight
        ' after this call.
        Ui012.Invoke(f, "OnActivated", EventArgs.Empty)
        Return f
    End Function

    ''' <summary>
    ''' Pumps messages every 30 ms until lDone is true or nSec seconds pass, so the dialog timer can
    ''' tick. It returns silently on timeout and the caller's asserts decide. Passing Function()
    ''' False just pumps for the full nSec.
    ''' </summary>
    Public Sub Attendi(lDone As Func(Of Boolean), Optional nSec As Integer = 20)
        Dim tEnd = Now.AddSeconds(nSec)
        Do While Now < tEnd AndAlso Not lDone()
            Application.DoEvents()
            Threading.Thread.Sleep(30)
        Loop
    End Sub

End Module

''' <summary>The till's function menu (frmMenuFunzioni) as frmBoxBar.OpenMenuFunzioni opens it, on the DEMO FISCALE printer.</summary>
<Collection("WinForms")>
Public Class TillMenuTests

    <Fact>
    Public Sub DayCloseOnTheDemoPrinterPrintsTheTotalAndClosesTheMenu()
        Dim oConn As IConnection = Db009.OpenChecked()
        Dim nIdPrint = TillMenu013.Stampante(oConn, "DEMO FISCALE", TipoStampante.FiscaleSeriale)
        Dim lines As New List(Of String)
        Dim tmr = TillMenu013.Dialoghi(lines)
        Try
            Dim f = TillMenu013.Menu(oConn, TillMenu013.Postazione(oConn), New SortedList From {{"FISCALE", nIdPrint}}, "FUNZ_SERVIZIO_CHIUSURA_GIORNATA")
            ' The day close is expected to close the menu itself with DialogResult OK, so the wait
            ' ends once the form is disposed, or after 20 s.
            TillMenu013.Attendi(Function() f.IsDisposed)
            Assert.True(f.IsDisposed)
            Assert.Equal(DialogResult.OK, f.DialogResult)
            ' Contains on a list compares whole elements, so "TOTALE" must be a label of its own
            ' on the paper.
            Assert.Contains("TOTALE", lines)
        Finally
            tmr.Stop()
            oConn.Close()
        End Try
    End Sub

    <Fact>
    Public Sub DepartmentReportListsTheDepartmentsAndKeepsTheMenuOpen()
        Dim oConn As IConnection = Db009.OpenChecked()
        Dim nIdPrint = TillMenu013.Stampante(oConn, "DEMO FISCALE", TipoStampante.FiscaleSeriale)
        Dim lines As New List(Of String)
        Dim tmr = TillMenu013.Dialoghi(lines)
        Try
            Using f = TillMenu013.Menu(oConn, TillMenu013.Postazione(oConn), New SortedList From {{"FISCALE", nIdPrint}}, "FUNZ_SERVIZIO_LETTURA_REPARTI")
                ' The department report leaves the menu open, so the wait ends once any paper line
                ' has arrived.
                TillMenu013.Attendi(Function() lines.Count > 0)
                Assert.Contains(lines, Function(l) l.StartsWith("REPARTO 01"))
                Assert.False(f.IsDisposed)
                f.Close()
            End Using
        Finally
            tmr.Stop()
            oConn.Close()
        End Try
    End Sub

    ''' <summary>The price list of the till's keyboard, printed on the fiscal printer.</summary>
    <Fact>
    Public Sub PriceListPrintsTheKeyboardArticlesWithTheirPrice()
        Dim oConn As IConnection = Db009.OpenChecked()
        Db009.ArticoloDiProva(oConn)
        ' The rows are deleted first so the test can be rerun. Node 2 hangs under root node 1 and
        ' points at article 9101, whose line and price the regex below expects.
        For Each cSql In {"delete from NODI_TASTIERA where IDTASTIERA = 9150", "delete from TASTIERE where IDTASTIERA = 9150",
                          "insert into TASTIERE (IDTASTIERA, DESCR, TIPO, SCREEN_WIDTH, SCREEN_HEIGHT, SCREEN_MODE) values (9150, 'TASTIERA LISTINO', 0, 0, 0, 0)",
                          "insert into NODI_TASTIERA (IDTASTIERA, IDNODO, IDNODO_PADRE, DESCR, TIPO, IDARTICOLO) values (9150, 1, 0, 'Root', 0, 0)",
                          "insert into NODI_TASTIERA (IDTASTIERA, IDNODO, IDNODO_PADRE, DESCR, TIPO, IDARTICOLO) values (9150, 2, 1, 'ACQUA', 3, 9101)"}
            oConn.ExecuteNonQuery(cSql)
        Next
        Dim nIdPrint = TillMenu013.Stampante(oConn, "DEMO FISCALE", TipoStampante.FiscaleSeriale)
        Dim lines As New List(Of String)
        Dim tmr = TillMenu013.Dialoghi(lines)
        Try
            Dim oPc = TillMenu013.Postazione(oConn)
            ' The form is built here rather than through Menu, because this job needs a keyboard
            ' and Menu passes Nothing in that position.
            Using f As New frmMenuFunzioni(New SortedList From {{"FISCALE", nIdPrint}}, New ClassiArticolo.clsTastiera(9150, oConn, 0, "EUR"), oConn, New clsOperatoreBox(1, oConn), oPc)
                f.Operazione = "FUNZ_SERVIZIO_LISTINO"
                f.Show()
                Ui012.Invoke(f, "OnActivated", EventArgs.Empty)
                ' Lines are joined with "|" and commas are turned into dots so the amounts match
                ' in any decimal culture. For example, "ACQUA FRIZZANTE|22,00 %   2,50" becomes
                ' "ACQUA FRIZZANTE|22.00 %   2.50", which the regex matches across the line break.
                Dim cPaper = String.Join("|", lines).Replace(",", ".")
                Assert.Contains("Listino prezzi", cPaper)
                Assert.Matches("ACQUA FRIZZANTE[^|]*\|22.00 *%\s+2.50", cPaper)
                f.Close()
            End Using
        Finally
            tmr.Stop()
            oConn.Close()
        End Try
    End Sub

    ''' <summary>Date and time: the confirmed time goes to the printer, which reports it set.</summary>
    <Fact>
    Public Sub PrinterDateAndTimeIsSetAndConfirmed()
        Dim oConn As IConnection = Db009.OpenChecked()
        Dim nIdPrint = TillMenu013.Stampante(oConn, "DEMO FISCALE", TipoStampante.FiscaleSeriale)
        Dim messages As New List(Of String)
        ' The assertion below finds the printer's success confirmation in messages, which this box
        ' timer fills.
        Dim tmrBox = Ui012.AnswerBoxes(DialogResult.OK, messages)
        ' The date-time dialog only has to be accepted; its paper is not checked, so a throwaway
        ' list is used.
        Dim tmr = TillMenu013.Dialoghi(New List(Of String))
        Try
            Using f = TillMenu013.Menu(oConn, TillMenu013.Postazione(oConn), New SortedList From {{"FISCALE", nIdPrint}}, "FUNZ_SERVIZIO_DATAORA_PRINT")
                Assert.Contains(messages, Function(m) m.Contains("data/ora della stampante fiscale terminata con successo"))
                Assert.True(f.Visible)
                f.Close()
            End Using
        Finally
            tmr.Stop()
            tmrBox.Stop()
            oConn.Close()
        End Try
    End Sub

    ''' <summary>Fiscal journal: a period, then the paper warning; the menu comes back.</summary>
    <Fact>
    Public Sub FiscalJournalAsksForAPeriodAndWarnsOfThePaper()
        Dim oConn As IConnection = Db009.OpenChecked()
        Dim nIdPrint = TillMenu013.Stampante(oConn, "DEMO FISCALE", TipoStampante.FiscaleSeriale)
        Dim messages As New List(Of String)
        ' The paper warning is answered Yes, and the menu must still be visible afterwards.
        Dim tmrBox = Ui012.AnswerBoxes(DialogResult.Yes, messages)
        Dim tmr = TillMenu013.Dialoghi(New List(Of String))
        Try
            Using f = TillMenu013.Menu(oConn, TillMenu013.Postazione(oConn), New SortedList From {{"FISCALE", nIdPrint}}, "FUNZ_SERVIZIO_GIORNALE_DI_FONDO")
                Assert.Contains(messages, Function(m) m.Contains("Stampare il giornale di fondo"))
                Assert.True(f.Visible)
                f.Close()
            End Using
        Finally
            tmr.Stop()
            tmrBox.Stop()
            oConn.Close()
        End Try
    End Sub

    ''' <summary>Operator takings: since midnight, on this workstation, by document type.</summary>
    <Fact>
    Public Sub OperatorTakingsPrintTheTotalsByDocumentType()
        Dim oConn As IConnection = Db009.OpenChecked()
        Dim oPc = TillMenu013.Postazione(oConn)
        ' The receipt is saved for this same workstation, whose description the report must print
        ' as a line of its own. The default cIncassi ticks only the by-document-type report.
        TillReturnsTests.Scontrino(oConn, oPc)
        ' The type's description is trimmed because the report lines are compared with StartsWith.
        Dim cTipo = Db009.Scalar(oConn, "select DESCR from TIPO_DOCUMENTO where IDTIP_DOC = 10").ToString.Trim
        Dim nIdPrint = TillMenu013.Stampante(oConn, "DEMO FISCALE", TipoStampante.FiscaleSeriale)
        Dim lines As New List(Of String)
        Dim tmr = TillMenu013.Dialoghi(lines)
        Try
            Using f = TillMenu013.Menu(oConn, oPc, New SortedList From {{"FISCALE", nIdPrint}}, "FUNZ_SERVIZIO_INCASSO_OPERATORE")
                Assert.Contains(lines, Function(l) l.Contains("Incasso Tipo Documento"))
                Assert.Contains(oPc.Descr.Trim, lines)
                Assert.Contains(lines, Function(l) l.StartsWith(cTipo))
                f.Close()
            End Using
        Finally
            tmr.Stop()
            oConn.Close()
        End Try
    End Sub

    ''' <summary>Operator takings over two receipts paid 5.00 in cash, the second then voided: the reports by document type,
    ''' by type and payment method and by payment method each mark the voided group and count it in Tot.Ann.</summary>
    <Fact>
    Public Sub OperatorTakingsMarkAndTotalTheVoidedReceipts()
        Dim oConn As IConnection = Db009.OpenChecked()
        Dim oPc = TillMenu013.Postazione(oConn)
        ' Two receipts are created, each with a 5.00 cash payment on its instalment row. Only the
        ' second one is voided.
        For Each lVoided In {False, True}
            Dim nIdDoc = TillReturnsTests.Scontrino(oConn, oPc)
            Dim nIdScad = CLng(Db009.Scalar(oConn, "select IDSCAD from SCADENZE where IDDOC = :pIDDOC", New clsParameters(":pIDDOC", nIdDoc)))
            Dim oPag As New clsPagamento(nIdScad, New clsModPag(1, "CONTANTI", "C"), "E", Now, 5D, oConn, 5D)
            If lVoided Then Assert.True(New clsDocumento(nIdDoc, oConn).AnnullaDocumento())
        Next
        Dim nIdPrint = TillMenu013.Stampante(oConn, "DEMO FISCALE", TipoStampante.FiscaleSeriale)
        Dim lines As New List(Of String)
        ' All three reports are ticked, and each report is then checked separately below.
        Dim tmr = TillMenu013.Dialoghi(lines, cIncassi:="chkTipDoc,chkTipDocModPag,chkModPag")
        Try
            Using f = TillMenu013.Menu(oConn, oPc, New SortedList From {{"FISCALE", nIdPrint}}, "FUNZ_SERVIZIO_INCASSO_OPERATORE")
                For Each cReport In {"Incasso Tipo Documento", "Tipo Doc./Mod.Pag.", "Mod.Pagamento"}
                    ' IndexOf needs the title as a whole line. FindIndex from that index finds the
                    ' first Tot.Ann. line after it, so the search for "(annullato)" stays inside
                    ' that report. If no Tot.Ann. line follows, j is -1 and GetRange throws.
                    Dim i = lines.IndexOf(cReport)
                    Assert.True(i >= 0, cReport & " not printed: " & String.Join("|", lines))
                    Dim j = lines.FindIndex(i, Function(l) l.StartsWith("Tot.Ann."))
                    Assert.Contains(lines.GetRange(i, j - i), Function(l) l.Contains("(annullato)"))
                    ' "Tot.Ann." is 8 characters long, so Substring(8) leaves the amount with its
                    ' leading spaces, which Decimal.Parse accepts. The check is ">= 5" rather than
                    ' "= 5" because the report runs from midnight, so voided receipts saved
                    ' earlier that day are counted too.
                    Assert.True(Decimal.Parse(lines(j).Substring(8)) >= 5D, String.Join("|", lines.GetRange(i, j - i + 1)))
                Next
                f.Close()
            End Using
        Finally
            tmr.Stop()
            oConn.Close()
        End Try
    End Sub

    ''' <summary>Without a fiscal printer the fiscal jobs stay off and a requested close does nothing.</summary>
    <Fact>
    Public Sub WithoutAFiscalPrinterTheFiscalJobsAreOff()
        Dim oConn As IConnection = Db009.OpenChecked()
        Dim lines As New List(Of String)
        Dim tmr = TillMenu013.Dialoghi(lines)
        Try
            ' With an empty printer list, the requested day close must neither print nor close the
            ' menu. Passing Function() False pumps for the full 2 s before the asserts.
            Using f = TillMenu013.Menu(oConn, TillMenu013.Postazione(oConn), New SortedList, "FUNZ_SERVIZIO_CHIUSURA_GIORNATA")
                TillMenu013.Attendi(Function() False, 2)
                Assert.False(f.IsDisposed)
                Assert.Empty(lines)
                For Each cBtn In {"btnCHIUSURA", "btnReparti", "btnDataOra", "btnRistampaChiusura", "btnGiornale", "btnDROP"}
                    Assert.False(Ui012.Find(Of Control)(f, Function(b) b.Name = cBtn).Enabled, cBtn)
                Next
                f.Close()
            End Using
        Finally
            tmr.Stop()
            oConn.Close()
        End Try
    End Sub

End Class

''' <summary>Receipts and invoices (frmMenuFunzioniRicFat): reprint of an issued document.</summary>
<Collection("WinForms")>
Public Class TillMenuRicFatTests

    <Fact>
    Public Sub ReprintPrintsTheReceiptAgainAndChangesNothing()
        Dim oConn As IConnection = Db009.OpenChecked()
        Db009.ArticoloDiProva(oConn)
        Dim oDoc As New clsDocumento(oConn)
        ' Two units of article 9101 are saved on one receipt row, so the reprinted paper is
        ' expected to show that article's line.
        oDoc.TipoDocumento = New clsTipoDocumento(clsDocumento.DefTipiDocumento.DocumentoRICEVUTA_FISCALE, oConn)
        oDoc.Mittente = New clsAnagrafica(1, oConn)
        oDoc.Destinatario = New clsAnagrafica(2, oConn)
        oDoc.DestinatarioMerce = oDoc.Destinatario
        oDoc.Valuta = clsValuta.GetValutaDefault(oConn)
        oDoc.AddRiga(New clsArticolo(9101, oConn), 2, 0)
        Assert.True(oDoc.SaveDocumento())
        Dim oPar As New clsParameters(":pIDDOC", oDoc.IdDoc)
        ' Packs the document's type, its state and its count of CONTATORI_DOCUMENTI rows into one
        ' string. A reprint must leave all three unchanged.
        Dim cStato = "select IDTIP_DOC || '/' || IDSTATO || '/' || (select count(*) from CONTATORI_DOCUMENTI c where c.IDDOC = d.IDDOC) from DOCUMENTI d where IDDOC = :pIDDOC"
        Dim cPrima = Db009.Scalar(oConn, cStato, oPar).ToString

        ' The receipts role takes a non-fiscal demo printer.
        Dim nIdPrint = TillMenu013.Stampante(oConn, "DEMO NON FISCALE", TipoStampante.NonFiscaleSeriale)
        Dim oPc = TillMenu013.Postazione(oConn)
        Dim lines As New List(Of String)
        Dim messages As New List(Of String)
        Dim tmrBox = Ui012.AnswerBoxes(DialogResult.OK, messages)
        ' The number pad receives the saved document's id.
        Dim tmr = TillMenu013.Dialoghi(lines, oDoc.IdDoc.ToString)
        Try
            Using f As New frmMenuFunzioniRicFat(New SortedList From {{"RICEVUTE", nIdPrint}}, Nothing, oConn, New clsOperatoreBox(1, oConn), oPc)
                f.Show()
                Ui012.Invoke(f, "btnRistampaRicevuteFatture_Click", f, EventArgs.Empty)
                Assert.Contains(lines, Function(l) l.Contains("ACQUA FRIZZANTE"))
                Assert.Equal(cPrima, Db009.Scalar(oConn, cStato, oPar).ToString)

                ' a number that is no receipt nor invoice
                lines.Clear()
                ' The old timer is stopped before the new one starts, so only one of them fills
                ' the pad. Finally stops whichever timer tmr holds last.
                tmr.Stop()
                ' Adding 100000 to the id gives a number the test expects to match no document, so
                ' nothing is printed and the "Documento non trovato" message must appear.
                tmr = TillMenu013.Dialoghi(lines, (oDoc.IdDoc + 100000).ToString)
                Ui012.Invoke(f, "btnRistampaRicevuteFatture_Click", f, EventArgs.Empty)
                Assert.Empty(lines)
                Assert.Contains(messages, Function(m) m.Contains("Documento non trovato"))
            End Using
        Finally
            tmr.Stop()
            tmrBox.Stop()
            oConn.Close()
        End Try
    End Sub

End Class

''' <summary>The till's badge reader (BADGE_READER_CASSA=BADGEREADER_COM): a swipe on the serial reader is a card on the receipt.</summary>
<Collection("WinForms")>
Public Class TillMenuBadgeReaderTests

    <Fact>
    Public Sub ABadgeSwipedOnTheReaderPutsTheCardOnTheReceipt()
        Dim oConn As IConnection = Db009.OpenChecked()
        ' Till013.Setup prepares the till, and p targets this workstation's ClientID for the
        ' reader properties.
        Dim pc = Till013.Setup(oConn)
        Dim p As New clsParameters(":pID", TillMenu013.Postazione(oConn).ClientID)
        ' the reader's serial line is a socket here (stubs/SerialPorts)
        Dim oListener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        oListener.Start()
        ' Port 0 lets the system choose a free port, which is known only after Start. The COM=9 in
        ' BADGE_READER_PARAMS names the port that this EV_SERIAL_COM9 variable points at the
        ' listener.
        Environment.SetEnvironmentVariable("EV_SERIAL_COM9", "127.0.0.1:" & DirectCast(oListener.LocalEndpoint, Net.IPEndPoint).Port)
        For Each cSql In {"delete from POSTAZIONI_PROPRIETA where IDPOSTAZIONE = :pID and PROPRIETA in ('BADGE_READER_CASSA', 'BADGE_READER_PARAMS')",
                          "insert into POSTAZIONI_PROPRIETA (IDPOSTAZIONE, PROPRIETA, VALORE) values (:pID, 'BADGE_READER_CASSA', 'BADGEREADER_COM')",
                          "insert into POSTAZIONI_PROPRIETA (IDPOSTAZIONE, PROPRIETA, VALORE) values (:pID, 'BADGE_READER_PARAMS', 'COM=9;START_SENTINEL=%;END_SENTINEL=?')"}
            oConn.ExecuteNonQuery(cSql, p)
        Next
        oConn.ExecuteNonQuery("delete from TIPI_CARD where IDTIPO_CARD = 9160")
        ' A card type with prefix B9 and LEN_CODE 0 is created. The swipe "%B9123?" is cut by the
        ' start sentinel % and end sentinel ? to "B9123". Its prefix B9 selects type 9160 and
        ' leaves "123" as the card code, as the asserts expect.
        oConn.ExecuteNonQuery("insert into TIPI_CARD (IDTIPO_CARD, DESCR, ENABLED, IDSCONTO, START_WITH, LEN_CODE, SCONTO_OVER_ARTICOLO) values (9160, 'BADGE PROVA', 1, 0, 'B9', 0, 0)")
        Dim tmrBox = Ui012.AnswerBoxes(DialogResult.OK)
        Try
            Using f = Till013.Open(oConn, pc)
                ' The till opens its reader when the form opens, so the connection is accepted
                ' only after Open and waited for up to 5 s.
                Dim tLine = oListener.AcceptTcpClientAsync()
                Assert.True(tLine.Wait(5000), "the till did not open its badge reader")
                Using oLine = tLine.Result
                    Dim b = Text.Encoding.ASCII.GetBytes("%B9123?")
                    oLine.GetStream().Write(b, 0, b.Length)
                    ' The wait pumps messages for up to 10 s while the bytes are read and turned
                    ' into a card on the document.
                    TillMenu013.Attendi(Function() f.Documento.Cards.List.Count > 0, 10)
                End Using
                Dim oCard = DirectCast(f.Documento.Cards.List(1), clsCard)
                Assert.Equal(9160L, oCard.TipoCard.IdTipoCard)
                Assert.Equal("123", oCard.CardCode)
                f.Close()
            End Using
        Finally
            tmrBox.Stop()
            oListener.Stop()
            ' The reader properties are removed so that later tests opening the till on this
            ' workstation do not connect to a port that is closed.
            oConn.ExecuteNonQuery("delete from POSTAZIONI_PROPRIETA where IDPOSTAZIONE = :pID and PROPRIETA in ('BADGE_READER_CASSA', 'BADGE_READER_PARAMS')", p)
            oConn.Close()
        End Try
    End Sub

End Class
