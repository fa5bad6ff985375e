/*
 * Runs a blocking TCP accept loop on its own thread and wraps each accepted connection in a
 * ClientHandler, which is started and kept in the shared ClientSockets list. A second thread,
 * Reclaim, polls that list every 200 ms under its SyncRoot lock and drops handlers whose Alive is
 * false. The port comes from oracleLib.getSocketAddress, so StartListening needs the two-argument
 * constructor to have set oracleLib. Shutdown clears the static ContinueListening and
 * ContinueReclaim flags, stops the TcpListener, joins the reclaim thread and stops each handler.
 * Status text goes to the main form through the Notify event.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using SealsServer.Models;
using SealsServer.Oracle;
using SIAELib.SmartCardLibrary;

namespace SealsServer.Listener
{
    public class SynchronousSocketListener
    {
        /// <summary> delegato per la notifica al form principale </summary>
        public delegate void NotifyEventHandler(Color color, string text);

        /// <summary> definizione evento per la notifica al main form </summary>
        public event SynchronousSocketListener.NotifyEventHandler Notify;

        /// <summary>
        /// Static, so every instance shares one reclaim thread, one listener and one handler list,
        /// and each StartListening call replaces them.
        /// </summary>
        private static Thread ThreadReclaim;

        private static TcpListener listener;

        /// <summary>
        /// Holds ClientHandler objects; adding in StartListening and removing in Reclaim both lock
        /// its SyncRoot.
        /// </summary>
        private static ArrayList ClientSockets = new ArrayList();

        /// <summary>
        /// Polled by the Reclaim loop; public and static so stopServer can clear it from anywhere.
        /// </summary>
        public static bool ContinueReclaim = true;

        public static bool ContinueListening = true;

        /// <summary>
        /// Read once from ServerBehaviors when the type is first initialised; later changes there
        /// are not seen by this field.
        /// </summary>
        public static int SocketTimeoutSeconds = SealsServer.Models.ServerBehaviors.SocketTimeoutSeconds;

        private string errorMessage = "";

        private int errorCode = 0;

        private OracleLib oracleLib;
        private SCLibrary scLib;

        /// <summary> IP Address del listener </summary>
        private string IP = "127.0.0.1";

        /// <summary> Porta di ricezione del server Baccante </summary>
        private int Port = 5001;

        /// <summary> id progressivo del client </summary>
        private long ClientNbr = 0;

        /// <summary>
        /// Costruttore listener lato Server Baccante
        /// </summary>
        public SynchronousSocketListener()
        {
            ServerBehaviors.IsLoaded = true;
        }

        /// <summary>
        /// Costruttore listener lato Server Baccante
        /// </summary>
        public SynchronousSocketListener(OracleLib _oracleLib, SCLibrary _scLib)
        {
            // The result of getSocketAddress is not acted on here; StartListening queries the
            // table again and reports a failure at that point.
            oracleLib = _oracleLib;
            scLib = _scLib;
            ServerBehaviors.IsLoaded = true;

            // recupero parametri dalla tabella
            if (!oracleLib.getSocketAddress(ref IP, ref Port, ref errorMessage, ref errorCode))
            {
                // errore
            }
        }

        public void SetNotifyOnMainForm(Color color, string msg)
        {
            // With no subscriber the message is simply dropped.
            if (Notify != null)
                Notify(color, msg);
        }

        public void runListener()
        {
            SetNotifyOnMainForm(Color.Black, "Avvio Listener");

            // StartListening blocks in AcceptTcpClient, so it runs on its own thread and
            // runListener returns at once.
            Thread thread = new Thread(StartListening);
            thread.Start();
        }

        /// <summary>
        /// Stop a running Listener with no free resource
        /// </summary>
        public void stopListener()
        {
            // Stops the listener before joining Reclaim and stops handlers afterwards without the
            // lock, since Reclaim no longer touches the list; any exception, such as calling this
            // before listener exists, is swallowed.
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
                SynchronousSocketListener.ThreadReclaim.Join();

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
            // Unlike stopListener, handlers are stopped first under the lock, before the listener
            // closes, and exceptions reach the caller.
            SetNotifyOnMainForm(Color.Black, "Stopping Listener");

            //...setup Listener...
            ContinueListening = false;


            //...terminate client sockets...
            lock (ClientSockets.SyncRoot)
            {
                foreach (ClientHandler cltHandler in ClientSockets)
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
            SynchronousSocketListener.ThreadReclaim.Join();
        }

        public void StartListening()
        {
            string errorMessage = "";
            int errorCode = 0;

            // Both flags are reset so an instance stopped earlier can listen again.
            ContinueListening = true;
            ContinueReclaim = true;

            // recupero parametri dalla tabella
            if (!oracleLib.getSocketAddress(ref IP, ref Port, ref errorMessage, ref errorCode))
            {
                SetNotifyOnMainForm(Color.Red, "Errore ricezione parametri di ascolto:  " + errorMessage);
                return;
            }

            string ipLocal = IP;
            IPAddress addr;
            try
            {
                // If name resolution fails, ipLocal keeps the configured IP, the error is shown
                // and execution goes on.
                ipLocal = GetLocalIPAddress();
                addr = IPAddress.Parse(IP);
            }
            catch (Exception ex)
            {
                SetNotifyOnMainForm(Color.Red, ex.Message);
            }

            if (IP != ipLocal)
            {
                addr = IPAddress.Parse(ipLocal);
                SetNotifyOnMainForm(Color.BlueViolet, "Inizio ascolto richieste sull\'IP locale: " + ipLocal + " e porta: " + Port);
            }
            else
                SetNotifyOnMainForm(Color.PowderBlue, "Inizio ascolto richieste sull\'IP: " + IP + " e porta: " + Port);


            addr = IPAddress.Parse("127.0.0.1");

            addr = IPAddress.Parse("0.0.0.0");


            // A fresh list per run, created before Reclaim starts so that thread locks this list's
            // SyncRoot.
            ClientSockets = new ArrayList();

            ThreadReclaim = new Thread(Reclaim);
            ThreadReclaim.Start();

            listener = new TcpListener(addr, Port);

            try
            {
                listener.Start();

                ClientNbr = 0;

                SetNotifyOnMainForm(Color.Black, "In attesa di una connessione...");

                while (ContinueListening)
                {
                    // Blocks until a client connects; when another thread calls listener.Stop this
                    // throws, and the outer catch ends Reclaim without stopping the handlers.
                    TcpClient newClient = listener.AcceptTcpClient();

                    if (newClient != null)
                    {
                        try
                        {
                            // A failure while accepting one client is reported and the loop
                            // goes on with the next connection.
                            string ip = IPAddress.Parse(((IPEndPoint)newClient.Client.RemoteEndPoint).Address.ToString()).ToString();
                            // ++ClientNbr numbers clients from 1 within each run.
                            SetNotifyOnMainForm(Color.Blue, string.Format("Richiesta Client# {0} da IP: {1} accettata!", ++ClientNbr, ip));
                      
                            lock (ClientSockets.SyncRoot)
                            {
                                // Add and Start share one lock so Reclaim never sees the handler
                                // before Start has been called.
                                int idx = ClientSockets.Add(new ClientHandler(oracleLib, scLib, newClient, this ));
                                ((ClientHandler)ClientSockets[idx]).Start();
                            }
                        }
                        catch (Exception exClient)
                        {
                            SetNotifyOnMainForm(Color.Red, exClient.Message);
                            // The accepted socket is closed when its handler could not be set up.
                            newClient.Close();
                        }
                    }
                    else
                        break;
                }

                // Reached when ContinueListening is false after an accept returns, or when
                // AcceptTcpClient gives null.
                listener.Stop();

                SetNotifyOnMainForm(Color.Purple, "Listener Stoppato");
                
                ContinueReclaim = false;
                
                ThreadReclaim.Join();

                foreach (object oCltHndlr in ClientSockets)
                {
                    ((ClientHandler)oCltHndlr).Stop();
                }
            }
            catch (Exception ex)
            {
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
            // Takes the first IPv4 entry in the order DNS returns them, skipping IPv6; with none,
            // the exception lands in StartListening's catch.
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
                    // Walks backwards so a removal does not shift entries not yet visited.
                    for (int i = ClientSockets.Count - 1; i >= 0; i--)
                    {
                        object oCltHndlr = ClientSockets[i];

                        if (((ClientHandler)oCltHndlr).Alive == false)
                        {
                            ClientSockets.Remove(oCltHndlr);
                            // Shows ClientNbr, the count of clients accepted so far, not the
                            // number of the handler removed.
                            SetNotifyOnMainForm(Color.Green, string.Format("Client#{0} disconnesso!", ClientNbr));
                        }
                    }
                }

                // Polling interval: a dead handler stays in the list up to about 200 ms.
                Thread.Sleep(200);
            }
        }

        /// <summary>
        /// Only clears the flags; the listener is not stopped, so the accept loop sees
        /// ContinueListening only after its next accepted connection.
        /// </summary>
        public static void stopServer()
        {
            ContinueReclaim = false;
            ContinueListening = false;
        }
    }
}
