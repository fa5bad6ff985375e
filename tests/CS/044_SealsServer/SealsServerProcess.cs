/*
 * Starts the seal server as a child mono process for the tests and talks to it over TCP. The
 * constructor resets the card folder and finds the built executable. For TLS it runs a private
 * copy whose config is rewritten. It then polls the listening port until it answers or about 30
 * seconds pass. Ask opens one connection per request and wraps it in TLS when needed. Dispose
 * kills the process, so each test wraps the server in a using block and calls Ask inside it.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net.Security;
using System.Net.Sockets;
using System.Security.Cryptography.X509Certificates;
using System.Text;
using System.Threading;
using Tests.SIAE;
using Xunit;

namespace Tests.Seals
{
    /// <summary>
    /// The seal server started as the README says (mono SealsServer.exe, under the tests' X display)
    /// on the SIAE card stand-in and the stand-in database; with tls its App.config turns on the
    /// TLS listener with the certificates that stubs/libSIAE/setup.sh made.
    /// </summary>
    public sealed class SealsServerProcess : IDisposable
    {
        /// <summary>
        /// Port takes plain requests and TlsPort the TLS listener; Ask also switches to TLS on
        /// TlsPort alone.
        /// </summary>
        public const int Port = 5001, TlsPort = 5002;
        readonly Process process;

        public SealsServerProcess(bool tls)
        {
            string card = SiaeCard.Fresh();
            // Takes the folder of the first SealsServer.exe found anywhere under the build output,
            // whichever build configuration produced it.
            string bin = Path.GetDirectoryName(Directory.GetFiles(Path.Combine(SiaeCard.Root(), "044_SealsServer/src/bin"), "SealsServer.exe", SearchOption.AllDirectories).First());
            string exe = Path.Combine(bin, "SealsServer.exe");
            if (tls)
            {
                // TLS runs from a throwaway copy of the bin folder, so its config can be edited
                // without touching the build output that plain runs use.
                string copy = Path.Combine(Path.GetTempPath(), "seals-tls-" + Guid.NewGuid().ToString("N"));
                Directory.CreateDirectory(copy);
                foreach (var f in Directory.GetFiles(bin)) File.Copy(f, Path.Combine(copy, Path.GetFileName(f)));
                exe = Path.Combine(copy, "SealsServer.exe");
                // Turns the TLS switch on and points the config's relative "siae-cards/" paths at
                // this run's card folder.
                string config = File.ReadAllText(exe + ".config")
                    .Replace("\"FiscalServerWithTLS\" value=\"false\"", "\"FiscalServerWithTLS\" value=\"true\"")
                    .Replace("siae-cards/", card + "/");
                File.WriteAllText(exe + ".config", config);
            }
            // The server runs in the card folder and SIAE_CARD_DIR names the same folder, so
            // relative paths and the library both find this card.
            var start = new ProcessStartInfo("mono", "\"" + exe + "\"") { UseShellExecute = false, WorkingDirectory = card };
            start.EnvironmentVariables["MONO_IOMAP"] = "all";
            start.EnvironmentVariables["SIAE_CARD_DIR"] = card;
            process = Process.Start(start);
            int port = tls ? TlsPort : Port;
            // Polls every 100 ms, up to 300 times (about 30 s), until a connection to the port
            // succeeds.
            for (int i = 0; i < 300 && !Listening(port); i++) Thread.Sleep(100);
            Assert.True(Listening(port), "the seal server does not listen on " + port);
        }

        static bool Listening(int port)
        {
            // The TcpClient constructor connects at once; a refused connection raises
            // SocketException, which is read as not listening yet.
            try { using (new TcpClient("127.0.0.1", port)) return true; }
            catch (SocketException) { return false; }
        }

        /// <summary>
        /// Sends one request and returns the reply ("" when the server closes without one); with a
        /// confirmation, sends it as the desk's answer to the reply and waits for the server to close.
        /// </summary>
        public static string Ask(string request, int port = Port, X509Certificate2 clientCertificate = null, string confirmation = null)
        {
            using (var client = new TcpClient("127.0.0.1", port))
            {
                Stream stream = client.GetStream();
                // Either a client certificate or the TLS port means a handshake, even on the plain
                // port.
                if (clientCertificate != null || port == TlsPort)
                {
                    // The callback accepts whatever certificate the server presents, so the test
                    // certificates need not chain to a known root.
                    var ssl = new SslStream(stream, false, (s, c, ch, e) => true);
                    var certificates = new X509CertificateCollection();
                    if (clientCertificate != null) certificates.Add(clientCertificate);
                    // Requests TLS 1.2 only, with host name "server", the optional client
                    // certificate and no revocation check.
                    ssl.AuthenticateAsClient("server", certificates, System.Security.Authentication.SslProtocols.Tls12, false);
                    stream = ssl;
                }
                client.ReceiveTimeout = 10000;
                var bytes = Encoding.ASCII.GetBytes(request);
                stream.Write(bytes, 0, bytes.Length);
                var reply = new byte[4096];
                // A single Read of up to 4096 bytes; if the server closes first, it returns 0 and
                // the reply is "".
                int n = stream.Read(reply, 0, reply.Length);
                if (confirmation != null)
                {
                    stream.Write(Encoding.ASCII.GetBytes(confirmation), 0, confirmation.Length);
                    // Reads until the server closes the connection, so the server has handled the
                    // confirmation before Ask returns.
                    while (stream.Read(new byte[64], 0, 64) > 0) { }
                }
                return Encoding.ASCII.GetString(reply, 0, n);
            }
        }

        public void Dispose()
        {
            // Kills the server only if it is still running, then waits up to 5 s for it to end.
            if (!process.HasExited) process.Kill();
            process.WaitForExit(5000);
        }
    }
}
