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
    [Collection("SIAE card")]
    public class SealsServerTests
    {
        [Fact]
        public void Server_AnswersChecksOnlyForAKnownClientWithItsPassword()
        {
            using (new SealsServerProcess(false))
            {
                Assert.Equal("001CASSA001666000", SealsServerProcess.Ask("001CASSA001666"));
                Assert.Equal("001CASSA001606000", SealsServerProcess.Ask("001CASSA001606"));
                Assert.Equal("001CASSA001555000", SealsServerProcess.Ask("001CASSA001555"));
                Assert.Equal("666", SealsServerProcess.Ask("002CASSA001666"));
                Assert.Equal("666", SealsServerProcess.Ask("001CASSA999666"));
                Assert.Equal("00000000000000", SealsServerProcess.Ask("666"));
            }
        }

        [Fact]
        public void TlsListener_AcceptsOnlyClientsOfItsCA()
        {
            using (new SealsServerProcess(true))
            {
                var client = new X509Certificate2(Path.Combine(SiaeCard.Dir, "client.pfx"), "test");
                Assert.Equal("001CASSA001666000", SealsServerProcess.Ask("001CASSA001666", SealsServerProcess.TlsPort, client));
                Assert.ThrowsAny<Exception>(() => SealsServerProcess.Ask("001CASSA001666", SealsServerProcess.TlsPort));
                Assert.Equal("001CASSA001666000", SealsServerProcess.Ask("001CASSA001666", SealsServerProcess.TlsPort, client));
            }
        }

        /// <summary>A new box-office sale under a fresh IDVEND: a copy of the stand-in's sale 42 (and of its transaction row).</summary>
        static string NewSale(OracleLib db, bool withTransaction = true)
        {
            long id = Convert.ToInt64(db.connCinema.ExecuteQuery("select max(idvend) + 1 as id from vendite").Rows[0]["id"]);
            var p = new clsParameters(":id", id);
            db.connCinema.ExecuteNonQuery("insert into vendite (idvend, idcalend, idbiglietto, tipo, idposto, prevenduto, valuta, data_emi) select :id, idcalend, idbiglietto, tipo, idposto, prevenduto, valuta, sysdate from vendite where idvend = 42", p, true);
            if (withTransaction)
                db.connCinema.ExecuteNonQuery("insert into transaction (idvend, idtransaction, idsessione, data_trans, app_code_category, app_code, digitale_tradizionale, codice_supporto_identificativo, descr_supporto_identificativo, identificativo_supporto) select :id, (select max(idtransaction) + 1 from transaction), idsessione, sysdate, app_code_category, app_code, digitale_tradizionale, codice_supporto_identificativo, descr_supporto_identificativo, identificativo_supporto from transaction where idvend = 42", p, true);
            return id.ToString("00000000");
        }

        /// <summary>The sale's seal rows (TIPO V emission, A void), waiting up to 5 s for the count expected.</summary>
        static DataRow[] Seals(OracleLib db, string idvend, int expected)
        {
            DataRow[] rows = null;
            for (int i = 0; i < 50 && (rows == null || rows.Length < expected); i++, Thread.Sleep(100))
                rows = db.connCinema.ExecuteQuery("select tipo, sigillo from smart_vendite where idvend = :id order by num_prog", new clsParameters(":id", long.Parse(idvend))).Select();
            return rows;
        }

        static OracleLib Db()
        {
            var db = new OracleLib();
            db.openConnectionCinema();
            db.openConnectionFiscale();
            return db;
        }

        [Fact]
        public void TicketSale_IsSealedOnTheDesksConfirmationAndItsRefundVoidsIt()
        {
            OracleLib db = Db();
            string sold = NewSale(db), unconfirmed = NewSale(db), noTransaction = NewSale(db, false);
            using (new SealsServerProcess(false))
            {
                Assert.Equal("001CASSA001001000" + sold, SealsServerProcess.Ask("001CASSA001001" + sold, confirmation: "001CASSA001001000"));
                DataRow[] seals = Seals(db, sold, 1);
                Assert.Equal("V", seals.Single()["tipo"]);
                Assert.Equal(16, seals[0]["sigillo"].ToString().Length);
                Assert.Equal("001CASSA001001001" + sold, SealsServerProcess.Ask("001CASSA001001" + sold));

                Assert.Equal("001CASSA001002000" + sold, SealsServerProcess.Ask("001CASSA001002" + sold, confirmation: "001CASSA001002000"));
                seals = Seals(db, sold, 2);
                Assert.Equal("A", seals[1]["tipo"]);
                DataRow lta = db.connWtic.ExecuteQuery("select stato_titolo, sigillo, sigillo_annullamento from lta where idvend = :id", new clsParameters(":id", long.Parse(sold))).Rows[0];
                Assert.Equal("AT", lta["stato_titolo"]);
                Assert.Equal(seals[0]["sigillo"], lta["sigillo"]);
                Assert.Equal(seals[1]["sigillo"], lta["sigillo_annullamento"]);
                Assert.Equal(2m, Convert.ToDecimal(db.connWtic.ExecuteQuery("select count(*) as n from log_transazioni where idvend = :id", new clsParameters(":id", long.Parse(sold))).Rows[0]["n"]));
                Assert.Equal("001CASSA001002001" + sold, SealsServerProcess.Ask("001CASSA001002" + sold));

                // a desk that leaves without confirming gets its seal voided; no transaction row, no seal; no sale, no refund
                Assert.Equal("001CASSA001001000" + unconfirmed, SealsServerProcess.Ask("001CASSA001001" + unconfirmed));
                Assert.Equal(new object[] { "V", "A" }, Seals(db, unconfirmed, 2).Select(r => r["tipo"]).ToArray());
                Assert.Equal("001CASSA001001001" + noTransaction, SealsServerProcess.Ask("001CASSA001001" + noTransaction));
                Assert.Empty(Seals(db, noTransaction, 0));
                Assert.Equal("001CASSA001002001" + noTransaction, SealsServerProcess.Ask("001CASSA001002" + noTransaction));
            }
        }

        [Fact]
        public void AdminGrid_ShowsEachSettingsTable()
        {
            OracleLib db = Db();
            Assert.Equal("001", db.getDataFromSmartClient().Cast<cSmartClient>().First().ClientId);
            Assert.Contains(db.getDataFromSmartClientCasse().Cast<cSmartClientCasse>(), c => c.ClientId == "001" && c.Cassa == "Cassa 1");
            foreach (var type in new[] { typeof(cSmartCS), typeof(cSmartSocket), typeof(cSmartClient), typeof(cSmartClientCasse) })
                using (var form = new SystemAdminParametersForm(db, type))
                {
                    form.Show();
                    Assert.True(form.Visible);
                }
        }
    }
}
