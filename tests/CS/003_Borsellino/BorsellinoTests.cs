/*
 * Drives the card wallet library end to end: cards are created, topped up, charged for tickets and
 * till receipts, voided and read back through the static driver, its Oracle connections and its
 * Windows Forms screens. Modal windows are handled by Application.Idle handlers. Each handler
 * finds its window among the open forms, fills or reads private controls through the reflection
 * helpers Field and Click, and ends the window by setting DialogResult, so it must be subscribed
 * before the call that shows the window. Socket tests reach the desks' listeners over the
 * loopback, retrying through Ask while a listener thread starts. Many balance checks are chained,
 * each expected amount following from the previous top-up, charge or void.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using Borsellino;
using Priradex.Data;
using Priradex.Data.oracle;
using Xunit;

namespace Tests.Borsellino
{
    // The wallet's driver state is static: its tests run one after the other.
    [CollectionDefinition("Borsellino", DisableParallelization = true)]
    public class BorsellinoCollection { }

    /// <summary>
    /// Every test here joins this collection. The tests that call InitDriver read and overwrite the
    /// same static driver members (LocalOracleUser, Connection, Tessera, PollingCard), and a value
    /// one test leaves set is still there when the next one runs.
    /// </summary>
    [Collection("Borsellino")]
    public class BorsellinoTests
    {
        /// <summary>
        /// Builds a connection string whose user and data source are both the given name, so
        /// Open("cinema") connects as user cinema to data source cinema. The assertion stops the
        /// test at once if the database cannot be reached, and the caller owns the returned
        /// connection and closes it.
        /// </summary>
        private static IConnection Open(string User)
        {
            IConnection oConn = new CConnectionOracle();
            oConn.ConnectionString = "user=" + User + ";password=x;data source=" + User;
            Assert.True(oConn.Open());
            return oConn;
        }

        /// <summary>Types the id into the manual reader's window once it is open.</summary>
        private static void TypeCardId(string IdTessera)
        {
            // Declared as null first and assigned on the next line, so that the lambda can refer
            // to itself when it unsubscribes.
            EventHandler oIdle = null;
            oIdle = (s, e) =>
            {
                frmCaptureIdTessera oForm = Application.OpenForms.OfType<frmCaptureIdTessera>().FirstOrDefault();
                if (oForm != null)
                {
                    // Unsubscribed before anything else, so that later idle passes, in this test
                    // or the next one, never type the id into another window of the same type.
                    Application.Idle -= oIdle;
                    oForm.IdTessera = IdTessera;
                    // Setting DialogResult on a modal form ends its ShowDialog with OK, handing
                    // the typed id back to the reader that opened the window.
                    oForm.DialogResult = DialogResult.OK;
                }
            };
            // The handler only fires when the message loop goes idle, which happens inside the
            // modal loop of the window the reader opens. Call this before the read, because the
            // read does not return until that window is closed.
            Application.Idle += oIdle;
        }

        [Fact]
        public void CardIsSoldToppedUpSpentAndReadByTheManualReader()
        {
            clsDriverTessera.LocalOracleUser = "CINEMA";
            // InitDriver is called afresh in every test with the same local user; if it fails, the
            // driver's last error text becomes the assertion message.
            Assert.True(clsDriverTessera.InitDriver(null, 0), clsDriverTessera.ErrorBorsellino);
            Assert.NotNull(clsDriverTessera.GetCardReaderManual());
            IConnection oConn = clsDriverTessera.Connection;

            // sell a new card, top it up, charge a cinema ticket (sale 42: 7.50) to it
            // a number of the shop's length (LENGTH_IDTESSERA, 6): the reader reads no more
            string cId = "T" + (DateTime.Now.Ticks / 100000 % 100000).ToString("00000");
            // Worked example for the id built above: Ticks count 100 ns units, so dividing by
            // 100000 counts 10 ms steps, and the remainder modulo 100000 repeats about every 1000
            // s. A remainder of 742 gives "00742" and the id "T00742". The same 1 passed with the
            // id is passed to every later lookup of this card.
            clsTessera oTessera = new clsTessera(oConn, cId, 1);
            oTessera.Tipology = "STD";
            oTessera.PIN = "1234";
            // One chained assignment sets both shop fields to the driver's own shop.
            oTessera.IdNegozioIns = oTessera.IdNegozioAgg = clsDriverTessera.IdNegozio;
            Assert.True(oTessera.Create());
            oTessera.ModPag = new clsModPag(0, "CONTANTI");
            oTessera.DataAgg = DateTime.Now;
            oTessera.DataScad = DateTime.Now.AddYears(1);
            // Vendita records the sale once the payment mode and the update and expiry dates have
            // been set on the object above.
            Assert.True(oTessera.Vendita());
            // A top-up of 20.00 with operation "V" on a card that starts empty, so the balance
            // carried by the returned top-up must be exactly 20.00.
            clsRicarica oRicarica = clsRicarica.Create(oConn, oTessera, "V", 20m, 0, false);
            Assert.NotNull(oRicarica);
            Assert.Equal(20m, oRicarica.Saldo);
            // the card read again after its top-up, as the card window does
            Assert.True(oTessera.Load());

            IConnection oCinema = Open("cinema");
            Assert.True(oTessera.InizioEmissione(clsDriverTessera.IdNegozio));
            // Sale 42 is read through the cinema connection and charged between InizioEmissione
            // and FineEmissione. The balance read back from the card database is 20.00 − 7.50 =
            // 12.50.
            Assert.True(oTessera.VenditaBiglietto(oCinema, 42, clsDriverTessera.IdNegozio));
            oTessera.FineEmissione();
            Assert.Equal(12.5m, clsTessera.GetSaldoTessera(oConn, cId, 1));

            // the card read at the desk: typed into the manual reader, then one polling pass
            clsDriverTessera.Tessera = null;
            // The card is cleared beforehand, so the non-null check below proves that
            // LetturaTessera set it. The idle handler is installed before ForceReadCardInfo, which
            // opens the manual reader's window and only gets its id through that handler.
            TypeCardId(cId);
            clsDriverTessera.GetCardReaderManual().ForceReadCardInfo();
            // One polling pass moves the card just read by the manual reader into
            // clsDriverTessera.Tessera, loaded with its stored balance.
            clsDriverTessera.LetturaTessera();
            Assert.NotNull(clsDriverTessera.Tessera);
            Assert.Equal(cId, clsDriverTessera.Tessera.IdTessera);
            Assert.Equal(12.5m, clsDriverTessera.Tessera.Saldo);

            // void the ticket charge, then the top-up: the card is back to 0
            int nIdUtilizzo = clsTessera.GetMaxIdOperazione(oConn, cId, 1);
            // The highest operation id for the card is the ticket charge, so it is voided first,
            // and the balance goes from 12.50 back to 20.00.
            Assert.True(oTessera.StornoUtilizzo(nIdUtilizzo));
            Assert.Equal(20m, clsTessera.GetSaldoTessera(oConn, cId, 1));
            // The top-up is then looked up by its own operation id and voided with the same
            // arguments at both calls: 20.00 − 20.00 = 0.
            Assert.True(clsRicarica.MakeStorno(oConn, clsRicarica.GetRicaricaFromIdoperazione(oConn, oRicarica.IdOperazione), 1, 1, "Cassa 1", 0, "", "B"));
            Assert.Equal(0m, clsTessera.GetSaldoTessera(oConn, cId, 1));
            // Voiding the same top-up a second time is refused, and the balance stays at 0.
            Assert.False(clsRicarica.MakeStorno(oConn, clsRicarica.GetRicaricaFromIdoperazione(oConn, oRicarica.IdOperazione), 1, 1, "Cassa 1", 0, "", "B"));
            // Only the cinema connection is closed; the driver's connection stays open for the
            // following tests.
            oCinema.Close();
        }

        /// <summary>
        /// A card with 5.00 on it cannot pay sale 42 (7.50). The refused charge leaves the balance
        /// unchanged, and shop 1 is passed as a literal instead of the driver's shop.
        /// </summary>
        [Fact]
        public void ChargeBeyondTheBalanceIsRefused()
        {
            clsDriverTessera.LocalOracleUser = "CINEMA";
            Assert.True(clsDriverTessera.InitDriver(null, 0), clsDriverTessera.ErrorBorsellino);
            IConnection oConn = clsDriverTessera.Connection;
            string cId = "P" + DateTime.Now.ToString("HHmmssfff");
            clsTessera oTessera = new clsTessera(oConn, cId, 1);
            oTessera.Tipology = "STD";
            Assert.True(oTessera.Create());
            Assert.NotNull(clsRicarica.Create(oConn, oTessera, "V", 5m, 0, false));

            IConnection oCinema = Open("cinema");
            // Unlike the first test, the result of InizioEmissione is not asserted here; only the
            // refusal of the charge is.
            oTessera.InizioEmissione(1);
            Assert.False(oTessera.VenditaBiglietto(oCinema, 42, 1));
            oTessera.FineEmissione();
            oCinema.Close();
            // The balance is read straight from the database, so it must still be the 5.00 of the
            // top-up.
            Assert.Equal(5m, clsTessera.GetSaldoTessera(oConn, cId, 1));
        }

        [Fact]
        public void ChipReaderReadsABlankCardOnTheStandIn()
        {
            // GetTempFileName creates an empty file, which is overwritten on the next line.
            string cCard = System.IO.Path.GetTempFileName();
            // 259 bytes of 0xFF followed by a single byte 3, 260 bytes in all, written as the card
            // content.
            System.IO.File.WriteAllBytes(cCard, Enumerable.Repeat((byte)0xFF, 259).Concat(new byte[] { 3 }).ToArray());
            // BLUMEM_CARD points at the file, as in PcscSetsAReaderAttributeFromItsBytes. The
            // finally block clears the variable and deletes the file, so no later test sees this
            // content.
            Environment.SetEnvironmentVariable("BLUMEM_CARD", cCard);
            try
            {
                clsBluDriveOneCardReaderVELVITOR oReader = new clsBluDriveOneCardReaderVELVITOR();
                // The reader name must be found before Connect, and it must contain the expected
                // reader name.
                Assert.True(oReader.InitChipCardReaderName());
                Assert.Contains("BLUTRONICS BLUDRIVE II", oReader.ReaderName);
                // On failure, the reader's LastError text is shown, or an empty message when
                // LastError is null.
                Assert.True(oReader.Connect(), oReader.LastError == null ? "" : oReader.LastError.ToString());
                Assert.True(oReader.ReadCardInfo());
                // With the content written above, the read leaves the reader in the Virgin state.
                Assert.Equal(global::Borsellino.Readers.CardState.Virgin, oReader.State);
                Assert.True(oReader.Disconnect());
            }
            finally
            {
                Environment.SetEnvironmentVariable("BLUMEM_CARD", null);
                System.IO.File.Delete(cCard);
            }
        }

        [Fact]
        public void PcscListsTheReaderInTheBufferGiven()
        {
            int hContext = 0;
            // A result of 0 is success; the call fills hContext, which the finally block releases.
            Assert.Equal(0, PCSCWinScard.clsPCSCWinScard_dll.SCardEstablishContext(PCSCWinScard.clsPCSCWinScard_dll.SCARD_SCOPE_USER, 0, 0, ref hContext));
            try
            {
                // The reader list comes back in a string passed by reference. The string starts as
                // 256 spaces so the call has room to write into it.
                string cReaders = new string(' ', 256);
                int nLen = cReaders.Length;
                // nLen is an out parameter, so the value assigned above is overwritten by the
                // call.
                Assert.Equal(0, PCSCWinScard.clsPCSCWinScard_dll.SCardListReaders(hContext, null, ref cReaders, out nLen));
                // Reader names in the returned buffer are separated by '\0', so the first name is
                // everything before the first '\0'.
                Assert.Equal("BLUTRONICS BLUDRIVE II 0", cReaders.Split('\0')[0]);
            }
            finally
            {
                // Released in finally, so a failed assertion does not leave the context open.
                PCSCWinScard.clsPCSCWinScard_dll.SCardReleaseContext(hContext);
            }
        }

        [Fact]
        public void PcscSetsAReaderAttributeFromItsBytes()
        {
            string cCard = System.IO.Path.GetTempFileName();
            Environment.SetEnvironmentVariable("BLUMEM_CARD", cCard);
            int hContext = 0, hCard = 0;
            try
            {
                Assert.Equal(0, PCSCWinScard.clsPCSCWinScard_dll.SCardEstablishContext(PCSCWinScard.clsPCSCWinScard_dll.SCARD_SCOPE_USER, 0, 0, ref hContext));
                // Connects by the reader name that PcscListsTheReaderInTheBufferGiven expects to
                // be listed, filling hCard.
                Assert.Equal(0, PCSCWinScard.clsPCSCWinScard.SCardConnect(hContext, "BLUTRONICS BLUDRIVE II 0", ref hCard));
                // Only the first two bytes of the struct's buffer are set below; the length passed
                // with it is 4.
                PCSCWinScard.clsPCSCWinScard_dll.BytArray oAttr = PCSCWinScard.clsPCSCWinScard_dll.GetStruct_BytArray();
                oAttr.byBytes[0] = 1;
                oAttr.byBytes[1] = 2;
                Assert.Equal(0, PCSCWinScard.clsPCSCWinScard_dll.SCardSetAttrib(hCard, PCSCWinScard.clsPCSCWinScard_dll.SCARD_ATTR_SUPRESS_T1_IFS_REQUEST, ref oAttr, 4));
                int nValue = 0, nLen = 4;
                Assert.Equal(0, PCSCWinScard.clsPCSCWinScard_dll.SCardGetAttrib(hCard, PCSCWinScard.clsPCSCWinScard_dll.SCARD_ATTR_SUPRESS_T1_IFS_REQUEST, ref nValue, ref nLen));
                // Read back as a 32-bit integer, byte 0 is the low byte: 1 + 2×256 = 0x0201 = 513,
                // so bytes 2 and 3 must come back as zero.
                Assert.Equal(0x0201, nValue);
            }
            finally
            {
                // Runs even when hCard is still 0 because the connect failed, then releases the
                // context and removes the card file.
                PCSCWinScard.clsPCSCWinScard.SCardDisconnect(hCard, 0);
                PCSCWinScard.clsPCSCWinScard_dll.SCardReleaseContext(hContext);
                Environment.SetEnvironmentVariable("BLUMEM_CARD", null);
                System.IO.File.Delete(cCard);
            }
        }

        [Fact]
        public void CardSearchAndAdminScreensOpenOnTheCardDatabase()
        {
            IConnection oConn = Open("borsellino");
            // Each admin screen is constructed on the card database (three of them with the flag
            // true), shown, given one DoEvents pass, checked as visible and closed.
            foreach (Form oForm in new Form[] { new frmTessere(oConn), new frmCircuito(oConn, true), new frmNegozi(oConn, true), new frmTipoTessera(oConn, true) })
            {
                oForm.Show();
                Application.DoEvents();
                Assert.True(oForm.Visible);
                oForm.Close();
            }
            oConn.Close();
        }

        /// <summary>Asks a desk, waiting (5 s at most) for its listener thread to be up.</summary>
        private static string Ask(string Request, int Port)
        {
            // Starting from an empty reply makes the loop run at least once. There are at most 50
            // attempts with a 100 ms pause before every one but the first, so 4.9 s of waiting at
            // most. The last reply is returned even if it never began with "#VALID#", and callers
            // assert on it.
            string cReply = "";
            for (int i = 0; i < 50 && !cReply.StartsWith("#VALID#"); i++)
            {
                if (i > 0) System.Threading.Thread.Sleep(100);
                cReply = ClasseConnessioneSocketBorsellino.SendMessageToServer(Request, Port);
            }
            return cReply;
        }

        [Fact]
        public void TwoDesksFindEachOtherOnTheLoopback()
        {
            // Creating the control starts a desk whose listener is asked on port 11000. The reply
            // looks like "#VALID#<port>;...", and Substring(7) drops the seven characters of
            // "#VALID#" before the port is cut at the first ';'. For example, "#VALID#11000;"
            // gives 11000.
            BorsellinoCOM.AxBorsellinoCOM oDesk1 = new BorsellinoCOM.AxBorsellinoCOM();
            try
            {
                string cCheck = Ask("CHECK_LISTENER", 11000);
                Assert.StartsWith("#VALID#", cCheck);
                int nPort1 = int.Parse(cCheck.Substring(7).Split(';')[0]);

                // A second desk in the same process is expected to listen on the next port up.
                BorsellinoCOM.AxBorsellinoCOM oDesk2 = new BorsellinoCOM.AxBorsellinoCOM();
                try
                {
                    string cOthers = ClasseConnessioneSocketBorsellino.SendMessageToServer("GET_OTHER_LISTENERS", nPort1);
                    // With the first desk on 11000, it must report exactly one other listener:
                    // "#VALID#11001;", including the trailing ';'.
                    Assert.Equal("#VALID#" + (nPort1 + 1).ToString() + ";", cOthers);
                    Assert.StartsWith("#VALID#" + (nPort1 + 1).ToString(), Ask("CHECK_LISTENER", nPort1 + 1));
                }
                finally
                {
                    // The second desk is closed inside its own finally, so the check below runs
                    // only after it is gone.
                    oDesk2.ChiudiBorsellino();
                }
                // Once the second desk is closed, the first desk lists no other listener:
                // "#VALID#" alone.
                Assert.Equal("#VALID#", ClasseConnessioneSocketBorsellino.SendMessageToServer("GET_OTHER_LISTENERS", nPort1));
            }
            finally
            {
                // The first desk is always closed, so a later test can take port 11000 again.
                oDesk1.ChiudiBorsellino();
            }
        }

        [Fact]
        public void ScanPassesAPortThatAnswersWithoutAFreeDesk()
        {
            // a port taken by something that answers, but not with a desk's port: it answers
            // three probes, then goes away (refused: a scan stuck on it ends there)
            System.Net.Sockets.TcpListener oBusy = new System.Net.Sockets.TcpListener(System.Net.IPAddress.Loopback, 0);
            // Port 0 lets the system choose a free port, which is read back on the next line.
            oBusy.Start();
            int nBusy = ((System.Net.IPEndPoint)oBusy.LocalEndpoint).Port;
            // The thread serves exactly three connections. It reads up to 1024 bytes from each and
            // answers with a packet composed from "BUSY" rather than a port. It then stops
            // listening, so further connections to that port are refused.
            System.Threading.Thread oAnswer = new System.Threading.Thread(() =>
            {
                for (int i = 0; i < 3; i++)
                {
                    using (System.Net.Sockets.TcpClient oClient = oBusy.AcceptTcpClient())
                    {
                        oClient.GetStream().Read(new byte[1024], 0, 1024);
                        byte[] oReply = ClasseConverter.ComposePackegToSend("BUSY");
                        oClient.GetStream().Write(oReply, 0, oReply.Length);
                    }
                }
                oBusy.Stop();
            });
            // As a background thread, a thread still blocked in AcceptTcpClient does not keep the
            // test process running.
            oAnswer.IsBackground = true;
            oAnswer.Start();

            ClasseListenerBorsellino oListener = new ClasseListenerBorsellino(null);
            // The scan starts at the busy port. Asserting nBusy + 1 afterwards shows that the
            // listener went past a port that answered without a desk's port, to the next one.
            oListener.InitListener(nBusy);
            oListener.Close();
            // Stopped again here as well, in case fewer than three probes reached the thread.
            oBusy.Stop();
            Assert.Equal(nBusy + 1, oListener.Port);
        }

        /// <summary>A new card, sold and topped up with the given amount.</summary>
        private static clsTessera NewCard(IConnection oConn, string cPrefix, decimal nRicarica)
        {
            // The id is the prefix plus the time to the millisecond, for example "R143005123" at
            // 14:30:05.123. Different prefixes keep apart two cards made by one test within the
            // same millisecond.
            clsTessera oTessera = new clsTessera(oConn, cPrefix + DateTime.Now.ToString("HHmmssfff"), 1);
            oTessera.Tipology = "STD";
            oTessera.PIN = "1234";
            oTessera.IdNegozioIns = oTessera.IdNegozioAgg = clsDriverTessera.IdNegozio;
            oTessera.DescCassaAgg = "Cassa 1";
            // One chained assignment sets both the operator description and the till type to empty
            // strings.
            oTessera.DescOperatoreAgg = oTessera.TipoCassaAgg = "";
            Assert.True(oTessera.Create());
            Assert.NotNull(clsRicarica.Create(oConn, oTessera, "V", nRicarica, 0, false));
            // Load after the top-up, so that the returned object's Saldo already includes the
            // amount.
            Assert.True(oTessera.Load());
            return oTessera;
        }

        /// <summary>
        /// Shows a receipt paid from the card, a refused receipt, a balance transfer, a PIN change,
        /// disabling and enabling, and the printed card report. The balances go 10 → 6 → 9.
        /// </summary>
        [Fact]
        public void CardPaysAReceiptTakesOverAnotherBalanceChangesPinIsDisabledAndListsItsUses()
        {
            clsDriverTessera.LocalOracleUser = "CINEMA";
            Assert.True(clsDriverTessera.InitDriver(null, 0), clsDriverTessera.ErrorBorsellino);
            IConnection oConn = clsDriverTessera.Connection;
            clsTessera oTessera = NewCard(oConn, "R", 10m);

            // a till receipt of 4.00 paid from the card; one of 100.00 is refused
            IConnection oEvo = Open("evolution");
            // Declared outside the loop; each pass overwrites it with a new payment id.
            int nIdPag = 0;
            foreach (decimal nImporto in new[] { 4m, 100m })
            {
                // ids from the sequences the till takes them from, so that no later document collides
                int nIdDoc = Convert.ToInt32(((System.Data.DataTable)oEvo.ExecuteQuery("select SEQ_IDDOC.NEXTVAL as id from dual")).Rows[0]["id"]);
                // Ids come from the database sequences on every pass, so a document or payment
                // inserted later never reuses them.
                nIdPag = Convert.ToInt32(((System.Data.DataTable)oEvo.ExecuteQuery("select SEQ_IDPAG.NEXTVAL as id from dual")).Rows[0]["id"]);
                // A document of type 10 with no discount, so importo_scontato equals importo.
                oEvo.ExecuteNonQuery("insert into documenti (iddoc, idtip_doc, importo, perc_sconto, val_sconto, importo_scontato) values (:pId, 10, :pImp, 0, 0, :pImp)", new clsParameters(":pId", nIdDoc) { new clsParameter(":pImp", nImporto) }, true);
                // A single payment of the same amount, with due number 1, linked to the document
                // just inserted.
                oEvo.ExecuteNonQuery("insert into pagamenti (idpag, iddoc, idscad, importo, data_pagamento) values (:pId, :pDoc, 1, :pImp, sysdate)", new clsParameters(":pId", nIdPag) { new clsParameter(":pDoc", nIdDoc), new clsParameter(":pImp", nImporto) }, true);
                Assert.True(oTessera.InizioEmissioneEvolution(clsDriverTessera.IdNegozio));
                // 4.00 is paid from the 10.00 on the card. 100.00 exceeds the 6.00 left, so
                // PagaScontrino returns false for it.
                Assert.Equal(nImporto == 4m, oTessera.PagaScontrino(oEvo, nIdPag));
                oTessera.FineEmissioneEvolution();
            }
            oEvo.Close();
            // 10 − 4 = 6; the refused receipt did not change the balance.
            Assert.Equal(6m, clsTessera.GetSaldoTessera(oConn, oTessera.IdTessera, 1));

            // its last use: the receipt payment, 4.00 out of 10.00
            clsUtilizzoDettaglio oUso = clsUtilizzoDettaglio.GetUtilizzoDettaglio(oConn, clsTessera.GetMaxIdOperazione(oConn, oTessera.IdTessera, 1));
            Assert.Equal("P", oUso.Operazione);
            Assert.Equal(4m, oUso.Valore);
            // The use records the balance it started from, 10.00, and its value, 4.00.
            Assert.Equal(10m, oUso.SaldoPrecedente);

            // the balance of an old card (3.00) moves onto this one; the old card is emptied and disabled
            clsTessera oVecchia = NewCard(oConn, "O", 3m);
            oTessera.TransferIdTessera = oVecchia.IdTessera;
            oTessera.TransferIdTipo = 1;
            // UpdateTransfer moves the old card's 3.00 onto this card. Saldo is read without a
            // Load in between, so the call updates the object itself: 6 + 3 = 9.
            Assert.True(oTessera.UpdateTransfer());
            Assert.Equal(9m, oTessera.Saldo);
            // Reloaded so that the old card's emptied balance and disabled state come from the
            // database.
            Assert.True(oVecchia.Load());
            Assert.Equal(0m, oVecchia.Saldo);
            Assert.False(oVecchia.Enabled);

            // a new PIN, then disabled and enabled again
            oTessera.PIN = "4321";
            // SavePin stores the PIN currently held by the object.
            Assert.True(clsTessera.SavePin(oConn, oTessera));
            Assert.True(oTessera.UpdateEnable(false));
            // A separate object is loaded so that the PIN and state are read from the database,
            // not from values held by oTessera.
            clsTessera oLetta = new clsTessera(oConn, oTessera.IdTessera, 1);
            Assert.True(oLetta.Load());
            Assert.Equal("4321", oLetta.PIN);
            Assert.False(oLetta.Enabled);
            Assert.True(oTessera.UpdateEnable(true));
            Assert.True(oLetta.Load());
            Assert.True(oLetta.Enabled);
            // Saving a PIN for a card id that does not exist returns false.
            Assert.False(clsTessera.SavePin(oConn, new clsTessera(oConn, "NONESISTE", 1) { PIN = "1" }));

            // printed through the report: the printer chosen, then the preview of the card and its movements
            PrintPreviewDialog oPreview = new PrintPreviewDialog();
            EventHandler oIdle = null;
            oIdle = (s, e) =>
            {
                // Takes the last open form that is either the printer chooser or this preview. The
                // chooser is confirmed with OK; the preview is closed and the handler removes
                // itself.
                Form oOpen = Application.OpenForms.Cast<Form>().LastOrDefault(f => f is frmSelezioneStampante || f == oPreview);
                if (oOpen is frmSelezioneStampante) oOpen.DialogResult = DialogResult.OK;
                else if (oOpen != null) { Application.Idle -= oIdle; oOpen.Close(); }
            };
            Application.Idle += oIdle;
            // The handler can only run while a modal loop pumps messages inside this call, since
            // the test runs on the thread that owns the windows.
            ClassiStampeBorsellino.StampaTessera(oConn, oTessera.IdTessera, 1, oPreview, null);
            // Removed again in case the preview never appeared and the handler never unsubscribed.
            Application.Idle -= oIdle;
            // The document left on the preview is the report library's print document, which the
            // cast below relies on.
            Assert.IsType<daReport.DaPrintDocument>(oPreview.Document);
            string cPdf = System.IO.Path.GetTempFileName();
            ((daReport.DaPrintDocument)oPreview.Document).PdfFileName = cPdf;
            // The file is checked right after PdfFileName is assigned, so the assignment is what
            // writes the PDF. GetTempFileName created it empty, so a non-zero length shows content
            // was written.
            Assert.True(new System.IO.FileInfo(cPdf).Length > 0);
            System.IO.File.Delete(cPdf);
            oPreview.Dispose();
        }

        private static T Field<T>(object oForm, string cName)
        {
            // Reads a private instance field, by name, from the object's runtime type. A wrong
            // name makes GetField return null and the call throw NullReferenceException; a wrong T
            // throws InvalidCastException.
            return (T)oForm.GetType().GetField(cName, System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).GetValue(oForm);
        }

        /// <summary>Runs a form's private click handler, as the button does.</summary>
        private static void Click(object oForm, string cHandler)
        {
            // Calls the private handler with the form itself as sender and EventArgs.Empty. It
            // runs synchronously, so idle handlers for any dialog it opens must be installed
            // beforehand.
            oForm.GetType().GetMethod(cHandler, System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).Invoke(oForm, new object[] { oForm, EventArgs.Empty });
        }

        /// <summary>Pumps the window messages until the condition holds (10 s at most); the caller asserts.</summary>
        private static void WaitFor(Func<bool> Condition)
        {
            // At most 500 passes of 20 ms each, so about 10 s plus the time the messages take. On
            // a timeout it returns silently.
            for (int i = 0; i < 500 && !Condition(); i++)
            {
                Application.DoEvents();
                System.Threading.Thread.Sleep(20);
            }
        }

        private static void SelectRow(DataGridView oGrid, string cColumn, string cValue)
        {
            // The column is matched on the upper-cased DataPropertyName, so cColumn must be given
            // in upper case. First throws if no column or no row matches.
            int nColumn = oGrid.Columns.Cast<DataGridViewColumn>().First(c => c.DataPropertyName.ToUpper() == cColumn).Index;
            // Cell values are compared as text, so numeric ids are passed as strings. Setting
            // CurrentCell moves the grid's current row to the match.
            oGrid.CurrentCell = oGrid.Rows.Cast<DataGridViewRow>().First(r => r.Cells[nColumn].Value.ToString() == cValue).Cells[nColumn];
        }

        [Fact]
        public void CardSearchFindsTheCardListsItsUsesVoidsTheLastAndSetsItsBalance()
        {
            clsDriverTessera.LocalOracleUser = "CINEMA";
            Assert.True(clsDriverTessera.InitDriver(null, 0), clsDriverTessera.ErrorBorsellino);
            IConnection oConn = clsDriverTessera.Connection;
            IConnection oCinema = Open("cinema");
            clsTessera oTessera = NewCard(oConn, "S", 20m);
            Assert.True(oTessera.UpdateScadenza(DateTime.Now.AddYears(1)));
            Assert.True(oTessera.UpdateEnable(true));
            // a ticket (7.50), a top-up of 5.00, another ticket: 10.00 left; the first use is older than the top-up
            int[] aUsi = new int[2];
            // Pass 0 charges a ticket: 20 − 7.50 = 12.50. Pass 1 tops up 5.00 to 17.50 and then
            // charges one: 10.00. aUsi keeps the latest operation id after each ticket.
            for (int i = 0; i < 2; i++)
            {
                // Load after the top-up, so the object's balance includes the 5.00 before the
                // second charge.
                if (i == 1) Assert.True(clsRicarica.Create(oConn, oTessera, "V", 5m, 0, false) != null && oTessera.Load());
                Assert.True(oTessera.InizioEmissione(clsDriverTessera.IdNegozio));
                Assert.True(oTessera.VenditaBiglietto(oCinema, 42, clsDriverTessera.IdNegozio));
                oTessera.FineEmissione();
                aUsi[i] = clsTessera.GetMaxIdOperazione(oConn, oTessera.IdTessera, 1);
            }
            oCinema.Close();
            Assert.Equal(10m, clsTessera.GetSaldoTessera(oConn, oTessera.IdTessera, 1));

            frmTessere oSearch = new frmTessere(oConn);
            EventHandler oIdle = null;
            // a dialog still open after 20 s is closed, so that a failure leaves none behind
            Timer oGuard = new Timer() { Interval = 20000 };
            // A Windows Forms timer ticks on the UI thread, including inside modal loops. Each
            // tick closes every modal form still open.
            oGuard.Tick += (s, e) => { foreach (Form oForm in Application.OpenForms.Cast<Form>().Where(f => f.Modal).ToList()) oForm.Close(); };
            try
            {
                oGuard.Start();
                oSearch.Show();
                // search by card number and shop of use: the card's sale and its two uses
                CheckedListBox lstProperties = Field<CheckedListBox>(oSearch, "lstProperties");
                // Both items are checked, and each is also made the selected item in turn.
                foreach (int nItem in new[] { 0, 15 })
                {
                    lstProperties.SetItemChecked(nItem, true);
                    lstProperties.SelectedIndex = nItem;
                }
                Panel pnlValues = Field<Panel>(oSearch, "pnlValues");
                // Controls.Find searches nested controls; Single throws unless exactly one text
                // box has that name.
                pnlValues.Controls.Find("txtINIZIO", true).OfType<TextBox>().Single().Text = oTessera.IdTessera;
                pnlValues.Controls.Find("cmbINIZIO", true).OfType<ComboBox>().Single().SelectedIndex = 0;
                Label lblEmptySearch = Field<Label>(oSearch, "lblEmptySearch");
                Click(oSearch, "btnSearch_Click");
                // Waits, pumping messages, until the results label shows its text; the assertion
                // after it fails if 10 s pass first.
                WaitFor(() => lblEmptySearch.Text == "Risultati della ricerca");
                Assert.Equal("Risultati della ricerca", lblEmptySearch.Text);
                DataGridView dgvTessere = Field<DataGridView>(oSearch, "dgvTessere");
                int nTipo = dgvTessere.Columns.Cast<DataGridViewColumn>().First(c => c.DataPropertyName == "TIPO_OPERAZIONE").Index;
                // The sale and the two ticket uses. Both sides are compared sorted, so the row
                // order in the grid does not matter.
                Assert.Equal(new[] { "UTILIZZO ACCORPATO", "UTILIZZO ACCORPATO", "VENDITA" }, dgvTessere.Rows.Cast<DataGridViewRow>().Select(r => r.Cells[nTipo].Value.ToString()).OrderBy(s => s));

                // all its uses: voiding the one before the top-up is refused, the last one is voided
                string cMessaggio = null;
                // nStep counts the voids started, and aUsi[nStep] picks the use to select for each
                // one.
                int nStep = 0;
                oIdle = (s, e) =>
                {
                    frmMessage oBox = Application.OpenForms.OfType<frmMessage>().FirstOrDefault();
                    // A message box is answered first and the handler returns, so the grid is not
                    // touched in the same idle pass.
                    if (oBox != null) { cMessaggio = Field<Label>(oBox, "lblText").Text; oBox.DialogResult = DialogResult.OK; return; }
                    frmDettaglioUtilizzi oUsi = Application.OpenForms.OfType<frmDettaglioUtilizzi>().FirstOrDefault();
                    DataGridView dgvUtilizzi = oUsi == null ? null : Field<DataGridView>(oUsi, "dgvUtilizzi");
                    // Waits until both uses are listed, and stops acting after two voids.
                    if (dgvUtilizzi == null || dgvUtilizzi.Rows.Count < 2 || nStep > 1) return;
                    SelectRow(dgvUtilizzi, "IDOPERAZIONE", aUsi[nStep].ToString());
                    nStep++;
                    // The first void targets the use made before the top-up and is refused with
                    // the message captured above. The second void is made on the last use.
                    Click(oUsi, "btnStorno_Click");
                };
                Application.Idle += oIdle;
                SelectRow(dgvTessere, "TIPO_OPERAZIONE", "VENDITA");
                Click(oSearch, "btnAllutilizziTessera_Click");
                Application.Idle -= oIdle;
                // Both void attempts ran.
                Assert.Equal(2, nStep);
                Assert.Equal("Dopo questo utilizzo la tessera è stata ricaricata. Impossibile procedere.", cMessaggio);
                // The refused void changed nothing, and voiding the last ticket adds 7.50 back:
                // 10.00 + 7.50 = 17.50.
                Assert.Equal(17.5m, clsTessera.GetSaldoTessera(oConn, oTessera.IdTessera, 1));

                // the balance set by hand, then the search runs again
                oIdle = (s, e) =>
                {
                    frmCambioSaldo oCambio = Application.OpenForms.OfType<frmCambioSaldo>().FirstOrDefault();
                    if (oCambio == null) return;
                    // Unsubscribed before the new balance is entered, so later idle passes leave
                    // any other balance window alone.
                    Application.Idle -= oIdle;
                    oCambio.NuovoSaldo = 3m;
                    Click(oCambio, "btnOK_Click");
                };
                Application.Idle += oIdle;
                Click(oSearch, "btnChangeSaldo_Click");
                // The balance set by hand replaces the 17.50 outright.
                Assert.Equal(3m, clsTessera.GetSaldoTessera(oConn, oTessera.IdTessera, 1));
                WaitFor(() => lblEmptySearch.Text == "Risultati della ricerca");
                Assert.Equal("Risultati della ricerca", lblEmptySearch.Text);

                // the card chosen from the results goes back to the caller
                SelectRow(dgvTessere, "TIPO_OPERAZIONE", "VENDITA");
                Click(oSearch, "btnOperazioniTessera_Click");
                // Choosing a card from the results ends the search window with Abort and exposes
                // the chosen card through TesseraSelectedResult.
                Assert.Equal(DialogResult.Abort, oSearch.DialogResult);
                Assert.Equal(oTessera.IdTessera, oSearch.TesseraSelectedResult.IdTessera);
            }
            finally
            {
                oGuard.Dispose();
                // oIdle may still be null if a failure came before its first assignment; removing
                // null is harmless.
                Application.Idle -= oIdle;
                oSearch.Close();
            }
        }

        [Fact]
        public void CardWindowShowsTheCardReadAtTheDeskAndListsItsUses()
        {
            clsDriverTessera.LocalOracleUser = "CINEMA";
            Assert.True(clsDriverTessera.InitDriver(null, 0), clsDriverTessera.ErrorBorsellino);
            IConnection oConn = clsDriverTessera.Connection;
            clsTessera oTessera = NewCard(oConn, "W", 10m);
            Assert.True(oTessera.UpdateScadenza(DateTime.Now.AddYears(1)));
            Assert.True(oTessera.UpdateEnable(true));
            IConnection oCinema = Open("cinema");
            Assert.True(oTessera.InizioEmissione(clsDriverTessera.IdNegozio));
            Assert.True(oTessera.VenditaBiglietto(oCinema, 42, clsDriverTessera.IdNegozio));
            oTessera.FineEmissione();
            oCinema.Close();

            // the card the desk has read (the reading itself: CardIsSoldToppedUpSpentAndReadByTheManualReader)
            clsDriverTessera.PollingCard = false;
            // Polling is switched off before the card is put on the driver by hand, then loaded
            // from the database.
            clsDriverTessera.Tessera = new clsTessera(oConn, oTessera.IdTessera, 1);
            Assert.True(clsDriverTessera.Tessera.Load());
            frmSingolaTessera oWindow = null;
            EventHandler oIdle = null;
            Timer oGuard = new Timer() { Interval = 20000 };
            oGuard.Tick += (s, e) => { foreach (Form oForm in Application.OpenForms.Cast<Form>().Where(f => f.Modal).ToList()) oForm.Close(); };
            try
            {
                oGuard.Start();
                oWindow = new frmSingolaTessera();
                oWindow.Show();
                usrNumTessera oNumero = Field<usrNumTessera>(oWindow, "usrNumTessera");
                // Waits until the number control shows the card's id, then asserts it, so a
                // timeout fails here.
                WaitFor(() => Field<Label>(oNumero, "lblNumero").Text == oTessera.IdTessera);
                Assert.Equal(oTessera.IdTessera, Field<Label>(oNumero, "lblNumero").Text);
                // 10.00 − 7.50 = 2.50. The expected text is built with the same format string
                // under the current culture, so the decimal separator matches the window's.
                Assert.Equal((2.5m).ToString("###,###,##0.00") + " €", Field<Label>(oNumero, "lblSaldo").Text);

                // its uses: the ticket charged to it
                int nRighe = -1;
                oIdle = (s, e) =>
                {
                    frmDettaglioUtilizzi oUsi = Application.OpenForms.OfType<frmDettaglioUtilizzi>().FirstOrDefault();
                    DataGridView dgvUtilizzi = oUsi == null ? null : Field<DataGridView>(oUsi, "dgvUtilizzi");
                    if (dgvUtilizzi == null || dgvUtilizzi.Rows.Count == 0) return;
                    nRighe = dgvUtilizzi.Rows.Count;
                    // Ending the uses window with Abort once rows are present lets
                    // btnDettagli_Click return; only the count is kept.
                    oUsi.DialogResult = DialogResult.Abort;
                };
                Application.Idle += oIdle;
                Click(oWindow, "btnDettagli_Click");
                // Exactly one row, the single ticket charged to the card.
                Assert.Equal(1, nRighe);
            }
            finally
            {
                oGuard.Dispose();
                Application.Idle -= oIdle;
                // The window is closed through its own exit handler, then any frmTransparentBack
                // forms still open are closed.
                if (oWindow != null) Click(oWindow, "btnExit_Click");
                foreach (Form oForm in Application.OpenForms.OfType<frmTransparentBack>().ToList()) oForm.Close();
            }
        }

        [Fact]
        public void UsesListShowsTheErrorOfAUseItCannotRead()
        {
            clsDriverTessera.LocalOracleUser = "CINEMA";
            Assert.True(clsDriverTessera.InitDriver(null, 0), clsDriverTessera.ErrorBorsellino);
            IConnection oConn = clsDriverTessera.Connection;
            clsTessera oTessera = NewCard(oConn, "N", 10m);
            // a use whose amounts were never written
            oConn.ExecuteNonQuery("insert into B_UTILIZZI_DET (IDUTILIZZO, IDTESSERA, IDTIPO, IDNEGOZIO, TIPO_USO, OPERAZIONE) values (0, :pId, 1, :pNeg, 'B', 'T')", new clsParameters(":pId", oTessera.IdTessera) { new clsParameter(":pNeg", clsDriverTessera.IdNegozio) }, true);
            // Stays null if no message box ever appears, which fails the assertion below.
            string cMessaggio = null;
            frmDettaglioUtilizzi oUsi = new frmDettaglioUtilizzi(oConn, oTessera, true, true, 0);
            EventHandler oIdle = (s, e) =>
            {
                frmMessage oBox = Application.OpenForms.OfType<frmMessage>().FirstOrDefault();
                if (oBox == null) return;
                cMessaggio = Field<Label>(oBox, "lblText").Text;
                oBox.DialogResult = DialogResult.OK;
                // The message box gets OK and the uses window is ended with Abort in the same
                // pass, so ShowDialog returns.
                oUsi.DialogResult = DialogResult.Abort;
            };
            Timer oGuard = new Timer() { Interval = 10000 };
            // If no message appears within 10 s, the window is closed anyway and the test fails on
            // the null message.
            oGuard.Tick += (s, e) => oUsi.Close();
            try
            {
                Application.Idle += oIdle;
                oGuard.Start();
                oUsi.ShowDialog();
                // The expected text is the message decimal.Parse("") throws in this same runtime
                // and culture. The window shows that parse error for the use whose amounts were
                // left empty.
                Assert.Equal(Assert.Throws<FormatException>(() => decimal.Parse("")).Message, cMessaggio);
            }
            finally
            {
                oGuard.Dispose();
                Application.Idle -= oIdle;
                oUsi.Dispose();
            }
        }

        [Fact]
        public void CircuitIsAddedOnceAndDeletedFromItsAdminScreen()
        {
            IConnection oConn = Open("borsellino");
            // Returns the description stored for a circuit code, or null when no circuit has that
            // code.
            Func<string, string> Descrizione = c => oConn.ExecuteQuery("select descrizione from b_circuito where codice_circuito = :c", new clsParameters(":c", c)).Rows.Cast<System.Data.DataRow>().Select(r => r[0].ToString()).FirstOrDefault();
            // Tries "T0", "T1", … "TZ", 36 codes in all, and takes the first one not in use. First
            // throws if all 36 are taken.
            string cCodice = "T" + "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ".First(c => Descrizione("T" + c) == null);
            string cDescr = "Circuito " + DateTime.Now.ToString("HHmmssfff");
            frmCircuito oForm = new frmCircuito(oConn, true);
            var aMessaggi = new System.Collections.Generic.List<string>();
            EventHandler oIdle = (s, e) =>
            {
                frmMessage oBox = Application.OpenForms.OfType<frmMessage>().FirstOrDefault();
                if (oBox == null) return;
                aMessaggi.Add(Field<Label>(oBox, "lblText").Text);
                // Questions ending in '?' are answered Yes and every other message gets OK. All
                // texts are kept in the order they appeared.
                oBox.DialogResult = aMessaggi.Last().EndsWith("?") ? DialogResult.Yes : DialogResult.OK;
            };
            Application.Idle += oIdle;
            try
            {
                oForm.Show();
                // added, then the same code again: refused
                foreach (string cTesto in new[] { cDescr, cDescr + " bis" })
                {
                    // Each round starts a new entry, then types the same code with a different
                    // description before saving.
                    Click(oForm, "btnADD_Click");
                    Field<TextBox>(oForm, "txtCodice").Text = cCodice;
                    Field<TextBox>(oForm, "txtDescr").Text = cTesto;
                    Click(oForm, "btnSAV_Click");
                }
                // The only message shown is the duplicate-code refusal; the first save asked
                // nothing.
                Assert.Equal(new[] { "Codice Circuito Duplicato." }, aMessaggi);
                // The stored description is the first one, so the refused save changed nothing.
                Assert.Equal(cDescr, Descrizione(cCodice));

                // the refused entry discarded, then the circuit chosen in the list and deleted
                Click(oForm, "btnDEL_Click");
                DataGridView dgvCircuiti = Field<DataGridView>(oForm, "dgvCircuiti");
                SelectRow(dgvCircuiti, "CODICE_CIRCUITO", cCodice);
                // With the circuit selected, delete asks for confirmation. The handler answers
                // Yes, so the row is removed.
                Click(oForm, "btnDEL_Click");
                Assert.Equal("Eliminare il circuito selezionato ?", aMessaggi.Last());
                Assert.Null(Descrizione(cCodice));
            }
            finally
            {
                Application.Idle -= oIdle;
                oForm.Close();
                oConn.Close();
            }
        }

        [Fact]
        public void ShopConfigurationListsTheCinemasTicketTypes()
        {
            IConnection oConn = Open("borsellino");
            IConnection oCinema = Open("cinema");
            // Deleted before the insert so that a row left by an interrupted run does not block
            // it; the finally block removes it again.
            oCinema.ExecuteNonQuery("delete from TIPO_BIGLIETTO where IDTIPOBIGL = 9420", true);
            oCinema.ExecuteNonQuery("insert into TIPO_BIGLIETTO (IDTIPOBIGL, DESCR) values (9420, 'Intero 003')", true);
            frmNegozi oForm = new frmNegozi(oConn, true);
            var aMessaggi = new System.Collections.Generic.List<string>();
            string[] aTipi = null;
            string cCinema = null;
            EventHandler oIdle = (s, e) =>
            {
                frmMessage oBox = Application.OpenForms.OfType<frmMessage>().FirstOrDefault();
                if (oBox != null) { aMessaggi.Add(Field<Label>(oBox, "lblText").Text); oBox.DialogResult = DialogResult.OK; return; }
                frmTipiBigliettoBorsellino oTipi = Application.OpenForms.OfType<frmTipiBigliettoBorsellino>().FirstOrDefault();
                // The ticket-type window is read only once, while aTipi is still null, then closed
                // through its exit handler.
                if (oTipi == null || aTipi != null) return;
                aTipi = Field<CheckedListBox>(oTipi, "chkListTipoBigl").Items.Cast<object>().Select(o => o.ToString()).ToArray();
                cCinema = Field<Label>(oTipi, "lblDescCinema").Text;
                Click(oTipi, "btnEXIT_Click");
            };
            Application.Idle += oIdle;
            try
            {
                oForm.Show();
                // the shop (this one, on the cinema database): Configura...
                SelectRow(Field<DataGridView>(oForm, "dgvNegozi"), "IDNEGOZIO", "1");
                Assert.True(Field<Button>(oForm, "btnConNegozio").Enabled);
                Click(oForm, "btnConNegozio_Click");
                // No message box appeared while the configuration window opened.
                Assert.Empty(aMessaggi);
                Assert.NotNull(aTipi);
                // The list includes the ticket type inserted above. The label above the list must
                // equal the cinema's company name followed by two spaces and "Negozio: 1".
                Assert.Contains(aTipi, t => t.Contains("Intero 003"));
                // the cinema's name and this shop's code above the list
                Assert.Equal(oCinema.ExecuteQuery("select RAG_SOC from DATIFISSI").Rows[0][0] + "  Negozio: 1", cCinema);
            }
            finally
            {
                Application.Idle -= oIdle;
                oForm.Close();
                oCinema.ExecuteNonQuery("delete from TIPO_BIGLIETTO where IDTIPOBIGL = 9420", true);
                oCinema.Close();
                oConn.Close();
            }
        }

        [Fact]
        public void CardTypeNeedsADescriptionIsAddedAndDeletedFromItsAdminScreen()
        {
            IConnection oConn = Open("borsellino");
            string cDescr = "Tipo " + DateTime.Now.ToString("HHmmssfff");
            Func<int> Righe = () => oConn.ExecuteQuery("select idtipo from b_tipo_tessera where descrizione = :d", new clsParameters(":d", cDescr)).Rows.Count;
            frmTipoTessera oForm = new frmTipoTessera(oConn, true);
            var aMessaggi = new System.Collections.Generic.List<string>();
            EventHandler oIdle = (s, e) =>
            {
                frmMessage oBox = Application.OpenForms.OfType<frmMessage>().FirstOrDefault();
                if (oBox == null) return;
                aMessaggi.Add(Field<Label>(oBox, "lblText").Text);
                oBox.DialogResult = aMessaggi.Last().EndsWith("?") ? DialogResult.Yes : DialogResult.OK;
            };
            Application.Idle += oIdle;
            try
            {
                oForm.Show();
                Click(oForm, "btnADD_Click");
                // A new entry gets the first circuit and tipology "TST", but no description yet.
                Field<ComboBox>(oForm, "cmbCIRCUITO").SelectedIndex = 0;
                Field<TextBox>(oForm, "txtTipology").Text = "TST";
                Click(oForm, "btnSAV_Click");
                // Saving without a description shows only this message and writes nothing.
                Assert.Equal(new[] { "Indicare la Descrizione della tipologia di tessera." }, aMessaggi);
                Field<TextBox>(oForm, "txtDescr").Text = cDescr;
                Click(oForm, "btnSAV_Click");
                // With the description filled in, the same entry saves as exactly one row.
                Assert.Equal(1, Righe());

                SelectRow(Field<DataGridView>(oForm, "dgvTIPO_TESSERA"), "DESCRIZIONE", cDescr);
                Click(oForm, "btnDEL_Click");
                // The delete confirmation ends with the description and " ?", and the handler
                // answers it Yes.
                Assert.EndsWith(cDescr + " ?", aMessaggi.Last());
                Assert.Equal(0, Righe());
            }
            finally
            {
                Application.Idle -= oIdle;
                oForm.Close();
                oConn.Close();
            }
        }

        [Fact]
        public void CardTypeSavedAgainFromItsAdminScreenKeepsItsTipology()
        {
            IConnection oConn = Open("borsellino");
            string cDescr = "Tipo " + DateTime.Now.ToString("HHmmssfff");
            // Reads the tipology of the first row with this description; Rows[0] throws if no row
            // exists.
            Func<object> Tipology = () => oConn.ExecuteQuery("select tipology from b_tipo_tessera where descrizione = :d", new clsParameters(":d", cDescr)).Rows[0][0];
            frmTipoTessera oForm = new frmTipoTessera(oConn, true);
            try
            {
                oForm.Show();
                Click(oForm, "btnADD_Click");
                Field<ComboBox>(oForm, "cmbCIRCUITO").SelectedIndex = 0;
                Field<TextBox>(oForm, "txtTipology").Text = "TST";
                Field<TextBox>(oForm, "txtDescr").Text = cDescr;
                Click(oForm, "btnSAV_Click");
                Assert.Equal("TST", Tipology());

                // the type chosen in the list and saved again as it stands
                SelectRow(Field<DataGridView>(oForm, "dgvTIPO_TESSERA"), "DESCRIZIONE", cDescr);
                Click(oForm, "btnSAV_Click");
                // Saving the selected type again, unchanged, keeps tipology "TST".
                Assert.Equal("TST", Tipology());
            }
            finally
            {
                oForm.Close();
                // The type is deleted by description in finally, since this test never deletes it
                // through the screen.
                oConn.ExecuteNonQuery("delete from b_tipo_tessera where descrizione = :d", new clsParameters(":d", cDescr), true);
                oConn.Close();
            }
        }

        [Fact]
        public void ReaderFocusIsHandedOffOverTheLoopback()
        {
            BorsellinoCOM.AxBorsellinoCOM oDesk = new BorsellinoCOM.AxBorsellinoCOM();
            try
            {
                oDesk.ApplicationId = "EVBOX";
                // The desk's own application id is set first, then given the reader focus; the
                // call answers "TRUE".
                Assert.Equal("TRUE", oDesk.SetApplicationFocusId("EVBOX"));
                clsDriverTessera.PollingCard = true;
                // The desk's listener port is taken from the CHECK_LISTENER reply, as in
                // TwoDesksFindEachOtherOnTheLoopback.
                int nPort = int.Parse(Ask("CHECK_LISTENER", 11000).Substring(7).Split(';')[0]);

                // another desk takes the reader: this one stops polling and says it released it
                Assert.Equal("#VALID#SET_FOCUS_APPLICATION=EVBAR;RELEASED_FOCUS=EVBOX", ClasseConnessioneSocketBorsellino.SendMessageToServer("SET_FOCUS_APPLICATION=EVBAR", nPort));
                // Handing the focus to "EVBAR" stops card polling on this desk, and the reply
                // names "EVBOX" as the application that released it.
                Assert.False(clsDriverTessera.PollingCard);
                Assert.Equal("EVBAR", oDesk.ApplicationFocusId);
                // and gives it back
                Assert.Equal("#VALID#OK", ClasseConnessioneSocketBorsellino.SendMessageToServer("RESTORE_FOCUS_APPLICATION=EVBOX", nPort));
                // Restoring the focus to "EVBOX" turns polling back on and sets the focus id back.
                Assert.True(clsDriverTessera.PollingCard);
                Assert.Equal("EVBOX", oDesk.ApplicationFocusId);
            }
            finally
            {
                // Closed in finally, so port 11000 is free for the next test.
                oDesk.ChiudiBorsellino();
            }
        }
    }
}
