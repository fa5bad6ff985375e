Imports System.Windows.Forms
Imports Priradex.Data
Imports ClassiArticolo.ClassiArticoli

''' <summary>
''' 013's cards on the till (CASSA mode): a card read through the COM capture window from the workstation's serial
''' badge reader (BADGE_READER_CASSA=BADGEREADER_COM; the reader's line is a socket, stubs/SerialPorts), and a receipt
''' paid with a prepaid card of the wallet (Borsellino).
''' </summary>
<Collection("WinForms")>
Public Class TillCardPaymentTests

    ''' <summary>CARTE: the card type is chosen, then "Badge Reader"; the capture window waits for the swipe, which puts
    ''' the card (type and code) on the receipt.</summary>
    <Fact>
    Public Sub ACardIsReadThroughTheCOMCaptureWindow()
        SwipeThroughTheCOMCaptureWindow("%C9456?")
    End Sub

    ''' <summary>The receipts on the Epson control's stand-in (EPSON T90 F on COM6), the till's and the wallet's: the journal
    ''' file it writes them to.</summary>
    Private Shared Function EpsonJournal(oConn As IConnection) As String
        Dim cDir = IO.Path.Combine(IO.Path.GetTempPath(), "ev013_" & Guid.NewGuid().ToString("N"))
        Environment.SetEnvironmentVariable("EV_EPSON_JOURNAL_DIR", cDir)
        oConn.ExecuteNonQuery("update STAMPANTI set TIPO = 'FS', MODELLO = 'EPSON T90 F', PARAMETRI = 'COM=6;BAUDRATE=9600' where IDPRINT = 9140")
        Return IO.Path.Combine(cDir, "EpsonFPControl_COM6.journal")
    End Function

    ''' <summary>The till with the wallet's payment method 9384 (prepaid, BORSELLINO), which switches the wallet on, and the
    ''' Epson printer, whose journal file is cJournal.</summary>
    Private Shared Function WalletTill(oConn As IConnection, ByRef cJournal As String) As ClassiInterfaccia.ClientPC
        Dim pc = Till013.Setup(oConn)
        cJournal = EpsonJournal(oConn)
        Dim p As New clsParameters(":pID", pc.ClientID)
        For Each cSql In {"delete from MOD_PAG where IDMOD_PAG = 9384", "delete from FRAZIONI_COND_PAG where IDMOD_PAG = 9384",
                          "insert into MOD_PAG (IDMOD_PAG, DESCR, TIPO, PERCENTUALE, IDSTATO, BORSELLINO) values (9384, 'BORSELLINO 013', 'P', 0, 0, 1)",
                          "insert into FRAZIONI_COND_PAG (IDCOND_PAG, RIGA, IDMOD_PAG, TIPO_SCADENZA, GIORNI, PERC, FINE_MESE) values (1, 1, 9384, 'S', 0, 100, 0)",
                          "update POSTAZIONI_PROPRIETA set VALORE = '9141,9142,9143,9384' where IDPOSTAZIONE = :pID and PROPRIETA = 'MODALITA_PAGAMENTO_PREVISTE'"}
            If cSql.Contains(":pID") Then oConn.ExecuteNonQuery(cSql, p) Else oConn.ExecuteNonQuery(cSql)
        Next
        Return Till013.NewPc(oConn)
    End Function

    ''' <summary>The journal as it stands, read while the printer may be writing to it: shared for writing, as under Mono a
    ''' plain read (File.ReadAllText) refuses the printer's appends meanwhile and the receipt loses lines.</summary>
    Private Shared Function Journal(cJournal As String) As String
        If Not IO.File.Exists(cJournal) Then Return ""
        Using r As New IO.StreamReader(New IO.FileStream(cJournal, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite))
            Return r.ReadToEnd()
        End Using
    End Function

    ''' <summary>A new card number of the shop's length (LENGTH_IDTESSERA, 6), after the prefix.</summary>
    Private Shared Function NewId(cPrefix As String) As String
        Return cPrefix & (DateTime.Now.Ticks \ 100000 Mod 1000000).ToString("000000").Substring(cPrefix.Length)
    End Function

    ''' <summary>A card of the wallet (the till's shop), valid for a year, with the given balance.</summary>
    Private Shared Function NewCard(nSaldo As Decimal) As Borsellino.clsTessera
        Dim oBorsellino = Borsellino.clsDriverTessera.Connection
        Dim oTessera As New Borsellino.clsTessera(oBorsellino, NewId("E"), 1)
        oTessera.Tipology = "STD"
        oTessera.IdNegozioIns = Borsellino.clsDriverTessera.IdNegozio
        oTessera.IdNegozioAgg = Borsellino.clsDriverTessera.IdNegozio
        Assert.True(oTessera.Create())
        If nSaldo > 0 Then Assert.NotNull(Borsellino.clsRicarica.Create(oBorsellino, oTessera, "V", nSaldo, 0, False))
        Assert.True(oTessera.UpdateScadenza(DateTime.Now.AddYears(1)))
        Assert.True(oTessera.UpdateEnable(True))
        Return oTessera
    End Function

    ''' <summary>CARTE, the wallet's card type, the card's id typed on the manual reader: the wallet's window showing it.</summary>
    Private Shared Function OpenWallet(f As EvBox.frmBoxBar, cIdTessera As String) As Form
        TillTablesTests.WhenShown(Of ClassiInterfaccia.frmBoxMenu)(Sub(m) Ui012.Find(Of ClassiInterfaccia.clsBoxButton)(m, Function(b) b.Text = "Borsellino").PerformClick())
        TillTablesTests.WhenShown(Of Borsellino.frmCaptureIdTessera)(Sub(c)
                                                                         c.IdTessera = cIdTessera
                                                                         c.DialogResult = DialogResult.OK
                                                                     End Sub)
        DirectCast(Till013.TillCtl(f, "btnCards"), Button).PerformClick()
        Return WalletWindow(Function(t) t.IdTessera = cIdTessera)
    End Function

    ''' <summary>The wallet's own window (on its own thread) once it shows the card read that isRead accepts and its Shown
    ''' work has hooked it to the reader (a button pressed before would close it with its handlers hooked after).</summary>
    Private Shared Function WalletWindow(isRead As Func(Of Borsellino.clsTessera, Boolean)) As Form
        Dim oWin As Form = Nothing
        TillMenu013.Attendi(Function()
                                oWin = Ui012.OpenFormsNow().OfType(Of Borsellino.frmSingolaTessera).FirstOrDefault()
                                Return oWin IsNot Nothing AndAlso oWin.IsHandleCreated AndAlso Ui012.Field(oWin, "oTessereChangehandler") IsNot Nothing AndAlso
                                       Borsellino.clsDriverTessera.Tessera IsNot Nothing AndAlso isRead(Borsellino.clsDriverTessera.Tessera)
                            End Function, 30)
        Assert.True(oWin IsNot Nothing, "no card window; card read: " & If(Borsellino.clsDriverTessera.Tessera Is Nothing, "none", Borsellino.clsDriverTessera.Tessera.IdTessera) & " " & Borsellino.clsDriverTessera.ErrorBorsellino)
        Return oWin
    End Function

    ''' <summary>An operation on the wallet's window, on its thread as its own buttons run: the operation's button (enabled),
    ''' its fields filled, then CONFERMA, which goes on (its questions answered) after this returns.</summary>
    Private Shared Sub Operate(oWin As Form, cButton As String, fill As Action)
        ' after an operation the window reads the card again and enables its buttons when done
        TillMenu013.Attendi(Function() CBool(oWin.Invoke(New Func(Of Boolean)(Function() DirectCast(Ui012.Field(oWin, cButton), Button).Enabled))), 10)
        oWin.Invoke(New MethodInvoker(Sub()
                                          Assert.True(DirectCast(Ui012.Field(oWin, cButton), Button).Enabled, cButton)
                                          Ui012.Invoke(oWin, cButton & "_Click", oWin, EventArgs.Empty)
                                          fill()
                                          oWin.BeginInvoke(New MethodInvoker(Sub() Ui012.Invoke(oWin, "btnSAVE_Click", oWin, EventArgs.Empty)))
                                      End Sub))
    End Sub

    ''' <summary>Runs a job on the till with the wallet (WalletTill) as mdlMainBox opens it, then closes the till as its exit
    ''' does. The till's and the wallet's message boxes (on the wallet's thread) are answered, a question with Yes, and the
    ''' wallet's window telling a new card's PIN closed; their texts are kept in the job's list ("PIN " and the PIN).</summary>
    Private Shared Sub OnWalletTill(job As Action(Of IConnection, EvBox.frmBoxBar, String, List(Of String)))
        Dim oConn As IConnection = Db009.OpenChecked()
        Dim cJournal As String = Nothing
        Dim pc = WalletTill(oConn, cJournal)
        Dim msgs As New List(Of String)
        Dim tmrBox = Ui012.AnswerBoxes(DialogResult.OK, msgs), tmrS = Till013.CloseSystemBoxes(msgs)
        TillTablesTests.WhenShown(Of Borsellino.frmMessage)(Sub(b) b.BeginInvoke(New MethodInvoker(Sub()
                                                                                                     msgs.Add(DirectCast(Ui012.Field(b, "lblText"), Label).Text)
                                                                                                     b.DialogResult = If(msgs.Last.EndsWith("?"), DialogResult.Yes, DialogResult.OK)
                                                                                                 End Sub)))
        TillTablesTests.WhenShown(Of Borsellino.frmPIN)(Sub(w) w.BeginInvoke(New MethodInvoker(Sub()
                                                                                                 msgs.Add("PIN " & DirectCast(Ui012.Field(w, "txtPIN"), TextBox).Text)
                                                                                                 w.DialogResult = DialogResult.OK
                                                                                             End Sub)))
        Try
            Dim f = Till013.Open(oConn, pc)
            Try
                job(oConn, f, cJournal, msgs)
            Finally
                Till013.CloseTill(f)
            End Try
        Finally
            tmrBox.Stop() : tmrS.Stop()
            TillTablesTests.StopDrivers()
            oConn.ExecuteNonQuery("delete from FRAZIONI_COND_PAG where IDMOD_PAG = 9384")
            oConn.Close()
        End Try
    End Sub

    ''' <summary>Issuing a card (the wallet's INIZIALIZZA, which writes B_TESSERE): the till started with the chip reader
    ''' (BORSELLINO_NOCHIP off) and a blank card in the BluDrive reader's stand-in; the wallet opens its window for the new
    ''' card by itself, the number typed, sold at no cost (confirmed), its PIN shown; the card is written, its row made and
    ''' its receipt printed, and the card then reads as one in use.</summary>
    <Fact>
    Public Sub ACardIsIssuedOnABlankChipCard()
        Dim cCard = IO.Path.Combine(IO.Path.GetTempPath(), "ev013_" & Guid.NewGuid().ToString("N") & ".card")
        IO.File.WriteAllBytes(cCard, Enumerable.Repeat(CByte(&HFF), 259).Concat({CByte(3)}).ToArray())
        Environment.SetEnvironmentVariable("BLUMEM_CARD", cCard)
        Dim NoChip = Sub(cValore As String)
                         Dim oConn = Db009.OpenChecked()
                         oConn.ExecuteNonQuery("update PROPRIETA_GENERALI set VALORE = :pVALORE where PROPRIETA = 'BORSELLINO_NOCHIP'", New clsParameters(":pVALORE", cValore))
                         oConn.Close()
                     End Sub
        NoChip("DISABILITATO")
        ' the reader a new start picks (this process's earlier tills kept the manual one)
        GetType(Borsellino.clsDriverTessera).GetField("oCardReaderManual", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, Nothing)
        Borsellino.clsDriverTessera.ChipReader = Nothing
        Borsellino.clsDriverTessera.ReaderConnected = False
        Try
            OnWalletTill(Sub(oConn, f, cJournal, msgs)
                             Dim cId = NewId("")
                             Dim oWin = WalletWindow(Function(t) t.State = Borsellino.Readers.CardState.Virgin)
                             Operate(oWin, "btnINIT", Sub() DirectCast(Ui012.Field(oWin, "txtNumTessera"), TextBox).Text = cId)
                             TillMenu013.Attendi(Function() Borsellino.clsDriverTessera.Tessera IsNot Nothing AndAlso Borsellino.clsDriverTessera.Tessera.IdTessera = cId AndAlso Borsellino.clsDriverTessera.Tessera.State = Borsellino.Readers.CardState.Usable, 30)
                             Dim cPin = Db009.Scalar(Borsellino.clsDriverTessera.Connection, "select PIN from B_TESSERE where IDTESSERA = :pID and ENABLED = 1", New clsParameters(":pID", cId))
                             Assert.Equal({"Il Costo della tessera è zero ?", "PIN " & cPin.ToString}, msgs)
                             Assert.Contains("Tessera " & cId, Journal(cJournal))
                             Assert.Equal(Borsellino.Readers.CardState.Usable, Borsellino.clsDriverTessera.Tessera.State)
                         End Sub)
        Finally
            NoChip("ABILITATO")
            Borsellino.clsDriverTessera.ChipReader = Nothing
            Borsellino.clsDriverTessera.ReaderConnected = False
            Environment.SetEnvironmentVariable("BLUMEM_CARD", Nothing)
            IO.File.Delete(cCard)
        End Try
    End Sub

    ''' <summary>Top-up (RICARICA) on the wallet's window from the till, paid in cash (the wallet's first payment mode), on the
    ''' Epson printer: twice, each receipt showing the card's new balance; an amount of 0 is refused.</summary>
    <Fact>
    Public Sub ACardIsToppedUpTwiceAndEachReceiptShowsTheNewBalance()
        OnWalletTill(Sub(oConn, f, cJournal, msgs)
                         Dim oTessera = NewCard(0D)
                         Dim oWin = OpenWallet(f, oTessera.IdTessera)
                         Dim nSaldo As Decimal = 0
                         For Each nRicarica In {20D, 10D, 0D}
                             Operate(oWin, "btnRICARICA", Sub() DirectCast(Ui012.Field(oWin, "numRicarica"), NumericUpDown).Value = nRicarica)
                             If nRicarica = 0 Then
                                 TillMenu013.Attendi(Function() msgs.Count > 0, 10)
                                 Assert.Equal({"Inserire un valore corretto di ricarica."}, msgs)
                             Else
                                 nSaldo += nRicarica
                                 Dim cRiga = "Nuovo Saldo Tessera " & nSaldo.ToString("#,##0.00")
                                 TillMenu013.Attendi(Function() Journal(cJournal).Contains(cRiga), 20)
                                 Assert.Contains(cRiga, Journal(cJournal))
                                 Assert.Empty(msgs)
                             End If
                             Assert.Equal(nSaldo, Borsellino.clsTessera.GetSaldoTessera(Borsellino.clsDriverTessera.Connection, oTessera.IdTessera, 1))
                         Next
                         Assert.Equal("20|10", Db009.Scalar(Borsellino.clsDriverTessera.Connection, "select LISTAGG(VALORE, '|') WITHIN GROUP (ORDER BY IDOPERAZIONE) from B_RICARICA where IDTESSERA = :pID", New clsParameters(":pID", oTessera.IdTessera)))
                     End Sub)
    End Sub

    ''' <summary>A top-up on its own carries the shop's top-up charge (RICARICA_COSTO), as the window's total shows.</summary>
    <Fact>
    Public Sub ATopUpOnItsOwnCarriesTheTopUpCharge()
        OnWalletTill(Sub(oConn, f, cJournal, msgs)
                         Dim oBorsellino = Borsellino.clsDriverTessera.Connection
                         oBorsellino.ExecuteNonQuery("insert into B_PROPRIETA (PROPRIETA, VALORE, FORMATO) values ('RICARICA_COSTO', '2', 'Decimal')")
                         Try
                             Dim oTessera = NewCard(0D)
                             Dim oWin = OpenWallet(f, oTessera.IdTessera)
                             Operate(oWin, "btnRICARICA", Sub() DirectCast(Ui012.Field(oWin, "numRicarica"), NumericUpDown).Value = 20D)
                             TillMenu013.Attendi(Function() Borsellino.clsTessera.GetSaldoTessera(oBorsellino, oTessera.IdTessera, 1) = 20D, 20)
                             Assert.Equal(2D, CDec(Db009.Scalar(oBorsellino, "select COSTO_RICARICA from B_RICARICA where IDTESSERA = :pID", New clsParameters(":pID", oTessera.IdTessera))))
                         Finally
                             oBorsellino.ExecuteNonQuery("delete from B_PROPRIETA where PROPRIETA = 'RICARICA_COSTO'")
                         End Try
                     End Sub)
    End Sub

    ''' <summary>Prepaid card (the wallet, 003/004, on its manual reader): CARTE, Borsellino, the card's id typed and the card
    ''' taken in use on the wallet's window; the receipt is paid with the wallet's payment method on the Epson printer (which
    ''' prints it as its ticket payment) and the card is charged.</summary>
    <Fact>
    Public Sub AReceiptIsPaidWithAPrepaidCard()
        OnWalletTill(Sub(oConn, f, cJournal, msgs)
                         Dim oTessera = NewCard(10D)
                         Dim oAx As BorsellinoCOM.AxBorsellinoCOM = Till013.TillCtl(f, "oBorsellinoCOM")
                         ' the wallet shows the card read in its own window: USA
                         Dim oWin = OpenWallet(f, oTessera.IdTessera)
                         oWin.Invoke(New MethodInvoker(Sub() Ui012.Invoke(oWin, "btnUSE_Click", oWin, EventArgs.Empty)))
                         TillMenu013.Attendi(Function() oAx.IdTessera = oTessera.IdTessera, 10)
                         ' a receipt the printer refuses ends in the check list of its void
                         TillTablesTests.WhenShown(Of EvBox.frmCheckOperazioni)(Sub(c)
                                                                                    msgs.Add(c.Text)
                                                                                    TillTablesTests.Btn(c, "btnOK").PerformClick()
                                                                                End Sub)
                         Till013.PressArticleKey(f)
                         Till013.EmitAndChoose(f, "BORSELLINO 013")
                         Dim cRiga = "TICKET" & (2.5D).ToString("#,##0.00", Globalization.CultureInfo.GetCultureInfo("it-IT")).PadLeft(34)
                         TillMenu013.Attendi(Function() Journal(cJournal).Contains(cRiga), 10)
                         Assert.Contains(cRiga, Journal(cJournal))
                         Assert.Empty(msgs)
                         Assert.Equal("10|2.5", Db009.Scalar(oConn, "select D.IDTIP_DOC || '|' || P.IMPORTO from PAGAMENTI P, DOCUMENTI D where P.IDMOD_PAG = 9384 and D.IDDOC = P.IDDOC order by P.IDPAG desc"))
                         Assert.Equal(7.5D, Borsellino.clsTessera.GetSaldoTessera(Borsellino.clsDriverTessera.Connection, oTessera.IdTessera, 1))
                     End Sub)
    End Sub

    ''' <summary>CARTE, the card type with START_WITH C9, "Badge Reader": a swipe whose code lacks the C9 prefix ("%456?") puts
    ''' the card on the receipt with its whole code 456, not with its first two characters cut.</summary>
    <Fact>
    Public Sub ACardSwipedWithoutItsPrefixKeepsItsWholeCode()
        SwipeThroughTheCOMCaptureWindow("%456?")
    End Sub

    ''' <summary>Swipes cSwipe through the COM capture window of CARTE, "CARD COM 013" (START_WITH C9), "Badge Reader": the
    ''' card on the receipt is of that type with code 456.</summary>
    Private Shared Sub SwipeThroughTheCOMCaptureWindow(cSwipe As String)
        Dim oConn As IConnection = Db009.OpenChecked()
        Dim pc = Till013.Setup(oConn)
        Dim p As New clsParameters(":pID", TillMenu013.Postazione(oConn).ClientID)
        Dim oListener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        oListener.Start()
        Environment.SetEnvironmentVariable("EV_SERIAL_COM9", "127.0.0.1:" & DirectCast(oListener.LocalEndpoint, Net.IPEndPoint).Port)
        For Each cSql In {"delete from POSTAZIONI_PROPRIETA where IDPOSTAZIONE = :pID and PROPRIETA in ('BADGE_READER_CASSA', 'BADGE_READER_PARAMS', 'BAR_CODE_CASSA')",
                          "insert into POSTAZIONI_PROPRIETA (IDPOSTAZIONE, PROPRIETA, VALORE) values (:pID, 'BADGE_READER_CASSA', 'BADGEREADER_COM')",
                          "insert into POSTAZIONI_PROPRIETA (IDPOSTAZIONE, PROPRIETA, VALORE) values (:pID, 'BADGE_READER_PARAMS', 'COM=9;START_SENTINEL=%;END_SENTINEL=?')"}
            oConn.ExecuteNonQuery(cSql, p)
        Next
        oConn.ExecuteNonQuery("delete from TIPI_CARD where IDTIPO_CARD = 9380")
        oConn.ExecuteNonQuery("insert into TIPI_CARD (IDTIPO_CARD, DESCR, ENABLED, IDSCONTO, START_WITH, LEN_CODE, SCONTO_OVER_ARTICOLO) values (9380, 'CARD COM 013', 1, 0, 'C9', 0, 0)")
        Dim tmrBox = Ui012.AnswerBoxes(DialogResult.OK)
        Dim lines As New List(Of Net.Sockets.TcpClient)
        Try
            Using f = Till013.Open(oConn, pc)
                Dim tLine = oListener.AcceptTcpClientAsync()
                Assert.True(tLine.Wait(5000), "the till did not open its badge reader")
                lines.Add(tLine.Result)
                ' the card-type menu (when other types are there too), then the way the code comes in
                TillTablesTests.WhenShown(Of ClassiInterfaccia.frmBoxMenu)(Sub(m) Ui012.Find(Of ClassiInterfaccia.clsBoxButton)(m, Function(b) b.Text = "CARD COM 013" OrElse b.Text = "Badge Reader").PerformClick())
                ' the window opens the reader it is lent when shown: the swipe
                TillTablesTests.WhenShown(Of EvBox.frmCOMCapture)(Sub(c)
                                                                      Dim t = oListener.AcceptTcpClientAsync()
                                                                      Assert.True(t.Wait(5000), "the capture window did not open the reader")
                                                                      lines.Add(t.Result)
                                                                      ' the till may have opened its reader again meanwhile (each time it
                                                                      ' takes the reader back): the capture's line is the newest
                                                                      Do While oListener.Pending()
                                                                          lines.Add(oListener.AcceptTcpClient())
                                                                      Loop
                                                                      Dim b = Text.Encoding.ASCII.GetBytes(cSwipe)
                                                                      lines.Last.GetStream().Write(b, 0, b.Length)
                                                                  End Sub)
                DirectCast(Till013.TillCtl(f, "btnCards"), Button).PerformClick()
                TillMenu013.Attendi(Function() f.Documento.Cards IsNot Nothing AndAlso f.Documento.Cards.List.Count > 0, 10)
                Dim oCard = DirectCast(f.Documento.Cards.List(1), clsCard)
                Assert.Equal(9380L, oCard.TipoCard.IdTipoCard)
                Assert.Equal("456", oCard.CardCode)
                Till013.CloseTill(f)
            End Using
        Finally
            tmrBox.Stop()
            TillTablesTests.StopDrivers()
            For Each l In lines : l.Close() : Next
            oListener.Stop()
            oConn.ExecuteNonQuery("delete from POSTAZIONI_PROPRIETA where IDPOSTAZIONE = :pID and PROPRIETA in ('BADGE_READER_CASSA', 'BADGE_READER_PARAMS')", p)
            oConn.ExecuteNonQuery("delete from TIPI_CARD where IDTIPO_CARD = 9380")
            oConn.Close()
        End Try
    End Sub
End Class
