/*
 * Runs a second, TLS-oriented accept loop built like the plain listener: a background thread
 * accepts TCP clients and hands each to a ClientHandlerTLS together with the server certificate,
 * and a Reclaim thread prunes handlers whose Alive is false every 200 ms. StartListening first
 * loads the certificate and reports its subject, issuer and validity, then narrows the
 * process-wide ServicePointManager protocols to TLS 1.2. The bind port is taken from
 * ServerBehaviors.FiscalServerTLSPort, not from the table. Shutdown clears the static flags, stops
 * the listener, joins Reclaim and stops every handler, and each status line carries a "* TLS: "
 * prefix.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Net;
using System.Net.Sockets;
using System.Security.Cryptography.X509Certificates;
using System.Threading;
using SealsServer.Models;
using SealsServer.Oracle;
using SealsServer.Utility;
using SIAELib.SmartCardLibrary;

namespace SealsServer.Listener
{
    public class SynchronousSocketListenerTLS
    {
        /// <summary> delegato per la notifica al form principale </summary>
        public delegate void NotifyEventHandler(Color color, string text);

        /// <summary> definizione evento per la notifica al main form </summary>
        public event SynchronousSocketListenerTLS.NotifyEventHandler Notify;

        /// <summary>
        /// Static, so all instances share one reclaim thread, listener and handler list, replaced
        /// on each StartListening call.
        /// </summary>
        private static Thread ThreadReclaim;

        private static TcpListener listener;

        /// <summary>
        /// Holds ClientHandlerTLS objects; adding and removing both lock its SyncRoot.
        /// </summary>
        private static ArrayList ClientSockets = new ArrayList();

        public static bool ContinueReclaim = true;

        /// <summary>
        /// Each ClientHandlerTLS is given the local certificate loaded in StartListening, not this
        /// field.
        /// </summary>
        public static X509Certificate cert;

        public static bool ContinueListening = true;

        /// <summary>
        /// Copied once from ServerBehaviors at type initialisation.
        /// </summary>
        public static int SocketTimeoutSeconds = SealsServer.Models.ServerBehaviors.SocketTimeoutSeconds;

        private string errorMessage = "";

        private int errorCode = 0;

        private OracleLib oracleLib;
        private SCLibrary scLib;

        /// <summary> IP Address del listener </summary>
        private string IP = "127.0.0.1";

        /// <summary> Porta di ricezione del server Baccante </summary>
        private int Port = 5002;

        /// <summary> id progressivo del client </summary>
        private long ClientNbr = 0;

        /// <summary>
        /// Costruttore listener lato Server Baccante
        /// </summary>
        public SynchronousSocketListenerTLS()
        {
            ServerBehaviors.IsLoaded = true;
        }

        /// <summary>
        /// Costruttore listener lato Server Baccante
        /// </summary>
        public SynchronousSocketListenerTLS(OracleLib _oracleLib, SCLibrary _scLib)
        {
            // The table port is raised by one (e.g. 5001 becomes 5002), but StartListening later
            // replaces Port with ServerBehaviors.FiscalServerTLSPort before binding.
            oracleLib = _oracleLib;
            scLib = _scLib;
            ServerBehaviors.IsLoaded = true;

            // recupero parametri dalla tabella
            if (!oracleLib.getSocketAddress(ref IP, ref Port, ref errorMessage, ref errorCode))
            {
                // errore
            }
            else
                // pareggi porta in ascolto tra server baccante e server holograph di un valore constante
                Port += 1;
        }

        public void SetNotifyOnMainForm(Color color, string msg)
        {
            // The prefix lets the main form tell these messages apart from the plain listener's.
            if (Notify != null)
                Notify(color, "* TLS: " + msg);
        }

        public void runListener()
        {
            SetNotifyOnMainForm(Color.Black, "Avvio Listener TLS");

            // StartListening blocks in AcceptTcpClient, so it runs on a separate thread.
            Thread thread = new Thread(StartListening);
            thread.Start();
        }

        /// <summary>
        /// Stop a running Listener with no free resource
        /// </summary>
        public void stopListener()
        {
            // Stops the listener, joins Reclaim, then stops handlers outside the lock; any
            // exception, such as listener not yet created, is swallowed.
            try
            {
                SetNotifyOnMainForm(Color.Black, "Stopping Listener");

                //...setup Listener...
                ContinueListening = false;

                //stop listener
                listener.Stop();

                SetNotifyOnMainForm(Color.Black, "Listener Stopped()");

                //...terminate client sockets...
                ContinueReclaim = false;

                //wait for client to terminate
                SynchronousSocketListenerTLS.ThreadReclaim.Join();

                foreach (ClientHandler cltHandler in ClientSockets)
                {
                    cltHandler.Stop();
                }
            }
            catch (Exception ex)
            {
                // ignore...
            }
        }

        /// <summary>
        /// Stop a running Listener, with free resource
        /// </summary>
        public void Stop()
        {
            SetNotifyOnMainForm(Color.Black, "Stopping Listener");

            //...setup Listener...
            ContinueListening = false;


            //...terminate client sockets...
            lock (ClientSockets.SyncRoot)
            {
                // Handlers are stopped under the lock before the listener closes; exceptions here
                // propagate to the caller.
                foreach (ClientHandlerTLS cltHandler in ClientSockets)
                {
                    cltHandler.Stop();
                }
            }

            //stop listener
            listener.Stop();

            SetNotifyOnMainForm(Color.Black, "Listener Stopped()");

            //...terminate client sockets...
            ContinueReclaim = false;

            //wait for client to terminate
            SynchronousSocketListenerTLS.ThreadReclaim.Join();
        }

        public void StartListening()
        {
            string errorMessage = "";
            int errorCode = 0;

            // Only ContinueListening is reset here; ContinueReclaim is set just before Reclaim
            // starts, so an early return for a missing certificate or failed lookup leaves it as
            // it was.
            ContinueListening = true;

            // carica certificato
            var cert = Security.getServerCertificate();
            // Without a certificate no socket is opened and no thread is started.
            if (cert == null)
            {
                SetNotifyOnMainForm(Color.Red, "Errore nel caricamento del certificato!");
                return;
            }
            else
            {
                SetNotifyOnMainForm(Color.Blue, $"Certificate Subject: {cert.Subject}");
                SetNotifyOnMainForm(Color.Blue, $"Certificate Issuer: {cert.Issuer}");
                SetNotifyOnMainForm(Color.Blue, $"Certificate Effective Date: {cert.GetEffectiveDateString()}");
                SetNotifyOnMainForm(Color.Blue, $"Certificate Expiration: {cert.GetExpirationDateString()}");
            }
            
            // Changes the process-wide ServicePointManager value by bit masking: SSL 3, TLS 1.0
            // and TLS 1.1 are cleared and TLS 1.2 added, so Tls|Tls11|Tls12 becomes Tls12.
            ServicePointManager.SecurityProtocol &= ~SecurityProtocolType.Ssl3;
            ServicePointManager.SecurityProtocol &= ~SecurityProtocolType.Tls;
            ServicePointManager.SecurityProtocol &= ~SecurityProtocolType.Tls11;
            ServicePointManager.SecurityProtocol |= SecurityProtocolType.Tls12;

            // recupero parametri dalla tabella
            if (!oracleLib.getSocketAddress(ref IP, ref Port, ref errorMessage, ref errorCode))
            {
                SetNotifyOnMainForm(Color.Red, "Errore ricezione parametri di ascolto:  " + errorMessage);
                return;
            }

            // Overrides both the table port and the constructor's plus-one value.
            Port = ServerBehaviors.FiscalServerTLSPort;

            string ipLocal = IP;
            IPAddress addr;
            try
            {
                // If resolution fails, ipLocal keeps the configured IP and the error is only
                // reported.
                ipLocal = GetLocalIPAddress();
                addr = IPAddress.Parse(IP);
            }
            catch (Exception ex)
            {
                SetNotifyOnMainForm(Color.Red, ex.Message);
            }

            // Only selects which message is shown.
            if (IP != ipLocal)
            {
                addr = IPAddress.Parse(ipLocal);
                SetNotifyOnMainForm(Color.BlueViolet, "Inizio ascolto richieste sull\'IP locale: " + ipLocal + " e porta: " + Port);
            }
            else
                SetNotifyOnMainForm(Color.PowderBlue, "Inizio ascolto richieste sull\'IP: " + IP + " e porta: " + Port);


            addr = IPAddress.Parse("127.0.0.1");

            addr = IPAddress.Parse("0.0.0.0");


            // New list per run, created before Reclaim so that thread locks this list's SyncRoot.
            ClientSockets = new ArrayList();

            ContinueReclaim = true;
            ThreadReclaim = new Thread(Reclaim);
            ThreadReclaim.Start();

            listener = new TcpListener(addr, Port);

            try
            {
                listener.Start();

                ClientNbr = 0;

                SetNotifyOnMainForm(Color.Black, "In attesa di una connessione TLS...");

                while (ContinueListening)
                {
                    // Blocks until a client connects; a listener.Stop from another thread makes it
                    // throw into the outer catch.
                    TcpClient newClient = listener.AcceptTcpClient();

                    if (newClient != null)
                    {
                        try
                        {
                            string ip = IPAddress.Parse(((IPEndPoint)newClient.Client.RemoteEndPoint).Address.ToString()).ToString();
                            // ++ClientNbr numbers clients from 1 within each run.
                            SetNotifyOnMainForm(Color.Blue, string.Format("Richiesta Client# {0} da IP: {1} accettata!", ++ClientNbr, ip));

                            lock (ClientSockets.SyncRoot)
                            {
                                // Created and started under one lock so Reclaim cannot inspect the
                                // handler before Start.
                                int idx = ClientSockets.Add(new ClientHandlerTLS(oracleLib, scLib, newClient, this, cert));
                                ((ClientHandlerTLS)ClientSockets[idx]).Start();
                            }
                        }
                        catch (Exception ex)
                        {
                            // A failure with one client is reported and the loop waits for the
                            // next connection.
                            SetNotifyOnMainForm(Color.Red, ex.Message);
                        }
                    }
                    else
                        break;
                }

                // Reached when ContinueListening is false after an accept returns, or when
                // AcceptTcpClient gives null.
                listener.Stop();

                SetNotifyOnMainForm(Color.Purple, "Listener TLS Stoppato");

                //...terminate client sockets...
                ContinueReclaim = false;

                //wait for client to terminate
                SynchronousSocketListenerTLS.ThreadReclaim.Join();

                foreach (ClientHandlerTLS cltHandler in ClientSockets)
                {
                    cltHandler.Stop();
                }
            }
            catch (Exception ex)
            {
                // The reclaim thread ends on its next poll; handlers are not stopped on this path.
                ContinueReclaim = false;
                SetNotifyOnMainForm(Color.Red, ex.Message);
            }
        }

        /// <summary>
        /// Ritorna il primo indirizzo IPv4 locale
        /// </summary>
        private static string GetLocalIPAddress()
        {
            IPHostEntry host;
            // First IPv4 address in DNS order; IPv6 entries are skipped.
            host = Dns.GetHostEntry(Dns.GetHostName());
            foreach (IPAddress ip in host.AddressList)
            {
                if (ip.AddressFamily == AddressFamily.InterNetwork)
                {
                    return ip.ToString();
                }
            }
            throw new Exception("No network adapters with an IPv4 address in the system!");
        }

        private void Reclaim()
        {
            while (ContinueReclaim)
            {

                lock (ClientSockets.SyncRoot)
                {
                    // Iterates backwards so removing an item does not skip the next one.
                    for (int i = ClientSockets.Count - 1; i >= 0; i--)
                    {
                        object oCltHndlr = ClientSockets[i];

                        if (((ClientHandlerTLS)oCltHndlr).Alive == false)
                        {
                            ClientSockets.Remove(oCltHndlr);
                            // Shows ClientNbr, the total accepted so far, not the removed
                            // handler's number.
                            SetNotifyOnMainForm(Color.Green, string.Format("Client#{0} disconnesso!", ClientNbr));
                        }
                    }
                }

                // A finished handler stays listed for up to about 200 ms.
                Thread.Sleep(200);
            }
        }

        /// <summary>
        /// Only clears the flags; the listener keeps blocking until one more client connects.
        /// </summary>
        public static void stopServer()
        {
            ContinueReclaim = false;
            ContinueListening = false;
        }
    }
}
