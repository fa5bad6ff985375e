using System;
using System.IO;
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
    }
}
