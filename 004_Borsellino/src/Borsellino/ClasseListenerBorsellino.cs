/*
 * Opens the local listening port for this instance and keeps track of other instances on nearby
 * ports. InitListener probes ports upward from a start port with CHECK_LISTENER, records port
 * numbers given in "#VALID#" replies, listens on the first port that gives no usable reply and
 * announces it to the recorded ports with NEW_LISTENER; Close sends REMOVE_LISTENER to them. A
 * background thread accepts loopback connections, creates a server object for each through the
 * factory and relays its events through this class's own events. Servers live in a static list
 * that they leave through Remove when closed.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Windows.Forms;
using Borsellino;
using System.Net.Sockets;
using System.Net;
using System.Threading;
using System.Diagnostics;
using log4net;
using System.Reflection;

namespace Borsellino
{
    public class ClasseListenerBorsellino
    {
        private static readonly ILog log = LogManager.GetLogger(
               MethodBase.GetCurrentMethod().DeclaringType);

        /// <summary>
        /// Creates one server object per accepted connection; only the Factory constructor sets it,
        /// so DoListen needs an instance built with that constructor.
        /// </summary>
        private IServerFactoryBorsellino oFactory;

        /// <summary>
        /// Port this instance listens on, set by ListenOn and sent in REMOVE_LISTENER by Close.
        /// </summary>
        private int nPort;

        private TcpListener oListener;
        private Thread oListenThread;
        //gestione eventi
        public delegate void EventHandlerMessageToInterfaceFromServer(string Text);
        public event EventHandlerMessageToInterfaceFromServer MessageToInterfaceFromServer;
        public delegate void EventHandlerNewClientConnected(TcpClient Client);
        public event EventHandlerNewClientConnected ClientConnected;
        public delegate void EventHandlerServerClosed(IServerBorsellino Server, TcpClient Client);
        public event EventHandlerServerClosed ServerClosed;
        public delegate void EventHandlerServerWorkEnd(IServerBorsellino Server, TcpClient Client);
        public event EventHandlerServerWorkEnd ServerWorkEnd;

        public string ListenerLastError = "";

        /// <summary>
        /// Static, so all instances share one list of live servers and each constructor replaces it
        /// with an empty one; the static Remove lets a server leave it without a reference to its
        /// listener.
        /// </summary>
        private static ArrayList oServers = null;

        /// <summary>
        /// Ports of other instances found by InitListener, with the port number as both key and
        /// value; SortedList keeps them in ascending order.
        /// </summary>
        SortedList oListenerServers = new SortedList();

        public ClasseListenerBorsellino()
        {
            oServers = new ArrayList();
        }

        public ClasseListenerBorsellino(IServerFactoryBorsellino Factory)
        {
            oServers = new ArrayList();
            oFactory = Factory;
        }

        #region Public Method/Properties

        public SortedList OtherServers
        {

            get
            {

                return oListenerServers;

            }



            set
            {



                oListenerServers = value;

            }

        }


        /// <summary>
        /// Probes ports upward from Port until one gives no usable reply, and listens there.
        /// Example: start 5000; 5000 replies "#VALID#5000;A", so 5000 is recorded and the focus id
        /// becomes "A"; 5001 replies with an "#ERROR#" text, so the scan stops, this instance
        /// listens on 5001 and sends "NEW_LISTENER=5001" to 5000. The progress form stays shown for
        /// the whole scan.
        /// </summary>
        public void InitListener(int Port)
        {
            int nPortScan = Port;

            clsProgressMessenger.ProgressMessageForm().MaxValue = (1);

            clsProgressMessenger.ProgressMessageForm().Counter = 1;

            clsProgressMessenger.SetMessage("Borsellino. Verifica porte...");

            clsProgressMessenger.SetOpacity(0.9);

            clsProgressMessenger.Show();


            log.Debug("ClasseListenerBorsellino.InitListener INIZIO (AppId=" + clsDriverTessera.ApplicationId + ",AppFocusId=" + clsDriverTessera.ApplicationFocusId + ")");

            try
            {
                string ret = "";
                while (true)
                {
                    log.Debug("ClasseListenerBorsellino CHECK_LISTENER nPortScan = " + nPortScan.ToString() + " (AppId=" + clsDriverTessera.ApplicationId + ",AppFocusId=" + clsDriverTessera.ApplicationFocusId + ")");
                    clsProgressMessenger.SetMessage("Borsellino. Verifica porte..." + nPortScan.ToString());
                    
                    // The threaded overload bounds each probe to about ten seconds, so an
                    // unresponsive port stops the scan after that time and is then the port
                    // chosen.
                    ret = ClasseConnessioneSocketBorsellino.SendMessageToServer("CHECK_LISTENER", nPortScan, true);

                    // A blank or "#ERROR#" reply, including a refused connection, is taken to mean
                    // no instance holds this port, so it becomes the port to use.
                    if (ret.Trim() == "" || ret.StartsWith("#ERROR#"))
                    {
                        log.Debug("ClasseListenerBorsellino CHECK_LISTENER nPortScan = " + nPortScan.ToString() + " No Response (AppId=" + clsDriverTessera.ApplicationId + ",AppFocusId=" + clsDriverTessera.ApplicationFocusId + ")");
                        break;
                    }
                    else
                    {
                        // Replies without "#VALID#" do not stop the scan; that port is skipped and
                        // not recorded.
                        if (ret.StartsWith("#VALID#"))
                        {
                            log.Debug("ClasseListenerBorsellino CHECK_LISTENER nPortScan = " + nPortScan.ToString() + " Response = " + ret + " (AppId=" + clsDriverTessera.ApplicationId + ",AppFocusId=" + clsDriverTessera.ApplicationFocusId + ")");
                            try
                            {
                                int nPorta = 0;
                                // A "#VALID#port;focusId" reply also updates
                                // clsDriverTessera.ApplicationFocusId; a malformed number is
                                // swallowed by the empty catch and the scan goes on.
                                if (ret.Contains(";"))
                                {
                                    nPorta = int.Parse(ret.Replace("#VALID#", "").Split(new char[] { ';' })[0]);
                                    clsDriverTessera.ApplicationFocusId=ret.Replace("#VALID#", "").Split(new char[] { ';' })[1];

                                }
                                else
                                {
                                    nPorta = int.Parse(ret.Replace("#VALID#",""));
                                }

                                if (!OtherServers.ContainsKey(nPorta))
                                {
                                    OtherServers.Add(nPorta, nPorta);
                                }
                            }
                            catch
                            {

                            }

                        }
                        nPortScan += 1;
                    }
                }
            }
            catch
            {
                // A failure during the scan sets the port to 0, which skips both listening and
                // announcing below.
                nPortScan = 0;
            }




            log.Debug("ClasseListenerBorsellino Porta da utilizzare nPortScan = " + nPortScan.ToString() + " (AppId=" + clsDriverTessera.ApplicationId + ",AppFocusId=" + clsDriverTessera.ApplicationFocusId + ")");



            if (nPortScan > 0)
            {
                ListenOn(nPortScan);
                // Each recorded instance is told the new port with the unthreaded overload, so
                // each call waits for its reply; failures to reach one are ignored.
                foreach (System.Collections.DictionaryEntry item in OtherServers)
                {

                    try
                    {
                        int nPort = (int)item.Value;

                        ClasseConnessioneSocketBorsellino.SendMessageToServer("NEW_LISTENER=" + nPortScan.ToString(), nPort);



                    }
                    catch
                    {
                    }
                }


            }

            clsProgressMessenger.CloseMessage();

        }


        /// <summary>
        /// Replaces any previous listener through Close, then binds to the loopback address only
        /// and accepts on a new thread.
        /// </summary>
        public void ListenOn(int Port)
        {
            if (oListenThread != null)
            {
                Close();
            }

            nPort = Port;
            oListener = new TcpListener(new IPAddress(new byte[] { 127, 0, 0, 1 }), nPort);
            oListenThread = new Thread(DoListen);
            oListenThread.Start();
        }

        /// <summary>
        /// Closes every live server, tells the recorded instances this port is gone, then stops
        /// accepting.
        /// </summary>
        public void Close()
        {
            // Each server's Close must take it out of oServers, as
            // ClasseServerGenericBorsellino.Close does through Remove, or this loop does not end.
            while (oServers.Count > 0)
            {
                ((IServerBorsellino)oServers[0]).Close();
            }

            //lancio alle porte vicine
            if (OtherServers.Count > 0)
            {
                foreach (System.Collections.DictionaryEntry item in OtherServers)
                {
                    try
                    {
                        int nServerPort = (int)item.Value;

                        ClasseConnessioneSocketBorsellino.SendMessageToServer("REMOVE_LISTENER=" + nPort.ToString(), nServerPort);
                    }
                    catch
                    {
                    }
                }
            }
            if (oListenThread != null)
            {
                // Abort ends the accept thread and stopping the listener releases the port.
                oListenThread.Abort();
                oListener.Stop();
            }
        }

        /// <summary>
        /// Accept loop on its own thread: each loopback client gets a fresh server from the
        /// factory, is connected so its read chain starts, is added to oServers and has its events
        /// wired before ClientConnected is raised. Errors are stored in ListenerLastError and the
        /// loop keeps accepting.
        /// </summary>
        private void DoListen()
        {
            oListener.Start();
            while (true)
            {
                try
                {
                    TcpClient oClient = oListener.AcceptTcpClient();

                    if (oClient.Client.LocalEndPoint.ToString().StartsWith("127.0.0.1"))
                    {
                        IServerBorsellino oNewServer = oFactory.GetServer();
                        oNewServer.ConnectTo(oClient);
                        oServers.Add(oNewServer);
                        oNewServer.SendMessageToInterface += oNewServer_SendMessageToInterface;
                        oNewServer.Closed += oNewServer_Closed;
                        oNewServer.WorkEnd += new EventHandlerWorkEnd(oNewServer_WorkEnd);
                        if (ClientConnected != null)
                        {
                            ClientConnected(oClient);
                        }
                    }
                }
                catch (Exception ex) { ListenerLastError = ex.ToString(); }
            }
        }

        /// <summary>
        /// This and the next two handlers log and relay server events through this listener's
        /// events, so subscribers reach every server created by DoListen through one object.
        /// </summary>
        private void oNewServer_WorkEnd(IServerBorsellino Server, TcpClient Client)
        {
            log.Debug("ClasseListenerBorsellino.oNewServer_WorkEnd (AppId=" + clsDriverTessera.ApplicationId + ",AppFocusId=" + clsDriverTessera.ApplicationFocusId + ")");
            if (ServerWorkEnd != null)
            {
                ServerWorkEnd(Server, Client);
            }
        }

        private void oNewServer_Closed(IServerBorsellino Server, TcpClient Client)
        {
            log.Debug("ClasseListenerBorsellino.oNewServer_Closed (AppId=" + clsDriverTessera.ApplicationId + ",AppFocusId=" + clsDriverTessera.ApplicationFocusId + ")");
            if (ServerClosed != null)
            {
                ServerClosed(Server, Client);
            }
        }

        private void oNewServer_SendMessageToInterface(string Text)
        {
            log.Debug("ClasseListenerBorsellino.oNewServer_SendMessageToInterface Text = " + Text + " (AppId=" + clsDriverTessera.ApplicationId + ",AppFocusId=" + clsDriverTessera.ApplicationFocusId + ")");
            if (MessageToInterfaceFromServer != null)
            {
                MessageToInterfaceFromServer.Invoke(Text);
            }
        }

        /// <summary>
        /// Called by a server's Close to drop itself from the shared list; ArrayList.Remove does
        /// nothing for an item not in the list.
        /// </summary>
        public static void Remove(IServerBorsellino oServerToRemove)
        {
            log.Debug("ClasseListenerBorsellino.Remove (AppId=" + clsDriverTessera.ApplicationId + ",AppFocusId=" + clsDriverTessera.ApplicationFocusId + ")");
            oServers.Remove(oServerToRemove);
        }

        /// <summary>
        /// Counts live servers across all instances, since the list is static.
        /// </summary>
        public int ServerCount
        {
            get
            {
                log.Debug("ClasseListenerBorsellino.ServerCount = " + oServers.Count.ToString() + " (AppId=" + clsDriverTessera.ApplicationId + ",AppFocusId=" + clsDriverTessera.ApplicationFocusId + ")");
                return oServers.Count;
            }
        }

        public int Port
        {
            get { return nPort; }
            set { nPort = value; }
        }

        #endregion
    }
}
