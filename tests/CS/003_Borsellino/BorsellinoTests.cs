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

    [Collection("Borsellino")]
    public class BorsellinoTests
    {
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
            EventHandler oIdle = null;
            oIdle = (s, e) =>
            {
                frmCaptureIdTessera oForm = Application.OpenForms.OfType<frmCaptureIdTessera>().FirstOrDefault();
                if (oForm != null)
                {
                    Application.Idle -= oIdle;
                    oForm.IdTessera = IdTessera;
                    oForm.DialogResult = DialogResult.OK;
                }
            };
            Application.Idle += oIdle;
        }

        [Fact]
        public void CardIsSoldToppedUpSpentAndReadByTheManualReader()
        {
            clsDriverTessera.LocalOracleUser = "CINEMA";
            Assert.True(clsDriverTessera.InitDriver(null, 0), clsDriverTessera.ErrorBorsellino);
            Assert.NotNull(clsDriverTessera.GetCardReaderManual());
            IConnection oConn = clsDriverTessera.Connection;

            // sell a new card, top it up, charge a cinema ticket (sale 42: 7.50) to it
            string cId = "T" + DateTime.Now.ToString("HHmmssfff");
            clsTessera oTessera = new clsTessera(oConn, cId, 1);
            oTessera.Tipology = "STD";
            oTessera.PIN = "1234";
            oTessera.IdNegozioIns = oTessera.IdNegozioAgg = clsDriverTessera.IdNegozio;
            Assert.True(oTessera.Create());
            oTessera.ModPag = new clsModPag(0, "CONTANTI");
            oTessera.DataAgg = DateTime.Now;
            oTessera.DataScad = DateTime.Now.AddYears(1);
            Assert.True(oTessera.Vendita());
            clsRicarica oRicarica = clsRicarica.Create(oConn, oTessera, "V", 20m, 0, false);
            Assert.NotNull(oRicarica);
            Assert.Equal(20m, oTessera.Saldo);

            IConnection oCinema = Open("cinema");
            Assert.True(oTessera.InizioEmissione(clsDriverTessera.IdNegozio));
            Assert.True(oTessera.VenditaBiglietto(oCinema, 42, clsDriverTessera.IdNegozio));
            oTessera.FineEmissione();
            Assert.Equal(12.5m, clsTessera.GetSaldoTessera(oConn, cId, 1));

            // the card read at the desk: typed into the manual reader, then one polling pass
            clsDriverTessera.Tessera = null;
            TypeCardId(cId);
            clsDriverTessera.GetCardReaderManual().ForceReadCardInfo();
            clsDriverTessera.LetturaTessera();
            Assert.NotNull(clsDriverTessera.Tessera);
            Assert.Equal(cId, clsDriverTessera.Tessera.IdTessera);
            Assert.Equal(12.5m, clsDriverTessera.Tessera.Saldo);

            // void the ticket charge, then the top-up: the card is back to 0
            int nIdUtilizzo = clsTessera.GetMaxIdOperazione(oConn, cId, 1);
            Assert.True(oTessera.StornoUtilizzo(nIdUtilizzo));
            Assert.Equal(20m, clsTessera.GetSaldoTessera(oConn, cId, 1));
            Assert.True(clsRicarica.MakeStorno(oConn, clsRicarica.GetRicaricaFromIdoperazione(oConn, oRicarica.IdOperazione), 1, 1, "Cassa 1", 0, "", "B"));
            Assert.Equal(0m, clsTessera.GetSaldoTessera(oConn, cId, 1));
            Assert.False(clsRicarica.MakeStorno(oConn, clsRicarica.GetRicaricaFromIdoperazione(oConn, oRicarica.IdOperazione), 1, 1, "Cassa 1", 0, "", "B"));
            oCinema.Close();
        }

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
            oTessera.InizioEmissione(1);
            Assert.False(oTessera.VenditaBiglietto(oCinema, 42, 1));
            oTessera.FineEmissione();
            oCinema.Close();
            Assert.Equal(5m, clsTessera.GetSaldoTessera(oConn, cId, 1));
        }

        [Fact]
        public void ChipReaderReadsABlankCardOnTheStandIn()
        {
            string cCard = System.IO.Path.GetTempFileName();
            System.IO.File.WriteAllBytes(cCard, Enumerable.Repeat((byte)0xFF, 259).Concat(new byte[] { 3 }).ToArray());
            Environment.SetEnvironmentVariable("BLUMEM_CARD", cCard);
            try
            {
                clsBluDriveOneCardReaderVELVITOR oReader = new clsBluDriveOneCardReaderVELVITOR();
                Assert.True(oReader.InitChipCardReaderName());
                Assert.Contains("BLUTRONICS BLUDRIVE II", oReader.ReaderName);
                Assert.True(oReader.Connect(), oReader.LastError == null ? "" : oReader.LastError.ToString());
                Assert.True(oReader.ReadCardInfo());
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
        public void CardSearchAndAdminScreensOpenOnTheCardDatabase()
        {
            IConnection oConn = Open("borsellino");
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
            BorsellinoCOM.AxBorsellinoCOM oDesk1 = new BorsellinoCOM.AxBorsellinoCOM();
            try
            {
                string cCheck = Ask("CHECK_LISTENER", 11000);
                Assert.StartsWith("#VALID#", cCheck);
                int nPort1 = int.Parse(cCheck.Substring(7).Split(';')[0]);

                BorsellinoCOM.AxBorsellinoCOM oDesk2 = new BorsellinoCOM.AxBorsellinoCOM();
                try
                {
                    string cOthers = ClasseConnessioneSocketBorsellino.SendMessageToServer("GET_OTHER_LISTENERS", nPort1);
                    Assert.Equal("#VALID#" + (nPort1 + 1).ToString() + ";", cOthers);
                    Assert.StartsWith("#VALID#" + (nPort1 + 1).ToString(), Ask("CHECK_LISTENER", nPort1 + 1));
                }
                finally
                {
                    oDesk2.ChiudiBorsellino();
                }
                Assert.Equal("#VALID#", ClasseConnessioneSocketBorsellino.SendMessageToServer("GET_OTHER_LISTENERS", nPort1));
            }
            finally
            {
                oDesk1.ChiudiBorsellino();
            }
        }

        /// <summary>A new card, sold and topped up with the given amount.</summary>
        private static clsTessera NewCard(IConnection oConn, string cPrefix, decimal nRicarica)
        {
            clsTessera oTessera = new clsTessera(oConn, cPrefix + DateTime.Now.ToString("HHmmssfff"), 1);
            oTessera.Tipology = "STD";
            oTessera.PIN = "1234";
            oTessera.IdNegozioIns = oTessera.IdNegozioAgg = clsDriverTessera.IdNegozio;
            oTessera.DescCassaAgg = "Cassa 1";
            oTessera.DescOperatoreAgg = oTessera.TipoCassaAgg = "";
            Assert.True(oTessera.Create());
            Assert.NotNull(clsRicarica.Create(oConn, oTessera, "V", nRicarica, 0, false));
            return oTessera;
        }

        [Fact]
        public void CardPaysAReceiptTakesOverAnotherBalanceChangesPinIsDisabledAndListsItsUses()
        {
            clsDriverTessera.LocalOracleUser = "CINEMA";
            Assert.True(clsDriverTessera.InitDriver(null, 0), clsDriverTessera.ErrorBorsellino);
            IConnection oConn = clsDriverTessera.Connection;
            clsTessera oTessera = NewCard(oConn, "R", 10m);

            // a till receipt of 4.00 paid from the card; one of 100.00 is refused
            IConnection oEvo = Open("evolution");
            int nIdPag = 0;
            foreach (decimal nImporto in new[] { 4m, 100m })
            {
                // ids from the sequences the till takes them from, so that no later document collides
                int nIdDoc = Convert.ToInt32(((System.Data.DataTable)oEvo.ExecuteQuery("select SEQ_IDDOC.NEXTVAL as id from dual")).Rows[0]["id"]);
                nIdPag = Convert.ToInt32(((System.Data.DataTable)oEvo.ExecuteQuery("select SEQ_IDPAG.NEXTVAL as id from dual")).Rows[0]["id"]);
                oEvo.ExecuteNonQuery("insert into documenti (iddoc, idtip_doc, importo, perc_sconto, val_sconto, importo_scontato) values (:pId, 10, :pImp, 0, 0, :pImp)", new clsParameters(":pId", nIdDoc) { new clsParameter(":pImp", nImporto) }, true);
                oEvo.ExecuteNonQuery("insert into pagamenti (idpag, iddoc, idscad, importo, data_pagamento) values (:pId, :pDoc, 1, :pImp, sysdate)", new clsParameters(":pId", nIdPag) { new clsParameter(":pDoc", nIdDoc), new clsParameter(":pImp", nImporto) }, true);
                Assert.True(oTessera.InizioEmissioneEvolution(clsDriverTessera.IdNegozio));
                Assert.Equal(nImporto == 4m, oTessera.PagaScontrino(oEvo, nIdPag));
                oTessera.FineEmissioneEvolution();
            }
            oEvo.Close();
            Assert.Equal(6m, clsTessera.GetSaldoTessera(oConn, oTessera.IdTessera, 1));

            // its last use: the receipt payment, 4.00 out of 10.00
            clsUtilizzoDettaglio oUso = clsUtilizzoDettaglio.GetUtilizzoDettaglio(oConn, clsTessera.GetMaxIdOperazione(oConn, oTessera.IdTessera, 1));
            Assert.Equal("P", oUso.Operazione);
            Assert.Equal(4m, oUso.Valore);
            Assert.Equal(10m, oUso.SaldoPrecedente);

            // the balance of an old card (3.00) moves onto this one; the old card is emptied and disabled
            clsTessera oVecchia = NewCard(oConn, "O", 3m);
            oTessera.TransferIdTessera = oVecchia.IdTessera;
            oTessera.TransferIdTipo = 1;
            Assert.True(oTessera.UpdateTransfer());
            Assert.Equal(9m, oTessera.Saldo);
            Assert.True(oVecchia.Load());
            Assert.Equal(0m, oVecchia.Saldo);
            Assert.False(oVecchia.Enabled);

            // a new PIN, then disabled and enabled again
            oTessera.PIN = "4321";
            Assert.True(clsTessera.SavePin(oConn, oTessera));
            Assert.True(oTessera.UpdateEnable(false));
            clsTessera oLetta = new clsTessera(oConn, oTessera.IdTessera, 1);
            Assert.True(oLetta.Load());
            Assert.Equal("4321", oLetta.PIN);
            Assert.False(oLetta.Enabled);
            Assert.True(oTessera.UpdateEnable(true));
            Assert.True(oLetta.Load());
            Assert.True(oLetta.Enabled);
            Assert.False(clsTessera.SavePin(oConn, new clsTessera(oConn, "NONESISTE", 1) { PIN = "1" }));

            // printed through the report: the printer chosen, then the preview of the card and its movements
            PrintPreviewDialog oPreview = new PrintPreviewDialog();
            EventHandler oIdle = null;
            oIdle = (s, e) =>
            {
                Form oOpen = Application.OpenForms.Cast<Form>().LastOrDefault(f => f is frmSelezioneStampante || f == oPreview);
                if (oOpen is frmSelezioneStampante) oOpen.DialogResult = DialogResult.OK;
                else if (oOpen != null) { Application.Idle -= oIdle; oOpen.Close(); }
            };
            Application.Idle += oIdle;
            ClassiStampeBorsellino.StampaTessera(oConn, oTessera.IdTessera, 1, oPreview, null);
            Application.Idle -= oIdle;
            Assert.IsType<daReport.DaPrintDocument>(oPreview.Document);
            string cPdf = System.IO.Path.GetTempFileName();
            ((daReport.DaPrintDocument)oPreview.Document).PdfFileName = cPdf;
            Assert.True(new System.IO.FileInfo(cPdf).Length > 0);
            System.IO.File.Delete(cPdf);
            oPreview.Dispose();
        }

        [Fact]
        public void ReaderFocusIsHandedOffOverTheLoopback()
        {
            BorsellinoCOM.AxBorsellinoCOM oDesk = new BorsellinoCOM.AxBorsellinoCOM();
            try
            {
                oDesk.ApplicationId = "EVBOX";
                Assert.Equal("TRUE", oDesk.SetApplicationFocusId("EVBOX"));
                clsDriverTessera.PollingCard = true;
                int nPort = int.Parse(Ask("CHECK_LISTENER", 11000).Substring(7).Split(';')[0]);

                // another desk takes the reader: this one stops polling and says it released it
                Assert.Equal("#VALID#SET_FOCUS_APPLICATION=EVBAR;RELEASED_FOCUS=EVBOX", ClasseConnessioneSocketBorsellino.SendMessageToServer("SET_FOCUS_APPLICATION=EVBAR", nPort));
                Assert.False(clsDriverTessera.PollingCard);
                Assert.Equal("EVBAR", oDesk.ApplicationFocusId);
                // and gives it back
                Assert.Equal("#VALID#OK", ClasseConnessioneSocketBorsellino.SendMessageToServer("RESTORE_FOCUS_APPLICATION=EVBOX", nPort));
                Assert.True(clsDriverTessera.PollingCard);
                Assert.Equal("EVBOX", oDesk.ApplicationFocusId);
            }
            finally
            {
                oDesk.ChiudiBorsellino();
            }
        }
    }
}
