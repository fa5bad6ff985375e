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
                                                                      Dim b = Text.Encoding.ASCII.GetBytes("%C9456?")
                                                                      t.Result.GetStream().Write(b, 0, b.Length)
                                                                  End Sub)
                DirectCast(Till013.TillCtl(f, "btnCards"), Button).PerformClick()
                TillMenu013.Attendi(Function() f.Documento.Cards IsNot Nothing AndAlso f.Documento.Cards.List.Count > 0, 10)
                Dim oCard = DirectCast(f.Documento.Cards.List(1), clsCard)
                Assert.Equal(9380L, oCard.TipoCard.IdTipoCard)
                Assert.Equal("456", oCard.CardCode)
                f.Close()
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

    ''' <summary>Prepaid card (the wallet, 003/004, on its manual reader): CARTE, Borsellino, the card's id typed and the card
    ''' taken in use on the wallet's window; the receipt is paid with the wallet's payment method and the card is charged.</summary>
    <Fact>
    Public Sub AReceiptIsPaidWithAPrepaidCard()
        Dim oConn As IConnection = Db009.OpenChecked()
        Dim pc = Till013.Setup(oConn)
        Dim p As New clsParameters(":pID", pc.ClientID)
        For Each cSql In {"delete from MOD_PAG where IDMOD_PAG = 9384", "delete from FRAZIONI_COND_PAG where IDMOD_PAG = 9384",
                          "insert into MOD_PAG (IDMOD_PAG, DESCR, TIPO, PERCENTUALE, IDSTATO, BORSELLINO) values (9384, 'BORSELLINO 013', 'P', 0, 0, 1)",
                          "insert into FRAZIONI_COND_PAG (IDCOND_PAG, RIGA, IDMOD_PAG, TIPO_SCADENZA, GIORNI, PERC, FINE_MESE) values (1, 1, 9384, 'S', 0, 100, 0)",
                          "update POSTAZIONI_PROPRIETA set VALORE = '9141,9142,9143,9384' where IDPOSTAZIONE = :pID and PROPRIETA = 'MODALITA_PAGAMENTO_PREVISTE'"}
            If cSql.Contains(":pID") Then oConn.ExecuteNonQuery(cSql, p) Else oConn.ExecuteNonQuery(cSql)
        Next
        pc = Till013.NewPc(oConn)
        Dim receipts As New List(Of String), msgs As New List(Of String)
        Dim tmrBox = Ui012.AnswerBoxes(DialogResult.OK, msgs), tmrR = Till013.ReadReceipts(receipts)
        Try
            Dim f = Till013.Open(oConn, pc)
            Try
                ' a card of the wallet (the till's shop) with 10.00 on it
                Dim oBorsellino = Borsellino.clsDriverTessera.Connection
                Dim oTessera As New Borsellino.clsTessera(oBorsellino, "E" & DateTime.Now.ToString("HHmmssfff"), 1)
                oTessera.Tipology = "STD"
                oTessera.IdNegozioIns = Borsellino.clsDriverTessera.IdNegozio
                oTessera.IdNegozioAgg = Borsellino.clsDriverTessera.IdNegozio
                Assert.True(oTessera.Create())
                Assert.NotNull(Borsellino.clsRicarica.Create(oBorsellino, oTessera, "V", 10D, 0, False))
                Assert.True(oTessera.UpdateScadenza(DateTime.Now.AddYears(1)))
                Assert.True(oTessera.UpdateEnable(True))
                ' CARTE, the wallet's card type: its id typed on the manual reader
                TillTablesTests.WhenShown(Of ClassiInterfaccia.frmBoxMenu)(Sub(m) Ui012.Find(Of ClassiInterfaccia.clsBoxButton)(m, Function(b) b.Text = "Borsellino").PerformClick())
                TillTablesTests.WhenShown(Of Borsellino.frmCaptureIdTessera)(Sub(c)
                                                                                 c.IdTessera = oTessera.IdTessera
                                                                                 c.DialogResult = DialogResult.OK
                                                                             End Sub)
                DirectCast(Till013.TillCtl(f, "btnCards"), Button).PerformClick()
                Dim oAx As BorsellinoCOM.AxBorsellinoCOM = Till013.TillCtl(f, "oBorsellinoCOM")
                ' the wallet shows the card read in its own window: USA
                Dim oWin As Form = Nothing
                TillMenu013.Attendi(Function()
                                        oWin = Application.OpenForms.OfType(Of Borsellino.frmSingolaTessera).FirstOrDefault()
                                        Return oWin IsNot Nothing
                                    End Function, 30)
                Assert.NotNull(oWin)
                oWin.Invoke(New MethodInvoker(Sub() Ui012.Invoke(oWin, "btnUSE_Click", oWin, EventArgs.Empty)))
                TillMenu013.Attendi(Function() oAx.IdTessera = oTessera.IdTessera, 10)
                Till013.PressArticleKey(f)
                Till013.EmitAndChoose(f, "BORSELLINO 013")
                TillMenu013.Attendi(Function() receipts.Count > 1, 10)
                Assert.Equal(1, receipts.Count)
                Assert.Equal("10|2.5", Db009.Scalar(oConn, "select D.IDTIP_DOC || '|' || P.IMPORTO from PAGAMENTI P, DOCUMENTI D where P.IDMOD_PAG = 9384 and D.IDDOC = P.IDDOC order by P.IDPAG desc"))
                Assert.Equal(7.5D, Borsellino.clsTessera.GetSaldoTessera(oBorsellino, oTessera.IdTessera, 1))
            Finally
                Till013.CloseTill(f)
            End Try
        Finally
            tmrBox.Stop() : tmrR.Stop()
            TillTablesTests.StopDrivers()
            oConn.ExecuteNonQuery("delete from FRAZIONI_COND_PAG where IDMOD_PAG = 9384")
            oConn.Close()
        End Try
    End Sub
End Class
