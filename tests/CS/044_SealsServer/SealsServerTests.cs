/*
 * Runs the seal server against the database and the card folder, then checks its replies and the
 * rows it leaves behind. Helpers add fresh sales and subscriptions by copying sale 42. Seals polls
 * smart_vendite because rows may appear only after the reply. A request is a head of client id
 * "001", password "CASSA001" and a three-digit command, followed by the data. The server echoes
 * the head with "000" when it acts and "001" when it refuses, and voids a seal whose confirmation
 * never comes. The last tests check the admin form and the client and till settings through
 * OracleLib.
 */
using System;
using System.Data;
using System.IO;
using System.Linq;
using System.Threading;
using Priradex.Data;
using SealsServer;
using SealsServer.Oracle;
using SIAELib.SmartCardLibrary;
using System.Security.Cryptography.X509Certificates;
using Tests.SIAE;
using Xunit;

namespace Tests.Seals
{
    /// <summary>
    /// Joins the card collection, so these tests never run in parallel with the library tests that
    /// reset the same card.
    /// </summary>
    [Collection("SIAE card")]
    public class SealsServerTests
    {
        [Fact]
        public void Server_AnswersChecksOnlyForAKnownClientWithItsPassword()
        {
            using (new SealsServerProcess(false))
            {
                // The known client with its password gets its head echoed with "000" for each of
                // these commands.
                Assert.Equal("001CASSA001666000", SealsServerProcess.Ask("001CASSA001666"));
                Assert.Equal("001CASSA001606000", SealsServerProcess.Ask("001CASSA001606"));
                Assert.Equal("001CASSA001555000", SealsServerProcess.Ask("001CASSA001555"));
                // A wrong client id or a wrong password gets only "666" back, with no head echoed.
                Assert.Equal("666", SealsServerProcess.Ask("002CASSA001666"));
                Assert.Equal("666", SealsServerProcess.Ask("001CASSA999666"));
                // A request shorter than a head is still answered, with fourteen zeros.
                Assert.Equal("00000000000000", SealsServerProcess.Ask("666"));
            }
        }

        [Fact]
        public void TlsListener_AcceptsOnlyClientsOfItsCA()
        {
            using (new SealsServerProcess(true))
            {
                // client.pfx comes from the card folder that setup.sh fills; its password is
                // "test".
                var client = new X509Certificate2(Path.Combine(SiaeCard.Dir, "client.pfx"), "test");
                Assert.Equal("001CASSA001666000", SealsServerProcess.Ask("001CASSA001666", SealsServerProcess.TlsPort, client));
                // Without a client certificate the handshake or the read fails, so Ask throws.
                Assert.ThrowsAny<Exception>(() => SealsServerProcess.Ask("001CASSA001666", SealsServerProcess.TlsPort));
                // After rejecting one client, the listener still serves a client that has a
                // certificate.
                Assert.Equal("001CASSA001666000", SealsServerProcess.Ask("001CASSA001666", SealsServerProcess.TlsPort, client));
            }
        }

        /// <summary>A new box-office sale under a fresh IDVEND: a copy of the stand-in's sale 42 (and of its transaction row).</summary>
        static string NewSale(OracleLib db, bool withTransaction = true)
        {
            // The next IDVEND is max + 1, so each call takes a number not used before, even on a
            // database kept from earlier runs.
            long id = Convert.ToInt64(db.connCinema.ExecuteQuery("select max(idvend) + 1 as id from vendite").Rows[0]["id"]);
            var p = new clsParameters(":id", id);
            // Copies sale 42's event, ticket, seat and currency, and stamps the emission date with
            // the current time.
            db.connCinema.ExecuteNonQuery("insert into vendite (idvend, idcalend, idbiglietto, tipo, idposto, prevenduto, valuta, data_emi) select :id, idcalend, idbiglietto, tipo, idposto, prevenduto, valuta, sysdate from vendite where idvend = 42", p, true);
            // With false the sale has no transaction row, and the server then refuses to seal it.
            if (withTransaction)
                db.connCinema.ExecuteNonQuery("insert into transaction (idvend, idtransaction, idsessione, data_trans, app_code_category, app_code, digitale_tradizionale, codice_supporto_identificativo, descr_supporto_identificativo, identificativo_supporto) select :id, (select max(idtransaction) + 1 from transaction), idsessione, sysdate, app_code_category, app_code, digitale_tradizionale, codice_supporto_identificativo, descr_supporto_identificativo, identificativo_supporto from transaction where idvend = 42", p, true);
            // Padded to eight digits, e.g. 1234 becomes "00001234", the form that requests and
            // replies carry.
            return id.ToString("00000000");
        }

        /// <summary>The sale's seal rows (TIPO V emission, A void), waiting up to 5 s for the count expected.</summary>
        static DataRow[] Seals(OracleLib db, string idvend, int expected)
        {
            DataRow[] rows = null;
            // Sleeps 100 ms after each query, for at most 50 queries. An expected count of 0 stops
            // after the first query, and a short result is still returned so the caller's assert
            // fails on it.
            for (int i = 0; i < 50 && (rows == null || rows.Length < expected); i++, Thread.Sleep(100))
                rows = db.connCinema.ExecuteQuery("select tipo, sigillo from smart_vendite where idvend = :id order by num_prog", new clsParameters(":id", long.Parse(idvend))).Select();
            return rows;
        }

        static OracleLib Db()
        {
            var db = new OracleLib();
            // Opens the cinema and fiscal connections; the tests also run their lta, log and
            // settings queries on connWtic.
            db.openConnectionCinema();
            db.openConnectionFiscale();
            return db;
        }

        [Fact]
        public void TicketSale_IsSealedOnTheDesksConfirmationAndItsRefundVoidsIt()
        {
            OracleLib db = Db();
            // Three sales: one sealed and refunded, one left unconfirmed, and one without a
            // transaction row.
            string sold = NewSale(db), unconfirmed = NewSale(db), noTransaction = NewSale(db, false);
            using (new SealsServerProcess(false))
            {
                // Command 001 seals the sale. The reply is the head, "000" and the IDVEND, and the
                // confirmation keeps the seal.
                Assert.Equal("001CASSA001001000" + sold, SealsServerProcess.Ask("001CASSA001001" + sold, confirmation: "001CASSA001001000"));
                DataRow[] seals = Seals(db, sold, 1);
                Assert.Equal("V", seals.Single()["tipo"]);
                // A seal is 16 characters long.
                Assert.Equal(16, seals[0]["sigillo"].ToString().Length);
                // Sealing the same sale a second time is refused with "001".
                Assert.Equal("001CASSA001001001" + sold, SealsServerProcess.Ask("001CASSA001001" + sold));

                // Command 002 refunds the sale and writes a voiding seal as its second row.
                Assert.Equal("001CASSA001002000" + sold, SealsServerProcess.Ask("001CASSA001002" + sold, confirmation: "001CASSA001002000"));
                seals = Seals(db, sold, 2);
                Assert.Equal("A", seals[1]["tipo"]);
                // The lta row holds both seals and is marked "AT", and the transaction log holds
                // two rows for the sale.
                DataRow lta = db.connWtic.ExecuteQuery("select stato_titolo, sigillo, sigillo_annullamento from lta where idvend = :id", new clsParameters(":id", long.Parse(sold))).Rows[0];
                Assert.Equal("AT", lta["stato_titolo"]);
                Assert.Equal(seals[0]["sigillo"], lta["sigillo"]);
                Assert.Equal(seals[1]["sigillo"], lta["sigillo_annullamento"]);
                Assert.Equal(2m, Convert.ToDecimal(db.connWtic.ExecuteQuery("select count(*) as n from log_transazioni where idvend = :id", new clsParameters(":id", long.Parse(sold))).Rows[0]["n"]));
                // A second refund is refused.
                Assert.Equal("001CASSA001002001" + sold, SealsServerProcess.Ask("001CASSA001002" + sold));

                // a desk that leaves without confirming gets its seal voided; no transaction row, no seal; no sale, no refund
                Assert.Equal("001CASSA001001000" + unconfirmed, SealsServerProcess.Ask("001CASSA001001" + unconfirmed));
                // No confirmation arrived, so the server voids the seal it had written.
                Assert.Equal(new object[] { "V", "A" }, Seals(db, unconfirmed, 2).Select(r => r["tipo"]).ToArray());
                // The sale without a transaction row is refused and gets no seal, so its refund is
                // refused too.
                Assert.Equal("001CASSA001001001" + noTransaction, SealsServerProcess.Ask("001CASSA001001" + noTransaction));
                Assert.Empty(Seals(db, noTransaction, 0));
                Assert.Equal("001CASSA001002001" + noTransaction, SealsServerProcess.Ask("001CASSA001002" + noTransaction));
            }
        }

        [Theory]
        [InlineData(10)]
        [InlineData(0)]
        public void LtaTicketData_OfAnEntertainmentEventHasTheVatOfItsSale(int iva)
        {
            // a sale on a copy of event 1 that is entertainment (SI = I) at 10% VAT (0 takes its event type's 10%): 7.50 holds 0.68 VAT
            OracleLib db = Db();
            string sold = NewSale(db);
            // A new calendario row copies event 1 with SI set to 'I'. The sale is moved onto it,
            // and its VAT rate goes into iva_intrattenimento.
            long idcalend = Convert.ToInt64(db.connCinema.ExecuteQuery("select max(idcalend) + 1 as id from calendario").Rows[0]["id"]);
            db.connCinema.ExecuteNonQuery("insert into calendario (idcalend, data_ora, idpacchetto, idsala, te, si, organizzatore, modifica) select :c, data_ora, idpacchetto, idsala, te, 'I', organizzatore, modifica from calendario where idcalend = 1", new clsParameters(":c", idcalend), true);
            db.connCinema.ExecuteNonQuery("insert into iva_intrattenimento (idcalend, iva) values (:c, :iva)", new clsParameters(":c", idcalend) { new clsParameter(":iva", iva) }, true);
            db.connCinema.ExecuteNonQuery("update vendite set idcalend = :c where idvend = :id", new clsParameters(":c", idcalend) { new clsParameter(":id", long.Parse(sold)) }, true);
            string errorMessage = "";
            int errorCode = 0;
            var sale = new SealsServer.Models.cTicket();
            var lta = new SealsServer.Models.cTicket();
            Assert.True(db.getTicketSellData(db.connCinema, long.Parse(sold), sale, ref errorMessage, ref errorCode), errorMessage);
            Assert.True(db.getLtaTicketData(db.connCinema, long.Parse(sold), lta, ref errorMessage, ref errorCode), errorMessage);
            // Amounts are in cents: 750 × 10 / 110 = 68.18, which gives 68.
            Assert.Equal(68, sale.IVARelativaImportoTitolo);
            // The LTA reader must give the same four amounts as the sale reader for the same
            // IDVEND.
            Assert.Equal(new[] { sale.ImponibilePerImpostaIntrattenimenti, sale.IVARelativaImportoTitolo, sale.CorrispettivoPrevendita, sale.IVARelativaPrevendita },
                         new[] { lta.ImponibilePerImpostaIntrattenimenti, lta.IVARelativaImportoTitolo, lta.CorrispettivoPrevendita, lta.IVARelativaPrevendita });
        }

        [Fact]
        public void InvoiceTicket_IsSealedOnceAndVoided()
        {
            OracleLib db = Db();
            string sold = NewSale(db);
            using (new SealsServerProcess(false))
            {
                // Invoice tickets use command 009 to seal and 010 to void; a second seal is
                // refused here too.
                Assert.Equal("001CASSA001009000" + sold, SealsServerProcess.Ask("001CASSA001009" + sold, confirmation: "001CASSA001009000"));
                Assert.Equal("V", Seals(db, sold, 1).Single()["tipo"]);
                Assert.Equal("001CASSA001009001" + sold, SealsServerProcess.Ask("001CASSA001009" + sold));
                Assert.Equal("001CASSA001010000" + sold, SealsServerProcess.Ask("001CASSA001010" + sold, confirmation: "001CASSA001010000"));
                Assert.Equal(new object[] { "V", "A" }, Seals(db, sold, 2).Select(r => r["tipo"]).ToArray());
            }
        }

        [Fact]
        public void Reader_TakenByADeskSealsNothingUntilItIsHookedBack()
        {
            OracleLib db = Db();
            string sale = NewSale(db);
            using (new SealsServerProcess(false))
            {
                // Command 999 takes the reader for the desk and replies "0000" after the head; a
                // second take is refused.
                Assert.Equal("001CASSA0019990000", SealsServerProcess.Ask("001CASSA001999"));
                Assert.Equal("001CASSA001999001", SealsServerProcess.Ask("001CASSA001999"));
                // While the reader is taken, a sale gets no reply at all, so Ask returns "" and no
                // seal row is written.
                Assert.Equal("", SealsServerProcess.Ask("001CASSA001001" + sale));
                Assert.Empty(Seals(db, sale, 0));
                // Command 998 hooks the reader back, and the same sale is then sealed as usual.
                Assert.Equal("001CASSA0019980000", SealsServerProcess.Ask("001CASSA001998"));
                Assert.Equal("001CASSA001998001", SealsServerProcess.Ask("001CASSA001998"));
                Assert.Equal("001CASSA001001000" + sale, SealsServerProcess.Ask("001CASSA001001" + sale, confirmation: "001CASSA001001000"));
                Assert.Equal("V", Seals(db, sale, 1).Single()["tipo"]);
            }
        }

        /// <summary>
        /// A subscription/voucher sold at the box office under a fresh IDVEND (with its transaction row);
        /// its tex id is its IDVEND, its code "AB" and the IDVEND's last 6 digits.
        /// </summary>
        static string NewSubscription(OracleLib db, string turno = "L")
        {
            // The subscription is built on a normal sale, so it has a transaction row too.
            string id = NewSale(db);
            // Fixes 5 events, a 90-day validity and the amounts; turno sets tipo_turno, "L" by
            // default.
            db.connCinema.ExecuteNonQuery("insert into smart_tessere (idvend, idtex, tipo_turno, numero_eventi, validita, codice_abbonamento, cf_organizzatore, num_prog_abb, rateo, iva_rateo, rateo_imp_intr, causale_or, corrispettivotitolo, corrispettivoprevendita, ivatitolo, ivaprevendita, tipo_titolo, data_emi, tipo_iva) values (:id, :id, :turno, 5, sysdate + 90, :code, '01234567890', :id, 6, 0.55, 0, ' ', 30, 0, 2.73, 0, 'A1', sysdate, 'N')", new clsParameters(":id", long.Parse(id)) { new clsParameter(":turno", turno), new clsParameter(":code", "AB" + id.Substring(2)) }, true);
            return id;
        }

        [Fact]
        public void SubscriptionAndVoucher_AreSealedOnceAndVoided()
        {
            OracleLib db = Db();
            // Each seal and void pair, 005/006 and then 007/008, gets a subscription of its own.
            using (new SealsServerProcess(false))
                foreach (var codes in new[] { new[] { "005", "006" }, new[] { "007", "008" } })
                {
                    string sold = NewSubscription(db);
                    Assert.Equal("001CASSA001" + codes[0] + "000" + sold, SealsServerProcess.Ask("001CASSA001" + codes[0] + sold, confirmation: "001CASSA001" + codes[0] + "000"));
                    Assert.Equal("V", Seals(db, sold, 1).Single()["tipo"]);
                    Assert.Equal("001CASSA001" + codes[0] + "001" + sold, SealsServerProcess.Ask("001CASSA001" + codes[0] + sold));
                    Assert.Equal("001CASSA001" + codes[1] + "000" + sold, SealsServerProcess.Ask("001CASSA001" + codes[1] + sold, confirmation: "001CASSA001" + codes[1] + "000"));
                    Assert.Equal(new object[] { "V", "A" }, Seals(db, sold, 2).Select(r => r["tipo"]).ToArray());
                }
        }

        [Fact]
        public void TicketOnASubscription_IsSealedOnceAndVoided()
        {
            OracleLib db = Db();
            string tex = NewSubscription(db), sold = NewSale(db);
            // Ticket data is the sale's IDVEND, the subscription's last six digits and its code,
            // e.g. "00001235" + "001234" + "AB001234".
            string data = sold + tex.Substring(2) + "AB" + tex.Substring(2);
            using (new SealsServerProcess(false))
            {
                // Command 003 seals a ticket on a subscription, and 004 voids it.
                Assert.Equal("001CASSA001003000" + sold, SealsServerProcess.Ask("001CASSA001003" + data, confirmation: "001CASSA001003000"));
                Assert.Equal("V", Seals(db, sold, 1).Single()["tipo"]);
                // A second 003 on the sealed sale, this time with a code that does not match, is
                // refused.
                Assert.Equal("001CASSA001003001" + sold, SealsServerProcess.Ask("001CASSA001003" + sold + tex.Substring(2) + "AB999999"));
                Assert.Equal("001CASSA001004000" + sold, SealsServerProcess.Ask("001CASSA001004" + data, confirmation: "001CASSA001004000"));
                Assert.Equal(new object[] { "V", "A" }, Seals(db, sold, 2).Select(r => r["tipo"]).ToArray());
            }
        }

        [Fact]
        public void FixedShiftTickets_GoToTheLtaUnderTheSubscriptionsSealAndAreVoidedWithIt()
        {
            OracleLib db = Db();
            // Turno "F" makes a fixed-shift subscription, which command 005 seals once.
            string tex = NewSubscription(db, "F");
            var sold = new System.Collections.Generic.List<string>();
            using (new SealsServerProcess(false))
            {
                Assert.Equal("001CASSA001005000" + tex, SealsServerProcess.Ask("001CASSA001005" + tex, confirmation: "001CASSA001005000"));
                object seal = Seals(db, tex, 1)[0]["sigillo"];
                // its 5 events, each a ticket with no seal of its own; voiding the subscription waits for all 5
                for (int i = 0; i < 5; i++)
                {
                    // Voiding the subscription after only one of its five tickets is refused.
                    if (i == 1) Assert.Equal("001CASSA001006001" + tex, SealsServerProcess.Ask("001CASSA001006" + tex));
                    sold.Add(NewSale(db));
                    string data = sold[i] + tex.Substring(2) + "AB" + tex.Substring(2);
                    // Command 011 books one event's ticket on the subscription, and the ticket
                    // gets no seal row of its own.
                    Assert.Equal("001CASSA001011000" + sold[i], SealsServerProcess.Ask("001CASSA001011" + data, confirmation: "001CASSA001011000"));
                    Assert.Empty(Seals(db, sold[i], 0));
                    // Voiding such a ticket with 004 is refused.
                    if (i == 0) Assert.Equal("001CASSA001004001" + sold[i], SealsServerProcess.Ask("001CASSA001004" + data));
                }
                // With all five tickets booked, the subscription void goes through, and the server
                // still answers afterwards.
                Assert.Equal("001CASSA001006000" + tex, SealsServerProcess.Ask("001CASSA001006" + tex, confirmation: "001CASSA001006000"));
                Assert.Equal("001CASSA001666000", SealsServerProcess.Ask("001CASSA001666"));
                foreach (string id in sold)
                {
                    // Each ticket's lta row carries the subscription's seal and is marked "AT"
                    // once the subscription is voided.
                    DataRow lta = db.connWtic.ExecuteQuery("select stato_titolo, sigillo from lta where idvend = :id", new clsParameters(":id", long.Parse(id))).Rows[0];
                    Assert.Equal(seal, lta["sigillo"]);
                    Assert.Equal("AT", lta["stato_titolo"]);
                }
            }
        }

        [Fact]
        public void AdminGrid_ShowsEachSettingsTable()
        {
            OracleLib db = Db();
            // Client 001 is the first stored client.
            Assert.Equal("001", db.getDataFromSmartClient().Cast<cSmartClient>().First().ClientId);
            // the grid shows the stored assignments (desk 2 to client 001), not every desk with every client
            Assert.Equal(new[] { 2 }, db.getDataFromSmartClientCasse().Cast<cSmartClientCasse>().Where(c => c.ClientId == "001").Select(c => c.Idcassa));
            foreach (var type in new[] { typeof(cSmartCS), typeof(cSmartSocket), typeof(cSmartClient), typeof(cSmartClientCasse) })
                using (var form = new SystemAdminParametersForm(db, type))
                {
                    form.Show();
                    Assert.True(form.Visible);
                    // The grid is a private field, so it is read by reflection; renaming
                    // dgViewParameters breaks this lookup.
                    var grid = (System.Windows.Forms.DataGridView)typeof(SystemAdminParametersForm).GetField("dgViewParameters", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).GetValue(form);
                    // Each of the four settings types must give a grid with columns and at least
                    // one row.
                    Assert.True(grid.Columns.Count > 0 && grid.Rows.Count > 0, type.Name);
                }
        }

        [Fact]
        public void AdminGrid_StoresANewClient()
        {
            // a row with id 0, as the grid's placeholder for an empty table, is a new client to insert
            OracleLib db = Db();
            string errorMessage = "";
            int errorCode = 0;
            try
            {
                // Id 0 makes updateSmartClient insert the client, and the stored row then gets an
                // id above 0.
                Assert.True(db.updateSmartClient(db.connWtic, new cSmartClient(0, "009", "CASSA009", "Cassa 9", 1), true, ref errorMessage, ref errorCode));
                Assert.Contains(db.getDataFromSmartClient().Cast<cSmartClient>(), c => c.ClientId == "009" && c.Pwd == "CASSA009" && c.Idclient > 0);
            }
            finally
            {
                // Deletes the client whatever the outcome, so a later run can insert "009" again.
                db.connWtic.ExecuteNonQuery("delete from smart_client where client_id = '009'", true);
            }
        }

        [Fact]
        public void AdminGrid_KeepsTheTillAssignmentsWhenTheirSaveFails()
        {
            // the first assignment fails to insert (a missing row): the delete is undone with it
            OracleLib db = Db();
            string errorMessage = "";
            int errorCode = 0;
            // Renders the till assignment table as "idcassa/idclient" pairs for comparing before
            // and after.
            Func<string> table = () => string.Join(",", db.connWtic.ExecuteQuery("select idcassa, idclient from cinema.smart_client_casse order by idcassa, idclient").Select().Select(r => r["idcassa"] + "/" + r["idclient"]));
            string stored = table();
            var list = db.getDataFromSmartClientCasse().Cast<cSmartClientCasse>().ToList();
            // A null entry ahead of the real ones makes the save fail after its delete, and the
            // table must come back unchanged.
            Assert.False(db.updateSmartClientCasse(db.connWtic, new[] { (cSmartClientCasse)null }.Concat(list).ToList(), true, ref errorMessage, ref errorCode));
            Assert.Equal(stored, table());
            // Saving the same list succeeds and leaves the same rows.
            Assert.True(db.updateSmartClientCasse(db.connWtic, list, true, ref errorMessage, ref errorCode));
            Assert.Equal(stored, table());
        }
    }
}
