/*
 * Serves one accepted TCP client over TLS on its own thread. Start launches ProcessRequest, which
 * authenticates as server, reads a request, has a fresh RequestManager analyse it and dispatches
 * on the request code. Sale and cancellation handlers take a reader from scLib's queue, compute a
 * seal over the emission time and amount, register the operation through RequestManager, reply,
 * and wait for the client's acknowledgement. Most sale handlers cancel a sale whose
 * acknowledgement does not parse. Other codes check readers or database connections. The methods
 * share tcpClient, sslStream, requestManager, the error fields and the ContinueProcess flag, and
 * report through RaiseMsg.
 */
using System;
using System.Windows.Forms;
using System.Net.Sockets;
using System.Text;
using System.Drawing;
using System.Threading;
using SealsServer.Utility;
using SealsServer.Models;
using Newtonsoft.Json;
using SealsServer.Oracle;
using SIAELib.SmartCardLibrary;
using SealsServer.SocketServer;
using System.Diagnostics;
using System.Threading.Tasks;
using System.Net.Security;
using System.Security.Cryptography.X509Certificates;
using System.Security.Authentication;

namespace SealsServer.Listener
{
    /// <summary>
    /// Each instance wraps exactly one TcpClient and the objects it shares with the rest of the
    /// server: the OracleLib handle, the SCLibrary reader pool and the TLS listener. The instance
    /// is used from the single thread that Start creates. Apart from Stop and Alive, nothing here
    /// is meant to be called from another thread while ProcessRequest runs.
    /// </summary>
    class ClientHandlerTLS
    {
        /// <summary>
        /// Signature of the progress callback. The color chooses how the line is shown and the text
        /// is the line itself. ProcessRequest binds it to slTLS.SetNotifyOnMainForm, so the
        /// callback runs on the client thread.
        /// </summary>
        public delegate void NotifyEventHandler(Color color, String text);
        /// <summary>
        /// Raised only by RaiseMsg, and only while ProcessRequest has a handler attached. The
        /// handler is added at the top of ProcessRequest and removed in its finally block, so no
        /// message reaches it before or after that window.
        /// </summary>
        public event NotifyEventHandler Notify;

        #region Private members
        /// <summary>
        /// The accepted connection. Its ReceiveBufferSize sizes the read buffers of almost every
        /// helper here. Its Client socket is polled to detect a closed peer, and it is closed once
        /// the request loop ends.
        /// </summary>
        private System.Net.Sockets.TcpClient tcpClient;
        /// <summary>
        /// Created over tcpClient's stream in ProcessRequest. Every send and read helper writes or
        /// reads through this field, so those helpers may run only after ProcessRequest has created
        /// it and the handshake has completed.
        /// </summary>
        private SslStream sslStream;
        /// <summary>
        /// Certificate that AuthenticateAsServer presents to the client during the handshake.
        /// </summary>
        private X509Certificate serverCertificate;
        /// <summary>
        /// Thread that runs ProcessRequest. Stop and Alive inspect it, and the handlers put its
        /// Name into their log lines.
        /// </summary>
        private Thread ClientThread;
        /// <summary>
        /// Passed to every new RequestManager. CheckAndRestoreDBConnection also reads its two
        /// connection objects directly.
        /// </summary>
        private OracleLib oracleLib;
        /// <summary>
        /// Shared reader pool. Handlers take a reader with GetReaderFromQueue, compute a seal on
        /// that reader's slot and hand it back with PutReaderInQueue. The check and hook/release
        /// codes call its other reader methods.
        /// </summary>
        private SCLibrary scLib;
        /// <summary>
        /// ProcessRequest passes this field by ref to every helper. The helpers' parameters of the
        /// same name shadow it, so whatever the last failing step wrote lands here and appears in
        /// later log lines, such as the analysis failure message.
        /// </summary>
        private string errorMessage = "";
        /// <summary>
        /// Travels by ref beside errorMessage. In the shown methods it is only passed along, never
        /// set here.
        /// </summary>
        private int errorCode = 0;
        /// <summary>
        /// Replaced for each request that ProcessRequest decodes. The handler methods read the
        /// analysed request from this field and write results back into it, so they are valid only
        /// after analyzeRequest has run on the current instance.
        /// </summary>
        RequestManager requestManager;
        /// <summary>
        /// Listener whose SetNotifyOnMainForm receives this handler's Notify messages.
        /// </summary>
        SynchronousSocketListenerTLS slTLS;
        /// <summary>
        /// Loop flag shared by ProcessRequest and by every wait-for-reply loop. Start sets it and
        /// Stop clears it. Each handled switch branch clears it only after its handler returns, so
        /// the flag is still true while a handler waits for the client's acknowledgement.
        /// </summary>
        bool ContinueProcess = false;
        #endregion

        #region Inizializazione
        /*====================================================================
         * Costruttore che riceve come parametro anche il riferimento
         * a oggetti della classe OracleLib e SCLibrary
         *===================================================================*/
        public ClientHandlerTLS(OracleLib _oracleLib, SCLibrary _scLib, System.Net.Sockets.TcpClient _tcpClient, SynchronousSocketListenerTLS _slTLS, X509Certificate _serverCertificate)
        {
            // Only stores the references. No thread runs and no stream exists until Start is
            // called; sslStream stays null until then.
            oracleLib = _oracleLib;
            scLib = _scLib;
            tcpClient = _tcpClient;
            slTLS = _slTLS;
            serverCertificate = _serverCertificate;
        }

        /// <summary>
        /// Each call creates a new thread and stores it in ClientThread. The flag is set before the
        /// thread starts so that ProcessRequest's loop test sees true on entry.
        /// </summary>
        public void Start()
        {
            ContinueProcess = true;
            ClientThread = new Thread(ProcessRequest);
            ClientThread.Start();
        }

        /// <summary>
        /// Body of the client thread. It performs the TLS handshake and then loops: check that the
        /// peer is still there, check the wait limit, read one buffer, decode it, analyse it and
        /// dispatch on the request code. Most handled codes clear ContinueProcess, so one
        /// connection normally carries one operation. The streams are closed after the loop, and
        /// Notify is unhooked in finally on every exit.
        /// </summary>
        private void ProcessRequest()
        {
            // Subscribed here, on the client thread, and paired with the removal in finally.
            // Removing a new delegate built from the same target and method unhooks this
            // subscription, because delegates compare equal by target and method.
            Notify += new ClientHandlerTLS.NotifyEventHandler(slTLS.SetNotifyOnMainForm);
            // Text of the last decoded request. It keeps its value between passes of the loop.
            string data = null;
            // Copy of the request, used only in the total-time line written in finally. It stays
            // empty when no request was decoded.
            string s = "";
            // Times the whole connection, handshake and handlers included, for the TimeLog entry
            // in finally.
            Stopwatch timerAll = Stopwatch.StartNew();
            try
            {
                RaiseMsg(Color.Black, "Processing Request...waiting for client data...", 0);
                // With no client there is nothing to read. Control drops to finally, where only
                // the timing is logged.
                if (tcpClient != null)
                {
                    // leaveInnerStreamOpen is false, so closing sslStream also closes the
                    // NetworkStream beneath it. The callback decides whether the client's
                    // certificate is accepted.
                    sslStream = new SslStream(tcpClient.GetStream(), false, SealsServer.Utility.Security.ValidateCertificate);

                    // Blocks until the handshake completes. The client must present a certificate,
                    // only TLS 1.2 is enabled, and revocation is not checked. Any handshake
                    // failure throws to the outer catch, so the request loop never starts.
                    sslStream.AuthenticateAsServer(serverCertificate, clientCertificateRequired: true, enabledSslProtocols: System.Security.Authentication.SslProtocols.Tls12, checkCertificateRevocation: false);
                    // Set after the handshake. With a 1000 ms receive timeout, a Read that gets no
                    // data ends by exception after about a second instead of blocking, which lets
                    // each pass re-check the connection, the wait limit and ContinueProcess.
                    tcpClient.ReceiveTimeout = 1000;
                    byte[] bytes;
                    bool isConnected = false;
                    // Wait limit in seconds, taken from SynchronousSocketListener. The handler
                    // methods use ServerBehaviors.SocketTimeoutSeconds for their own waits
                    // instead.
                    int timeout = SynchronousSocketListener.SocketTimeoutSeconds;
                    // Started once before the loop. It is stopped when the first data arrives or
                    // when the loop gives up.
                    System.Diagnostics.Stopwatch sw = new Stopwatch();
                    sw.Start();
                    while (ContinueProcess)
                    {
                        // A fresh, zeroed buffer on each pass. Reads fill at most
                        // ReceiveBufferSize - 1 bytes, so the last byte always stays zero.
                        bytes = new byte[tcpClient.ReceiveBufferSize];
                        try
                        {
                            // Leaves the loop only when the check itself succeeded and reported
                            // the peer gone. If the check throws, it returns false, and this pass
                            // goes on to the timeout test and the read.
                            if(isClientConnected(tcpClient, ref isConnected, ref errorMessage, ref errorCode) && !isConnected)
                            {
                                RaiseMsg(Color.Black, "...TCP CLIENT disconnesso...", 0);
                                sw.Stop();
                                break;
                            }
                            // Compares the Seconds component of Elapsed with the limit. With
                            // timeout 10, the loop stops on the first pass where that component
                            // reads 11 or more.
                            if (sw.Elapsed.Seconds > timeout)
                            {
                                RaiseMsg(Color.Black, "Timeout In attesa dei dati del client..." + sw.Elapsed.Seconds.ToString(), 0);
                                sw.Stop();
                                break;
                            }
                            // Each Read result is treated as one complete request. A read that
                            // times out surfaces as the IOException handled below.
                            int BytesRead = sslStream.Read(bytes, 0, tcpClient.ReceiveBufferSize - 1);
                            if (BytesRead > 0)
                            {
                                // Stopping here freezes the wait clock as soon as any bytes have
                                // come in.
                                sw.Stop();
                                // Dispatch happens only when the decoded text is non-empty after
                                // CR, LF and NUL are stripped. Otherwise the pass ends, and after
                                // the pause the loop reads again.
                                if (GetClientMessage(ref data, bytes, BytesRead, ref errorMessage, ref errorCode) && !string.IsNullOrEmpty(data))
                                {
                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                    RaiseMsg(Color.Black, string.Format("Stringa inviata dal client: {0}", data), 0);
                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                    // Kept for the timing line in finally.
                                    s = data;
                                    // A new RequestManager for each request, so nothing from an
                                    // earlier request on this connection carries over. Every
                                    // handler called from the switch works on this instance.
                                    requestManager = new RequestManager(oracleLib);
                                    // Starts at 0 and is filled by analyzeRequest. If analysis
                                    // leaves it unchanged, the switch runs on 0.
                                    int requestCode = 0;
                                    string respCode = "";
                                    // Stays empty until setResponse builds a reply into it.
                                    string response = "";
                                    Stopwatch timerAnalysis = Stopwatch.StartNew();
                                    // A failed analysis is only logged. The switch below still
                                    // runs with whatever requestCode and respCode analyzeRequest
                                    // left behind.
                                    if (!requestManager.analyzeRequest(data, ref requestCode, ref respCode, ref errorMessage, ref errorCode))
                                    {
                                        timerAnalysis.Stop();
                                        RaiseMsg(Color.Red, "Analisi Richiesta: " + errorMessage, 0);
                                    }
                                    // Also reached after the stop in the failure branch. Stopping
                                    // a stopped Stopwatch changes nothing, so the logged time is
                                    // the same either way.
                                    timerAnalysis.Stop();
                                    long msAnalysis = timerAnalysis.ElapsedMilliseconds;
                                    // TimeLog lines are written only when the file log level is
                                    // above 3.
                                    if (ServerBehaviors.FileLogLevel > 3) AppLogger.TimeLog("Tempo Analisi Richiesta:   Ms: " + msAnalysis.ToString());

                                    //==========================================
                                    // TICKET_EMISSIONE
                                    //==========================================
                                    switch (requestCode)
                                    {
                                        // An unrecognised request ends the connection. Only a
                                        // request whose whole text equals the fixed literal below
                                        // gets a fixed reply. Any error while sending that reply
                                        // is ignored by the empty catch.
                                        case FConst.NO_CODE:
                                            {
                                                RaiseMsg(Color.Red, "NO CODE", 0);
                                                ContinueProcess = false;
                                                try
                                                {
                                                    // Compares the entire decoded request with a fixed
                                                    // literal. Any other NO_CODE request is not answered
                                                    // before the streams close.
                                                    if (data == "666")
                                                    {
                                                        sendClientMessage("00000000000000", ref errorMessage, ref errorCode);
                                                        RaiseMsg(Color.Black, "#######################################################", 0);
                                                        RaiseMsg(Color.Black, string.Format("Stringa inviata al client: {0}", "00000000000000"), 0);
                                                        RaiseMsg(Color.Black, "#######################################################", 0);
                                                    }
                                                }
                                                catch (Exception) { }
                                            }
                                            break;
                                        // Both labels run the same sale path. With respCode "000",
                                        // SellTicket performs the sale and sends its own reply.
                                        // Any other respCode is answered with the reply
                                        // RequestManager builds, without taking a reader or
                                        // computing a seal.
                                        case FConst.TICKET_SALE:
                                        case 101:
                                            {
                                                if (respCode == "000")
                                                {
                                                    // ContinueProcess is still true during this call,
                                                    // which SellTicket's wait for the client
                                                    // acknowledgement needs; it is cleared only once the
                                                    // call returns. The outcome only selects the log
                                                    // line, and no extra reply is sent from here.
                                                    if (SellTicket(requestCode, ref errorMessage, ref errorCode))
                                                        RaiseMsg(Color.Black, "TICKET_SALE: biglietto emesso correttamente", 0);
                                                    else
                                                        RaiseMsg(Color.Black, "TICKET_SALE: errore durante l'emissione del biglietto", 0);
                                                    // Whatever the outcome, this connection takes no
                                                    // further request.
                                                    ContinueProcess = false;
                                                }
                                                else
                                                {
                                                    // setResponse fills response from the state
                                                    // analyzeRequest left behind, which here carries a
                                                    // respCode other than "000".
                                                    requestManager.setResponse(requestCode, ref response, ref errorMessage, ref errorCode);
                                                    RaiseMsg(Color.Red, "TICKET_SALE fallita", 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                                    RaiseMsg(Color.Black, string.Format("Stringa inviata al client: {0}", response), 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                                    // Clearing the flag before sending is harmless,
                                                    // because sendClientMessage never reads it.
                                                    ContinueProcess = false;
                                                    sendClientMessage(response, ref errorMessage, ref errorCode);
                                                }
                                            }
                                            break;
                                        // Unlike the sale branches, a cancellation that fails
                                        // still gets an answer from here: the status is forced to
                                        // "001", then the reply is built and sent.
                                        case FConst.TICKET_REFOUND:
                                            {
                                                if (respCode == "000")
                                                {
                                                    // RefoundTicket sends its own reply once it has
                                                    // reached registration. This branch's reply
                                                    // therefore covers the cases where it returns false,
                                                    // such as no reader from the queue or a failed seal.
                                                    if (RefoundTicket(requestCode, ref errorMessage, ref errorCode))
                                                        RaiseMsg(Color.Black, "TICKET_REFOUND: biglietto annullato correttamente", 0);
                                                    else
                                                    {
                                                        RaiseMsg(Color.Red, string.Format("TICKET_REFOUND: errore durante l'annullamento del biglietto: {0}", errorMessage), 0);
                                                        // setStatusCode must run before setResponse, so that
                                                        // the built string carries "001" rather than the
                                                        // analysed code.
                                                        requestManager.setStatusCode("001", ref errorMessage, ref errorCode);
                                                        requestManager.setResponse(requestCode, ref response, ref errorMessage, ref errorCode);
                                                        RaiseMsg(Color.Black, "#######################################################", 0);
                                                        RaiseMsg(Color.Black, string.Format("Stringa di risposta inviata al client: {0}", response), 0);
                                                        RaiseMsg(Color.Black, "#######################################################", 0);
                                                        sendClientMessage(response, ref errorMessage, ref errorCode);
                                                    }
                                                    // Cleared after the handler and any error reply,
                                                    // ending the connection.
                                                    ContinueProcess = false;
                                                }
                                                else
                                                {
                                                    // Rejected request: answered with the reply built
                                                    // from the analysed codes, and no cancellation is
                                                    // attempted.
                                                    requestManager.setResponse(requestCode, ref response, ref errorMessage, ref errorCode);
                                                    RaiseMsg(Color.Red, "TICKET_REFOUND fallita", 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                                    RaiseMsg(Color.Black, string.Format("Stringa inviata al client: {0}", response), 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                                    ContinueProcess = false;
                                                    sendClientMessage(response, ref errorMessage, ref errorCode);
                                                }
                                            }
                                            break;
                                        // Same gate as TICKET_SALE. With respCode "000", SellTex
                                        // does the work and replies itself. Its result only
                                        // changes the log line.
                                        case FConst.TEX_SALE:
                                            {
                                                if (respCode == "000")
                                                {
                                                    if (SellTex(requestCode, ref errorMessage, ref errorCode))
                                                        RaiseMsg(Color.Black, "TEX_SALE: biglietto tessera emesso correttamente", 0);
                                                    else
                                                        RaiseMsg(Color.Black, "TEX_SALE: errore durante l'emissione del biglietto tessera", 0);
                                                    // Ends the connection after the sale attempt,
                                                    // whatever its outcome.
                                                    ContinueProcess = false;
                                                }
                                                else
                                                {
                                                    // Rejected TEX request, answered without touching a
                                                    // reader.
                                                    requestManager.setResponse(requestCode, ref response, ref errorMessage, ref errorCode);
                                                    RaiseMsg(Color.Red, "TEX_SALE fallita", 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                                    RaiseMsg(Color.Black, string.Format("Stringa inviata al client: {0}", response), 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                                    ContinueProcess = false;
                                                    sendClientMessage(response, ref errorMessage, ref errorCode);
                                                }
                                            }
                                            break;
                                        // Same shape as TICKET_REFOUND. A failed RefoundTex is
                                        // answered here with status "001"; a successful one has
                                        // already replied.
                                        case FConst.TEX_REFOUND:
                                            {
                                                if (respCode == "000")
                                                {
                                                    if (RefoundTex(requestCode, ref errorMessage, ref errorCode))
                                                        RaiseMsg(Color.Black, "TEX_REFOUND: biglietto tessera annullato correttamente", 0);
                                                    else
                                                    {
                                                        RaiseMsg(Color.Red, string.Format("TEX_REFOUND: errore durante l'annullamento del biglietto tessera: {0}", errorMessage), 0);
                                                        // Forces the failure status before the reply string
                                                        // is built.
                                                        requestManager.setStatusCode("001", ref errorMessage, ref errorCode);
                                                        requestManager.setResponse(requestCode, ref response, ref errorMessage, ref errorCode);
                                                        RaiseMsg(Color.Black, "#######################################################", 0);
                                                        RaiseMsg(Color.Black, string.Format("Stringa di risposta inviata al client: {0}", response), 0);
                                                        RaiseMsg(Color.Black, "#######################################################", 0);
                                                        sendClientMessage(response, ref errorMessage, ref errorCode);
                                                    }
                                                    ContinueProcess = false;
                                                }
                                                else
                                                {
                                                    // Rejected TEX cancellation, answered from the
                                                    // analysed codes.
                                                    requestManager.setResponse(requestCode, ref response, ref errorMessage, ref errorCode);
                                                    RaiseMsg(Color.Red, "TEX_REFOUND fallita", 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                                    RaiseMsg(Color.Black, string.Format("Stringa inviata al client: {0}", response), 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                                    ContinueProcess = false;
                                                    sendClientMessage(response, ref errorMessage, ref errorCode);
                                                }
                                            }
                                            break;
                                        // With respCode "000", SellCarnet handles sale, reply,
                                        // acknowledgement and, if needed, cancellation. The caller
                                        // only logs.
                                        case FConst.CARNET_SALE:
                                            {
                                                if (respCode == "000")
                                                {
                                                    if (SellCarnet(requestCode, ref errorMessage, ref errorCode))
                                                        RaiseMsg(Color.Black, "CARNET_SALE: abbonamento emesso correttamente", 0);
                                                    else
                                                        RaiseMsg(Color.Black, "CARNET_SALE: errore durante l'emissione dell'abbonamento", 0);
                                                    ContinueProcess = false;
                                                }
                                                else
                                                {
                                                    // Rejected carnet request, answered without a seal.
                                                    requestManager.setResponse(requestCode, ref response, ref errorMessage, ref errorCode);
                                                    RaiseMsg(Color.Red, "CARNET_SALE fallita", 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                                    RaiseMsg(Color.Black, string.Format("Stringa inviata al client: {0}", response), 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                                    ContinueProcess = false;
                                                    sendClientMessage(response, ref errorMessage, ref errorCode);
                                                }
                                            }
                                            break;
                                        // A failed RefoundCarnet is answered here with status
                                        // "001". Its own reply covers the successful case.
                                        case FConst.CARNET_REFOUND:
                                            {
                                                if (respCode == "000")
                                                {
                                                    if (RefoundCarnet(requestCode, ref errorMessage, ref errorCode))
                                                        RaiseMsg(Color.Black, "CARNET_REFOUND: abbonamento annullato correttamente", 0);
                                                    else
                                                    {
                                                        RaiseMsg(Color.Red, string.Format("CARNET_REFOUND: errore durante l'annullamento dell'abbonamento: {0}", errorMessage), 0);
                                                        // Failure status first, then the reply built from
                                                        // it.
                                                        requestManager.setStatusCode("001", ref errorMessage, ref errorCode);
                                                        requestManager.setResponse(requestCode, ref response, ref errorMessage, ref errorCode);
                                                        RaiseMsg(Color.Black, "#######################################################", 0);
                                                        RaiseMsg(Color.Black, string.Format("Stringa di risposta inviata al client: {0}", response), 0);
                                                        RaiseMsg(Color.Black, "#######################################################", 0);
                                                        sendClientMessage(response, ref errorMessage, ref errorCode);
                                                    }
                                                    ContinueProcess = false;
                                                }
                                                else
                                                {
                                                    // Rejected carnet cancellation, answered directly.
                                                    requestManager.setResponse(requestCode, ref response, ref errorMessage, ref errorCode);
                                                    RaiseMsg(Color.Red, "CARNET_REFOUND fallita", 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                                    RaiseMsg(Color.Black, string.Format("Stringa inviata al client: {0}", response), 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                                    ContinueProcess = false;
                                                    sendClientMessage(response, ref errorMessage, ref errorCode);
                                                }
                                            }
                                            break;
                                        // With respCode "000", SellVoucher does the full two-phase
                                        // sale itself.
                                        case FConst.VOUCHER_SALE:
                                            {
                                                if (respCode == "000")
                                                {
                                                    if (SellVoucher(requestCode, ref errorMessage, ref errorCode))
                                                        RaiseMsg(Color.Black, "VOUCHER_SALE: voucher emesso correttamente", 0);
                                                    else
                                                        RaiseMsg(Color.Black, "VOUCHER_SALE: errore durante l'emissione del voucher", 0);
                                                    ContinueProcess = false;
                                                }
                                                else
                                                {
                                                    // Rejected voucher request, answered directly.
                                                    requestManager.setResponse(requestCode, ref response, ref errorMessage, ref errorCode);
                                                    RaiseMsg(Color.Red, "VOUCHER_SALE fallita", 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                                    RaiseMsg(Color.Black, string.Format("Stringa inviata al client: {0}", response), 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                                    ContinueProcess = false;
                                                    sendClientMessage(response, ref errorMessage, ref errorCode);
                                                }
                                            }
                                            break;
                                        // A failed RefoundVoucher gets a "001" reply from here.
                                        case FConst.VOUCHER_REFOUND:
                                            {
                                                if (respCode == "000")
                                                {
                                                    if (RefoundVoucher(requestCode, ref errorMessage, ref errorCode))
                                                        RaiseMsg(Color.Black, "VOUCHER_REFOUND: voucher annullato correttamente", 0);
                                                    else
                                                    {
                                                        RaiseMsg(Color.Red, string.Format("VOUCHER_REFOUND: errore durante l'annullamento del voucher: {0}", errorMessage), 0);
                                                        // Failure status set before the reply is built.
                                                        requestManager.setStatusCode("001", ref errorMessage, ref errorCode);
                                                        requestManager.setResponse(requestCode, ref response, ref errorMessage, ref errorCode);
                                                        RaiseMsg(Color.Black, "#######################################################", 0);
                                                        RaiseMsg(Color.Black, string.Format("Stringa di risposta inviata al client: {0}", response), 0);
                                                        RaiseMsg(Color.Black, "#######################################################", 0);
                                                        sendClientMessage(response, ref errorMessage, ref errorCode);
                                                    }
                                                    ContinueProcess = false;
                                                }
                                                else
                                                {
                                                    // Rejected voucher cancellation, answered directly.
                                                    requestManager.setResponse(requestCode, ref response, ref errorMessage, ref errorCode);
                                                    RaiseMsg(Color.Red, "VOUCHER_REFOUND fallita", 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                                    RaiseMsg(Color.Black, string.Format("Stringa inviata al client: {0}", response), 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                                    ContinueProcess = false;
                                                    sendClientMessage(response, ref errorMessage, ref errorCode);
                                                }
                                            }
                                            break;
                                        // With respCode "000", SellInvoice handles the sale, its
                                        // reply and any cancellation.
                                        case FConst.INVOICE_SALE:
                                            {
                                                if (respCode == "000")
                                                {
                                                    if (SellInvoice(requestCode, ref errorMessage, ref errorCode))
                                                        RaiseMsg(Color.Black, "INVOICE_SALE: biglietto emesso tramite fattura emesso correttamente", 0);
                                                    else
                                                        RaiseMsg(Color.Black, "INVOICE_SALE: errore durante l'emissione del biglietto emesso tramite fattura", 0);
                                                    ContinueProcess = false;
                                                }
                                                else
                                                {
                                                    // Rejected invoice request, answered directly.
                                                    requestManager.setResponse(requestCode, ref response, ref errorMessage, ref errorCode);
                                                    RaiseMsg(Color.Red, "INVOICE_SALE fallita", 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                                    RaiseMsg(Color.Black, string.Format("Stringa inviata al client: {0}", response), 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                                    ContinueProcess = false;
                                                    sendClientMessage(response, ref errorMessage, ref errorCode);
                                                }
                                            }
                                            break;
                                        // This code is handled by RefoundTicket, so an invoice
                                        // cancellation takes the same steps as a ticket
                                        // cancellation, including the LTA parsing of its seal.
                                        case FConst.INVOICE_REFOUND:
                                            {
                                                if (respCode == "000")
                                                {
                                                    if (RefoundTicket(requestCode, ref errorMessage, ref errorCode))
                                                        RaiseMsg(Color.Black, "INVOICE_REFOUND: biglietto emesso tramite fattura annullato correttamente", 0);
                                                    else
                                                    {
                                                        RaiseMsg(Color.Red, string.Format("INVOICE_REFOUND: errore durante l'annullamento del biglietto emesso tramite fattura: {0}", errorMessage), 0);
                                                        // Failure status set before the reply string is
                                                        // built.
                                                        requestManager.setStatusCode("001", ref errorMessage, ref errorCode);
                                                        requestManager.setResponse(requestCode, ref response, ref errorMessage, ref errorCode);
                                                        RaiseMsg(Color.Black, "#######################################################", 0);
                                                        RaiseMsg(Color.Black, string.Format("Stringa di risposta inviata al client: {0}", response), 0);
                                                        RaiseMsg(Color.Black, "#######################################################", 0);
                                                        sendClientMessage(response, ref errorMessage, ref errorCode);
                                                    }
                                                    ContinueProcess = false;
                                                }
                                                else
                                                {
                                                    // Rejected invoice cancellation, answered directly.
                                                    requestManager.setResponse(requestCode, ref response, ref errorMessage, ref errorCode);
                                                    RaiseMsg(Color.Red, "INVOICE_REFOUND fallita", 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                                    RaiseMsg(Color.Black, string.Format("Stringa inviata al client: {0}", response), 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                                    ContinueProcess = false;
                                                    sendClientMessage(response, ref errorMessage, ref errorCode);
                                                }
                                            }
                                            break;
                                        // SellTexTF registers through SellRefoundTF and uses no
                                        // reader and no seal. As with the other sales, it sends
                                        // its own reply.
                                        case FConst.TEX_TF_SALE:
                                            {
                                                if (respCode == "000")
                                                {
                                                    if (SellTexTF(requestCode, ref errorMessage, ref errorCode))
                                                        RaiseMsg(Color.Black, "TEX_TF_SALE: biglietto tessera turno fisso emesso correttamente", 0);
                                                    else
                                                        RaiseMsg(Color.Black, "TEX_TF_SALE: errore durante l'emissione del biglietto tessera turno fisso", 0);
                                                    ContinueProcess = false;
                                                }
                                                else
                                                {
                                                    // Rejected request, answered directly.
                                                    requestManager.setResponse(requestCode, ref response, ref errorMessage, ref errorCode);
                                                    RaiseMsg(Color.Red, "TEX_TF_SALE fallita", 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                                    RaiseMsg(Color.Black, string.Format("Stringa inviata al client: {0}", response), 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                                    ContinueProcess = false;
                                                    sendClientMessage(response, ref errorMessage, ref errorCode);
                                                }
                                            }
                                            break;
                                        // Codes 13 and 14 have empty cases. ContinueProcess stays
                                        // true, so the loop goes on to read another request on
                                        // this connection, the same as for any code with no case
                                        // at all.
                                        case 13:
                                            break;
                                        case 14:
                                            break;
                                        // With ServerCheckLikeSmartCardCheck set, this behaves
                                        // like SERVER_CHECK_WITH_SMART_CARD. Otherwise it replies
                                        // at once with the built response and touches no reader.
                                        case FConst.SERVER_CHECK:
                                            {
                                                if (ServerBehaviors.ServerCheckLikeSmartCardCheck)
                                                {
                                                    // ExistCardInReader sends its own reply on success.
                                                    // Only its failure leads to the "001" reply below.
                                                    if (ExistCardInReader(requestCode, ref errorMessage, ref errorCode))
                                                        RaiseMsg(Color.Black, "SC EXIST CARD IN READER: Almeno un lettore ha una Smart Card inserita e attiva", 0);
                                                    else
                                                    {
                                                        RaiseMsg(Color.Red, "ATTENZIONE SC: EXIST CARD IN READER: Nessun lettore ha una Smart Card attiva", 0);
                                                        requestManager.setStatusCode("001", ref errorMessage, ref errorCode);
                                                        requestManager.setResponse(requestCode, ref response, ref errorMessage, ref errorCode);
                                                        RaiseMsg(Color.Black, "#######################################################", 0);
                                                        RaiseMsg(Color.Black, string.Format("Stringa di risposta inviata al client: {0}", response), 0);
                                                        RaiseMsg(Color.Black, "#######################################################", 0);
                                                        sendClientMessage(response, ref errorMessage, ref errorCode);
                                                    }
                                                    ContinueProcess = false;
                                                }
                                                else
                                                {
                                                    // Plain liveness reply: the response comes from
                                                    // RequestManager alone.
                                                    requestManager.setResponse(requestCode, ref response, ref errorMessage, ref errorCode);
                                                    RaiseMsg(Color.Black, "SERVER CHECK REQUEST", 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                                    RaiseMsg(Color.Black, string.Format("Stringa inviata al client: {0}", response), 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                                    ContinueProcess = false;
                                                    sendClientMessage(response, ref errorMessage, ref errorCode);
                                                }
                                            }
                                            break;
                                        // ExistCardInReader replies itself, with the slot of the
                                        // reader it found. Only on failure is a "001" reply sent
                                        // from here.
                                        case FConst.SERVER_CHECK_WITH_SMART_CARD:
                                            {
                                                if (ExistCardInReader(requestCode, ref errorMessage, ref errorCode))
                                                    RaiseMsg(Color.Black, "EXIST CARD IN READER: Almeno un lettore ha una Smart Card inserita e attiva", 0);
                                                else
                                                {
                                                    RaiseMsg(Color.Red, "ATTENZIONE: EXIST CARD IN READER: Nessun lettore ha una Smart Card attiva", 0);
                                                    requestManager.setStatusCode("001", ref errorMessage, ref errorCode);
                                                    requestManager.setResponse(requestCode, ref response, ref errorMessage, ref errorCode);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                                    RaiseMsg(Color.Black, string.Format("Stringa di risposta inviata al client: {0}", response), 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                                    sendClientMessage(response, ref errorMessage, ref errorCode);
                                                }
                                                ContinueProcess = false;
                                            }
                                            break;
                                        // Both outcomes share the single sendClientMessage after
                                        // the if/else. Success sends the built reply; failure
                                        // sends it with status "001".
                                        case FConst.CONNECTION_CHECK:
                                            {
                                                if (CheckAndRestoreDBConnection(requestCode, ref errorMessage, ref errorCode))
                                                {
                                                    RaiseMsg(Color.Black, "CONNECTION CHECK: Connessione ai DB attiva o ripristinata", 0);
                                                    requestManager.setResponse(requestCode, ref response, ref errorMessage, ref errorCode);
                                                }
                                                else
                                                {
                                                    // errorMessage here holds the exception message
                                                    // stored by CheckAndRestoreDBConnection.
                                                    RaiseMsg(Color.Red, "CONNECTION CHECK: errore durante la verifica della connessione ai DB " + errorMessage, 0);
                                                    requestManager.setStatusCode("001", ref errorMessage, ref errorCode);
                                                    requestManager.setResponse(requestCode, ref response, ref errorMessage, ref errorCode);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                                    RaiseMsg(Color.Black, string.Format("Stringa di risposta inviata al client: {0}", response), 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                                }
                                                ContinueProcess = false;
                                                sendClientMessage(response, ref errorMessage, ref errorCode);
                                            }
                                            break;
                                        // Reader hook request, handled by ReleaseReader, which
                                        // calls scLib.HookReader and replies itself on success.
                                        case FConst.RELEASE_CARD_MESSAGE:
                                            {
                                                if (respCode == "000")
                                                {
                                                    if (ReleaseReader(requestCode, ref errorMessage, ref errorCode))
                                                        RaiseMsg(Color.Black, "RELEASE_CARD_MESSAGE: Reader riagganciato correttamente correttamente dal server", 0);
                                                    else
                                                    {
                                                        RaiseMsg(Color.Red, "RELEASE_CARD_MESSAGE: errore durante il riaggancio del Reader al Server", 0);
                                                        // Failure status first, then the reply.
                                                        requestManager.setStatusCode("001", ref errorMessage, ref errorCode);
                                                        requestManager.setResponse(requestCode, ref response, ref errorMessage, ref errorCode);
                                                        RaiseMsg(Color.Black, "#######################################################", 0);
                                                        RaiseMsg(Color.Black, string.Format("Stringa di risposta inviata al client: {0}", response), 0);
                                                        RaiseMsg(Color.Black, "#######################################################", 0);
                                                        sendClientMessage(response, ref errorMessage, ref errorCode);
                                                    }
                                                    ContinueProcess = false;
                                                }
                                                else
                                                {
                                                    // Rejected request, answered without calling scLib.
                                                    requestManager.setResponse(requestCode, ref response, ref errorMessage, ref errorCode);
                                                    RaiseMsg(Color.Red, "RELEASE_CARD_MESSAGE fallita", 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                                    RaiseMsg(Color.Black, string.Format("Stringa inviata al client: {0}", response), 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                                    ContinueProcess = false;
                                                    sendClientMessage(response, ref errorMessage, ref errorCode);
                                                }
                                            }
                                            break;
                                        // Reader release request, handled by RequestReader, which
                                        // calls scLib.ReleaseReader and replies itself on success.
                                        case FConst.REQUEST_CARD_MESSAGE:
                                            {
                                                if (respCode == "000")
                                                {
                                                    if (RequestReader(requestCode, ref errorMessage, ref errorCode))
                                                        RaiseMsg(Color.Black, "REQUEST_CARD_MESSAGE: Reader rilasciato correttamente correttamente", 0);
                                                    else
                                                    {
                                                        RaiseMsg(Color.Red, "REQUEST_CARD_MESSAGE: errore durante il rilascio del Reader", 0);
                                                        // Failure status first, then the reply.
                                                        requestManager.setStatusCode("001", ref errorMessage, ref errorCode);
                                                        requestManager.setResponse(requestCode, ref response, ref errorMessage, ref errorCode);
                                                        RaiseMsg(Color.Black, "#######################################################", 0);
                                                        RaiseMsg(Color.Black, string.Format("Stringa di risposta inviata al client: {0}", response), 0);
                                                        RaiseMsg(Color.Black, "#######################################################", 0);
                                                        sendClientMessage(response, ref errorMessage, ref errorCode);
                                                    }
                                                    ContinueProcess = false;
                                                }
                                                else
                                                {
                                                    // Rejected request, answered without calling scLib.
                                                    requestManager.setResponse(requestCode, ref response, ref errorMessage, ref errorCode);
                                                    RaiseMsg(Color.Red, "REQUEST_CARD_MESSAGE fallita", 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                                    RaiseMsg(Color.Black, string.Format("Stringa inviata al client: {0}", response), 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                                    ContinueProcess = false;
                                                    sendClientMessage(response, ref errorMessage, ref errorCode);
                                                }
                                            }
                                            break;
                                        // When TestSmartCardReset reports success, no reply is
                                        // sent from this branch. On failure, a "001" reply is.
                                        case FConst.SERVER_TEST_SMART_CARD_RESET:
                                            {
                                                if (TestSmartCardReset(requestCode, ref errorMessage, ref errorCode))
                                                {
                                                    RaiseMsg(Color.Black, "SERVER_TEST_SMART_CARD_RESET: xxxx", 0);
                                                }
                                                else
                                                {
                                                    RaiseMsg(Color.Red, "ATTENZIONE: SERVER_TEST_SMART_CARD_RESET: xxxx", 0);
                                                    requestManager.setStatusCode("001", ref errorMessage, ref errorCode);
                                                    requestManager.setResponse(requestCode, ref response, ref errorMessage, ref errorCode);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                                    RaiseMsg(Color.Black, string.Format("Stringa di risposta inviata al client: {0}", response), 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                                    sendClientMessage(response, ref errorMessage, ref errorCode);
                                                }
                                                ContinueProcess = false;
                                            }
                                            break;
                                        // Empty case: the connection stays open for another
                                        // request.
                                        case FConst.REQUEST_X_TICKETS:
                                            break;

                                    }

                                    // A request whose text is exactly "quit" ends the loop even
                                    // when its case left ContinueProcess true.
                                    if (data == "quit")
                                    {
                                        break;
                                    }
                                    // Handled codes clear ContinueProcess, so this is the normal
                                    // exit after one operation.
                                    if (!ContinueProcess)
                                    {
                                        break;
                                    }
                                }
                            }
                        }
                        catch (System.IO.IOException e)
                        {
                            // Only an IOException whose inner SocketException carries error code
                            // 10060 is absorbed, and the loop goes round again. Any other
                            // IOException is logged and rethrown to the outer catch, which logs it
                            // once more.
                            SocketException inner = e.InnerException as SocketException;
                            if (inner == null || inner.ErrorCode != 10060)
                            {
                                sw.Stop();
                                RaiseMsg(Color.Black, string.Format("Socket IOExeption : {0}", inner != null ? inner.ErrorCode.ToString() : e.Message), 0);
                                throw e;
                            }
                        }
                        catch (SocketException ex)
                        {
                            // A SocketException thrown directly ends the loop, after which the
                            // streams are closed as usual.
                            RaiseMsg(Color.Black, "Connessione TLS interrotta!", 0);
                            sw.Stop();
                            break;
                        }
                        // Pause between passes. Together with the one-second read timeout, an idle
                        // pass takes about 1.2 s.
                        Thread.Sleep(200);
                    }

                    // Closing sslStream also closes the NetworkStream, because
                    // leaveInnerStreamOpen was false. tcpClient.Close then releases the socket.
                    sslStream.Close();
                    tcpClient.Close();
                    RaiseMsg(Color.Black, "Network Stream TLS & TCP Chiusi!", 0);
                }
            }
            catch (Exception ex)
            {
                // Logged only: a client that fails the handshake must not end the server.
                RaiseMsg(Color.Red, "SSL Stream Exception: " + ex.Message, 0);
            }
            finally
            {
                // Unhooks the handler added at the top. Being in finally, it runs on every exit
                // from the method.
                Notify -= new ClientHandlerTLS.NotifyEventHandler(slTLS.SetNotifyOnMainForm);
                timerAll.Stop();
                long msAll = timerAll.ElapsedMilliseconds;
                // s holds the last request text, so the connection's total time is logged beside
                // it.
                if (ServerBehaviors.FileLogLevel > 3) AppLogger.TimeLog("Tempo trascorso req: " + s + "  Ms: " + msAll.ToString());
            }
        }

        /// <summary>
        /// Clears the loop flag, which ProcessRequest and the handlers see only at their next loop
        /// test. A thread that is still alive is then aborted; ProcessRequest's finally block still
        /// runs during the abort.
        /// </summary>
        public void Stop()
        {
            ContinueProcess = false;
            if (ClientThread != null)
                if (ClientThread.IsAlive)
                    ClientThread.Abort();
        }

        /// <summary>
        /// True from Start until ProcessRequest returns. Before Start, ClientThread is null, so the
        /// property is false.
        /// </summary>
        public bool Alive
        {
            get
            {
                return (ClientThread != null && ClientThread.IsAlive);
            }
        }

        /// <summary>
        /// The file log and the display are decided separately. With FileLogLevel 0 and
        /// DisplayLogLevel 1, the text reaches only Notify. The handler runs synchronously on the
        /// calling client thread, so a slow handler slows the request.
        /// </summary>
        private void RaiseMsg(Color color, string text, int level)
        {
            //---------------------------------------------------
            // se fileLogLevel è diverso da 0 viene aggiornato il file di log event viewer
            //----------------------------------------------------
            if (ServerBehaviors.FileLogLevel > 0) AppLogger.LogMessage(text);
            //---------------------------------------------------
            // se displayLogLevel è diverso da 0 viene aggiornato il log form
            //----------------------------------------------------
            if (ServerBehaviors.DisplayLogLevel == 0) return;
            // Notify has a handler only while ProcessRequest runs. At any other time a message
            // goes to the file log alone.
            if (Notify != null)
            {
                this.Notify(color, text);
            }
        }

        /*=========================================================================
         * Gestione della vendita del biglietto
         *========================================================================*/
        private bool SellTicket(int operation_code, ref string errorMessage, ref int errorCode)
        {
            // SellRefound receives these four flags by ref and may set them to false. The finally
            // block stops the server when a false flag meets its setting: DBErrorLogIsOk with
            // StopOnDBLogError, EventLogIsOk with StopOnLTALogError, LogTxtError with
            // StopOnTextLogError. The sale runs in order: validate time, read time and amount,
            // take a reader, seal, return the reader, parse, register, reply, await the
            // acknowledgement.
            bool ServiceIsOk = true;
            bool DBErrorLogIsOk = true;
            bool LogTxtError = true;
            bool EventLogIsOk = true;
            // Created before the try, so that the finally block always has a reader object to hand
            // back, even when the method returns before GetReaderFromQueue.
            SmartCardReader cardReader = new SmartCardReader();
            try
            {
                // Validation comes first, so an invalid emission time fails the sale before a
                // reader is taken.
                if (!requestManager.ValidateOraEmissioneSigillo(ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Validazione ora emissione sigillo fallita: " + errorMessage, 0);
                    return false;
                }
                // Placeholder only. GetOraEmissioneSigillo overwrites it with the emission time
                // the seal is computed for.
                DateTime data_emi = DateTime.Now;

                if (!requestManager.GetOraEmissioneSigillo(ref data_emi, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get ora emissione sigillo fallita: " + errorMessage, 0);
                    return false;
                }

                // Amount as an int. It is cast to uint for the seal, and that unchecked cast wraps
                // a negative value: -1 would become 4294967295.
                int prezzo = 0;
                if (!requestManager.GetImportoTotale(ref prezzo, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get Importo Totale fallita: " + errorMessage, 0);
                    return false;
                }

                cardReader = new SmartCardReader();
                // Up to 5 attempts, with 100 ms between them. Four failed attempts add about 400
                // ms before the fifth decides. A false result at the fifth ends the sale with an
                // error message. An exception at the fifth is rethrown to the outer catch, which
                // stores its message and returns false.
                int Retry = 5;
                int wait = 100;
                int i = 0;
                while(true)
                {
                    try
                    {
                        i++;
                        // On success GetReaderFromQueue has filled cardReader by ref, and the loop
                        // ends at once.
                        if (scLib.GetReaderFromQueue(ref cardReader, ref errorMessage, ref errorCode)) break;
                        if (i == Retry)
                        {
                            errorMessage = "Richiesta di un lettore dalla coda non riuscita";
                            RaiseMsg(Color.Black, "Richiesta di un lettore dalla coda non riuscita", 0);
                            return false;
                        }
                        // Blocks this client thread for the pause; nothing else runs on it
                        // meanwhile.
                        Task.Delay(wait).Wait();
                    }
                    catch (Exception)
                    {
                        // Earlier attempts swallow the exception and retry after the pause.
                        if (i == Retry) throw; 
                        Task.Delay(wait).Wait();
                    }
                }
                // ClientThread.Name may be null. Concatenation turns null into an empty string, so
                // the log line still forms.
                RaiseMsg(Color.Black, "Carta porta usb: " + cardReader.nSlot.ToString() + "  Thread: " + this.ClientThread.Name, 0);

                string sigillo = "";
                uint contatore = 0;
                Stopwatch timerSigillo = Stopwatch.StartNew();
                // The seal is computed on the reader's slot for the emission time and amount, and
                // sigillo and contatore come back by ref. On failure the method returns false, and
                // finally hands the reader back.
                if (!scLib.ComputeSigilloFastML(data_emi, (uint)prezzo, ref sigillo, ref contatore, cardReader.SerialNumber, ref errorMessage, ref errorCode, cardReader.nSlot))
                {
                    timerSigillo.Stop();
                    RaiseMsg(Color.Red, "ComputeSigilloFastML Fallita: " + errorMessage, 0);
                    return false;
                }
                // The reader goes back to the shared queue as soon as the seal exists, before the
                // parsing and database work.
                scLib.PutReaderInQueue(cardReader, ref errorMessage, ref errorCode);

                // Stores the seal and the reader's CfTitolare, CodiceSistema, SerialNumber and
                // counter in the request. The uint counter is cast to int, so 2147483648 would
                // become -2147483648.
                requestManager.ParseSigillo(sigillo, cardReader.smartCard.CfTitolare, cardReader.CodiceSistema, cardReader.SerialNumber, (int)contatore, ref errorMessage, ref errorCode);
                timerSigillo.Stop();
                long elapsedMs = timerSigillo.ElapsedMilliseconds;
                // Written only above file log level 3. The time covers the seal computation, the
                // reader's return and the parsing.
                if (ServerBehaviors.FileLogLevel > 3) AppLogger.TimeLog("Tempo trascorsoSigillo:   Ms: " + elapsedMs.ToString());

                Stopwatch timerLogData = Stopwatch.StartNew();

                string response = "";
                // Registers the sale with type "V". On success the reply is built from
                // requestManager. On failure no reply is sent: the details go to AppLogger.Recover
                // under getIdVend(), the server is stopped, and the method returns false.
                if (requestManager.SellRefound(operation_code, "V", ref DBErrorLogIsOk, ref EventLogIsOk, ref LogTxtError, ref ServiceIsOk, ref errorMessage, ref errorCode))
                {
                    requestManager.setResponse(operation_code, ref response, ref errorMessage, ref errorCode);
                    RaiseMsg(Color.Black, "Registrazione della vendita effettuata correttamente", 0);
                    // Registration succeeded, but the service flag came back false. The server is
                    // stopped, yet the reply below is still sent.
                    if (!ServiceIsOk)
                    {
                        RaiseMsg(Color.Red, "Impossibile registrare i dati in Smart Vendite, il server si fermerà", 0);
                        SynchronousSocketListener.stopServer();
                    }
                }
                else
                {
                    timerLogData.Stop();
                    RaiseMsg(Color.Black, "Errore nella registrazione della vendita: " + errorMessage, 0);
                    // Two Recover entries under the same id: the error, then the emission time,
                    // amount, seal, serial number and counter of the sale that failed to register.
                    AppLogger.Recover("Errore nella registrazione della vendita: " + errorMessage, requestManager.getIdVend());
                    AppLogger.Recover("DATA_emi: " + data_emi.ToString() + "  PREZZO: " + prezzo.ToString() + "  SIGILLO:" + sigillo + "  SN:" + cardReader.SerialNumber + "  COUNTER:" + contatore.ToString(), requestManager.getIdVend());
                    SynchronousSocketListener.stopServer();
                    return false;
                }
                // Reached only after a successful registration.
                timerLogData.Stop();
                long elapsedMsLog = timerLogData.ElapsedMilliseconds;
                if (ServerBehaviors.FileLogLevel > 3) AppLogger.TimeLog("Tempo trascorsoLogData:   Ms: " + elapsedMsLog.ToString());

                // The reply goes out only after registration succeeded. sendClientMessage reports
                // a failed write through errorMessage alone, so the wait below starts either way.
                sendClientMessage(response, ref errorMessage, ref errorCode);
                RaiseMsg(Color.Black, "#######################################################", 0);
                RaiseMsg(Color.Black, string.Format("Stringa di risposta inviata al client: {0}", response), 0);
                RaiseMsg(Color.Black, "#######################################################", 0);
                // With SerializeData set, the request is also saved as JSON once the sale reply
                // has been sent.
                if (ServerBehaviors.SerializeData) requestManager.SaveJsonTicket();

                // The client is expected to acknowledge the sale reply. The loop below mirrors the
                // one in ProcessRequest, but its limit comes from
                // ServerBehaviors.SocketTimeoutSeconds.
                string data = "";
                try
                {
                    RaiseMsg(Color.Black, "In attesa della risposta del client...", 0);
                    bool isConnected = false;
                    int timeout = ServerBehaviors.SocketTimeoutSeconds;
                    System.Diagnostics.Stopwatch sw = new Stopwatch();
                    sw.Start();
                    // Runs because the caller clears ContinueProcess only after this method
                    // returns. If Stop has cleared the flag, the wait is skipped and control goes
                    // straight to the cancellation.
                    while (ContinueProcess)
                    {
                        byte[] bytes1 = new byte[tcpClient.ReceiveBufferSize];
                        try
                        {
                            // Peer gone: the loop ends and the sale is cancelled below.
                            if (isClientConnected(tcpClient, ref isConnected, ref errorMessage, ref errorCode) && !isConnected)
                            {
                                RaiseMsg(Color.Black, "...TCP CLIENT ora disconnesso...", 0);
                                sw.Stop();
                                break;
                            }
                            // Same Seconds-component test as in ProcessRequest. Running out of
                            // time also leads to the cancellation.
                            if (sw.Elapsed.Seconds > timeout)
                            {
                                RaiseMsg(Color.Black, "Timeout in attesa dei dati di risposta dal client..." + sw.Elapsed.Seconds.ToString(), 0);
                                sw.Stop();
                                break;
                            }
                            // Reads at most ReceiveBufferSize - 1 bytes of the acknowledgement. A
                            // timed-out read throws the IOException handled below.
                            int BytesRead1 = sslStream.Read(bytes1, 0, tcpClient.ReceiveBufferSize - 1);
                            if (BytesRead1 > 0)
                            {
                                sw.Stop();
                                RaiseMsg(Color.Black, "Nuovi dati in arrivo dal client...", 0);
                                // A parsed acknowledgement returns true here, and the sale stands.
                                // A message that does not parse breaks out to the cancellation, as
                                // do a disconnect and the wait limit.
                                if (GetClientMessage(ref data, bytes1, BytesRead1, ref errorMessage, ref errorCode) && !string.IsNullOrEmpty(data))
                                {
                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                    RaiseMsg(Color.Black, string.Format("Stringa di risposta ricevuta dal client: {0}", response), 0);
                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                    if (requestManager.ParseResponse(data, ref errorMessage, ref errorCode))
                                        return true;
                                    else
                                        break;
                                }
                            }
                        }
                        catch (System.IO.IOException e)
                        {
                            // A read timeout with inner error code 10060 is absorbed and the wait
                            // goes on. Any other IOException is rethrown to the catch below.
                            SocketException inner = e.InnerException as SocketException;
                            if (inner == null || inner.ErrorCode != 10060)
                            {
                                sw.Stop();
                                RaiseMsg(Color.Black, string.Format("Socket IOExeption : {0}", inner != null ? inner.ErrorCode.ToString() : e.Message), 0);
                                throw e;
                            }
                        }
                        catch (SocketException ex)
                        {
                            // The connection dropped. The wait ends and the cancellation follows.
                            RaiseMsg(Color.Black, "Connessione TLS interrotta!", 0);
                            sw.Stop();
                            break;
                        }
                    }
                }
                catch (Exception ex)
                {
                    // Errors while waiting are only logged, so the method still goes on to cancel
                    // the sale.
                    RaiseMsg(Color.Red, "XXX:  " + ex.Message, 0);
                }

                //==================================================
                // ANNULLAMENTO BIGLIETTO
                //==================================================
                RaiseMsg(Color.Chocolate, "******************************************************", 0);
                // Reaching this point means no acknowledgement parsed, so the sale just registered
                // is cancelled with a fresh seal.
                RaiseMsg(Color.Chocolate, ".............   ANNULLAMENTO BIGLIETTO   .............", 0);
                RaiseMsg(Color.Chocolate, "******************************************************", 0);
                // Whatever getTicketRefoundData returns, the steps below run.
                if (requestManager.getTicketRefoundData(ref errorMessage, ref errorCode) && errorMessage == "")
                {
                }
                // The cancellation gets its own emission time, read after getTicketRefoundData.
                DateTime data_emiSigRef = DateTime.Now;

                // A failure here returns false with the sale registered and not cancelled; finally
                // still hands back the reader object.
                if (!requestManager.GetOraEmissioneSigillo(ref data_emiSigRef, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get ora emissione sigillo Annullamento fallita: " + errorMessage, 0);
                    return false;
                }
                // The amount is read again for the cancellation seal.
                prezzo = 0;
                if (!requestManager.GetImportoTotale(ref prezzo, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get importo totale Annullamento fallita: " + errorMessage, 0);
                    return false;
                }
                RaiseMsg(Color.Black, "Carta porta usb Thread Annullamento", 0);
                // A new reader object and a reset counter give the cancellation its own five
                // attempts. Here, an exception on the last attempt is logged and returns false
                // instead of being rethrown.
                cardReader = new SmartCardReader();
                i = 0;
                while(true)
                {
                    try
                    {
                        i++;
                        if (scLib.GetReaderFromQueue(ref cardReader, ref errorMessage, ref errorCode)) break;
                        if (i == Retry)
                        {
                            errorMessage = "Richiesta di un lettore dalla coda non riuscita";
                            RaiseMsg(Color.Black, "Richiesta di un lettore dalla coda non riuscita", 0);
                            return false;
                        }
                        Task.Delay(wait).Wait();
                    }
                    catch(Exception ex)
                    {
                        if (i == Retry)
                        {
                            RaiseMsg(Color.Black, "Richiesta di un lettore dalla coda non riuscita: " + ex.Message, 0);
                            return false;
                        }
                        Task.Delay(wait).Wait();
                    }
                }
                sigillo = "";
                contatore = 0;
                // Second seal, over the cancellation time and amount. A failure returns false, and
                // finally hands the reader back.
                if (!scLib.ComputeSigilloFastML(data_emiSigRef, (uint)prezzo, ref sigillo, ref contatore, cardReader.SerialNumber, ref errorMessage, ref errorCode, cardReader.nSlot))
                {
                    RaiseMsg(Color.Black, "ComputeSigilloFastML per Annullamento Fallita: " + errorMessage, 0);
                    return false;
                }
                // Handed back right after the cancellation seal, as in the sale phase.
                scLib.PutReaderInQueue(cardReader, ref errorMessage, ref errorCode);

                // The cancellation seal is parsed twice: as a regular seal, and through
                // ParseSigilloAnnullamentoLTA together with the cancellation time.
                requestManager.ParseSigillo(sigillo, cardReader.smartCard.CfTitolare, cardReader.CodiceSistema, cardReader.SerialNumber, (int)contatore, ref errorMessage, ref errorCode);
                requestManager.ParseSigilloAnnullamentoLTA(sigillo, cardReader.smartCard.CfTitolare, cardReader.CodiceSistema, cardReader.SerialNumber, (int)contatore, data_emiSigRef, ref errorMessage, ref errorCode);

                // Reset so that the finally check reflects only the cancellation's registration.
                DBErrorLogIsOk = true;
                LogTxtError = true;
                EventLogIsOk = true;
                ServiceIsOk = true;
                // Registers the cancellation with type "A". When it succeeds, the method returns
                // false: the ticket was issued and then cancelled, so the caller logs the sale as
                // failed.
                if (requestManager.SellRefound(operation_code, "A", ref DBErrorLogIsOk, ref EventLogIsOk, ref LogTxtError, ref ServiceIsOk, ref errorMessage, ref errorCode))
                {
                    if (ServerBehaviors.SerializeData) requestManager.SaveJsonTicket();
                    return false;
                }
                else
                {
                    if (ServerBehaviors.SerializeData) requestManager.SaveJsonTicket();
                }
            }
            catch (Exception ex)
            {
                // Any exception not handled above ends the sale with its message in errorMessage.
                // The finally block still runs.
                errorMessage = ex.Message;
                return false;
            }
            finally
            {
                // Stops the server when a logging step failed and its StopOn setting is on. For
                // example, DBErrorLogIsOk false with StopOnDBLogError true stops it; with
                // StopOnDBLogError false the failure is tolerated.
                if ((!DBErrorLogIsOk && ServerBehaviors.StopOnDBLogError) ||
                    (!EventLogIsOk && ServerBehaviors.StopOnLTALogError) || (!LogTxtError && ServerBehaviors.StopOnTextLogError))
                {
                    AppLogger.LogMessage("mes");
                    SynchronousSocketListener.stopServer();
                }
                // Runs on every exit, so a reader taken from the queue is handed back even when
                // the seal fails or an exception escapes.
                scLib.PutReaderInQueue(cardReader, ref errorMessage, ref errorCode);
            }
            return true;
        }
        /// <summary>
        /// Cancels a ticket. It uses the same preparation and seal as a sale, but also parses the
        /// seal with ParseSigilloAnnullamentoLTA and registers it with type "A". The reply is built
        /// and sent whether registration succeeded or not, and then the client's answer is awaited
        /// with no follow-up action. It returns false only when it stops before its own reply or an
        /// exception escapes.
        /// </summary>
        private bool RefoundTicket(int operation_code, ref string errorMessage, ref int errorCode)
        {
            // Same four logging flags as in the sales. Here, the finally block acts on them by
            // clearing the listener's loop flags.
            bool ServiceIsOk = true;
            bool DBErrorLogIsOk = true;
            bool LogTxtError = true;
            bool EventLogIsOk = true;
            // Created before the try, so finally always has something to hand back to the queue.
            SmartCardReader cardReader = new SmartCardReader();

            try
            {
                // An invalid emission time ends the cancellation before any reader is taken. The
                // caller then replies with status "001".
                if (!requestManager.ValidateOraEmissioneSigillo(ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Validazione ora emissione sigillo fallita: " + errorMessage, 0);
                    return false;
                }
                DateTime data_emi = DateTime.Now;

                if (!requestManager.GetOraEmissioneSigillo(ref data_emi, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get ora emissione sigillo fallita: " + errorMessage, 0);
                    return false;
                }

                // The amount is sealed as a uint, like the sale's.
                int prezzo = 0;
                if (!requestManager.GetImportoTotale(ref prezzo, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get Importo Totale fallita: " + errorMessage, 0);
                    return false;
                }

                cardReader = new SmartCardReader();
                // Five attempts, 100 ms apart, exactly as in the sale handlers. An exception on
                // the fifth is rethrown to the outer catch.
                int Retry = 5;
                int wait = 100;
                int i = 0;
                while (true)
                {
                    try
                    {
                        i++;
                        // Success leaves the loop with cardReader filled by ref.
                        if (scLib.GetReaderFromQueue(ref cardReader, ref errorMessage, ref errorCode)) break;
                        if (i == Retry)
                        {
                            errorMessage = "Richiesta di un lettore dalla coda non riuscita";
                            RaiseMsg(Color.Black, "Richiesta di un lettore dalla coda non riuscita", 0);
                            return false;
                        }
                        Task.Delay(wait).Wait();
                    }
                    catch (Exception)
                    {
                        if (i == Retry) throw;
                        Task.Delay(wait).Wait();
                    }
                }
                // Logs the slot that was taken and the thread's name.
                RaiseMsg(Color.Black, "Carta porta usb: " + cardReader.nSlot.ToString() + "  Thread: " + this.ClientThread.Name, 0);

                string sigillo = "";
                uint contatore = 0;
                // One seal for the whole cancellation, computed on the reader's slot.
                if (!scLib.ComputeSigilloFastML(data_emi, (uint)prezzo, ref sigillo, ref contatore, cardReader.SerialNumber, ref errorMessage, ref errorCode, cardReader.nSlot))
                {
                    RaiseMsg(Color.Red, "ComputeSigilloFastML Fallita: " + errorMessage, 0);
                    return false;
                }
                // The reader returns to the queue as soon as the seal exists.
                scLib.PutReaderInQueue(cardReader, ref errorMessage, ref errorCode);

                requestManager.ParseSigillo(sigillo, cardReader.smartCard.CfTitolare, cardReader.CodiceSistema, cardReader.SerialNumber, (int)contatore, ref errorMessage, ref errorCode);
                // The LTA parsing uses the same emission time data_emi as the seal.
                requestManager.ParseSigilloAnnullamentoLTA(sigillo, cardReader.smartCard.CfTitolare, cardReader.CodiceSistema, cardReader.SerialNumber, (int)contatore, data_emi, ref errorMessage, ref errorCode);

                string response = "";
                // Both branches build the reply with setResponse. The state SellRefound leaves in
                // RequestManager decides its content; only the log line differs.
                if (requestManager.SellRefound(operation_code, "A", ref DBErrorLogIsOk, ref EventLogIsOk, ref LogTxtError, ref ServiceIsOk, ref errorMessage, ref errorCode))
                {
                    requestManager.setResponse(operation_code, ref response, ref errorMessage, ref errorCode);
                    RaiseMsg(Color.Black, "Registrazione dell'annullamento effettuato correttamente", 0);
                }
                else
                {
                    requestManager.setResponse(operation_code, ref response, ref errorMessage, ref errorCode);
                    RaiseMsg(Color.Black, "Errore nella registrazione dell'annullamento", 0);
                }

                // Sent in both outcomes, so the caller's "001" reply applies only when this method
                // returned false earlier.
                sendClientMessage(response, ref errorMessage, ref errorCode);
                RaiseMsg(Color.Black, "#######################################################", 0);
                RaiseMsg(Color.Black, string.Format("Stringa di risposta inviata al client: {0}", response), 0);
                RaiseMsg(Color.Black, "#######################################################", 0);
                // With SerializeData set, the request is saved as JSON after the reply.
                if (ServerBehaviors.SerializeData) requestManager.SaveJsonTicket();

                string data = "";
                try
                {
                    RaiseMsg(Color.Black, "In attesa della risposta del client...", 0);
                    bool isConnected = false;
                    // Wait limit from ServerBehaviors, as in the sale handlers.
                    int timeout = ServerBehaviors.SocketTimeoutSeconds;
                    System.Diagnostics.Stopwatch sw = new Stopwatch();
                    sw.Start();
                    // Still true here because the caller clears ContinueProcess only after this
                    // method returns.
                    while (ContinueProcess)
                    {
                        byte[] bytes = new byte[tcpClient.ReceiveBufferSize];
                        try
                        {
                            // A vanished peer ends the wait; the method then returns true at the
                            // bottom.
                            if (isClientConnected(tcpClient, ref isConnected, ref errorMessage, ref errorCode) && !isConnected)
                            {
                                RaiseMsg(Color.Black, "...TCP CLIENT now disconnected...", 0);
                                sw.Stop();
                                break;
                            }
                            if (sw.Elapsed.Seconds > timeout)
                            {
                                RaiseMsg(Color.Black, "Timeout in attesa dei dati di risposta dal client..." + sw.Elapsed.Seconds.ToString(), 0);
                                sw.Stop();
                                break;
                            }
                            // One Read is taken as the whole answer.
                            int BytesRead = sslStream.Read(bytes, 0, tcpClient.ReceiveBufferSize - 1);
                            if (BytesRead > 0)
                            {
                                sw.Stop();
                                if (GetClientMessage(ref data, bytes, BytesRead, ref errorMessage, ref errorCode) && !string.IsNullOrEmpty(data))
                                {
                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                    RaiseMsg(Color.Black, string.Format("Stringa di risposta ricevuta dal client: {0}", response), 0);
                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                    // A parsed answer returns true at once. A failed parse, a
                                    // disconnect or the wait limit leave the loop instead, and the
                                    // method ends with true at the bottom.
                                    if (requestManager.ParseResponse(data, ref errorMessage, ref errorCode))
                                        return true;
                                    else
                                        break;
                                }
                            }
                        }
                        catch (System.IO.IOException e)
                        {
                            // Read timeouts with inner error code 10060 keep the wait going. Other
                            // IOExceptions are rethrown to the catch below, which only logs.
                            SocketException inner = e.InnerException as SocketException;
                            if (inner == null || inner.ErrorCode != 10060)
                            {
                                sw.Stop();
                                RaiseMsg(Color.Black, string.Format("Socket IOExeption : {0}", inner != null ? inner.ErrorCode.ToString() : e.Message), 0);
                                throw e;
                            }
                        }
                        catch (SocketException ex)
                        {
                            RaiseMsg(Color.Black, "Connessione TLS interrotta!", 0);
                            sw.Stop();
                            break;
                        }
                    }
                }
                catch (Exception ex)
                {
                    // Errors while waiting are logged and do not change the result.
                    RaiseMsg(Color.Red, "XXX:  " + ex.Message, 0);
                }
            }
            catch (Exception ex)
            {
                // Exceptions from the preparation, seal or registration steps end here with false.
                errorMessage = ex.Message;
                return false;
            }
            finally
            {
                // On a logging failure with its StopOn setting on, this method clears
                // SynchronousSocketListener.ContinueReclaim and ContinueListening, where the sale
                // handlers call stopServer.
                if ((!DBErrorLogIsOk && ServerBehaviors.StopOnDBLogError) ||
                    (!EventLogIsOk && ServerBehaviors.StopOnLTALogError) || (!LogTxtError && ServerBehaviors.StopOnTextLogError))
                {
                    SynchronousSocketListener.ContinueReclaim = false;
                    SynchronousSocketListener.ContinueListening = false;
                }
                // Hands back the reader on every exit, including the early returns.
                scLib.PutReaderInQueue(cardReader, ref errorMessage, ref errorCode);
            }
            return true;
        }
        /*=========================================================================
         * Gestione della vendita del TEX
         *========================================================================*/
        private bool SellTex(int operation_code, ref string errorMessage, ref int errorCode)
        {
            // Same two-phase flow as SellTicket, for a TEX request: seal and register with type
            // "V", reply, and await the acknowledgement. The cancellation branch reads its data
            // with getTexRefoundData and parses its seal with ParseSigilloAnnullamentoLTA.
            bool ServiceIsOk = true;
            bool DBErrorLogIsOk = true;
            bool LogTxtError = true;
            bool EventLogIsOk = true;
            // Exists from the start so that finally can always hand something back to the queue.
            SmartCardReader cardReader = new SmartCardReader();
            try
            {
                // Checked before a reader is taken, as in the other sales.
                if (!requestManager.ValidateOraEmissioneSigillo(ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Validazione ora emissione sigillo fallita: " + errorMessage, 0);
                    return false;
                }
                // Replaced by GetOraEmissioneSigillo before it is used.
                DateTime data_emi = DateTime.Now;

                if (!requestManager.GetOraEmissioneSigillo(ref data_emi, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get ora emissione sigillo fallita: " + errorMessage, 0);
                    return false;
                }

                // Amount for the seal, cast to uint below.
                int prezzo = 0;
                if (!requestManager.GetImportoTotale(ref prezzo, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get Importo Totale fallita: " + errorMessage, 0);
                    return false;
                }

                cardReader = new SmartCardReader();
                // Five attempts, 100 ms apart: four pauses, about 400 ms, before the last attempt
                // decides.
                int Retry = 5;
                int wait = 100;
                int i = 0;
                while (true)
                {
                    try
                    {
                        i++;
                        // cardReader is filled by ref on success.
                        if (scLib.GetReaderFromQueue(ref cardReader, ref errorMessage, ref errorCode)) break;
                        if (i == Retry)
                        {
                            errorMessage = "Richiesta di un lettore dalla coda non riuscita";
                            RaiseMsg(Color.Black, "Richiesta di un lettore dalla coda non riuscita", 0);
                            return false;
                        }
                        Task.Delay(wait).Wait();
                    }
                    catch (Exception)
                    {
                        // An exception on the fifth attempt reaches the outer catch, which returns
                        // false.
                        if (i == Retry) throw;
                        Task.Delay(wait).Wait();
                    }
                }
                // Logs the reader slot and the thread name.
                RaiseMsg(Color.Black, "Carta porta usb: " + cardReader.nSlot.ToString() + "  Thread: " + this.ClientThread.Name, 0);

                string sigillo = "";
                uint contatore = 0;
                // Seal over emission time and amount; failure returns false, and finally hands the
                // reader back.
                if (!scLib.ComputeSigilloFastML(data_emi, (uint)prezzo, ref sigillo, ref contatore, cardReader.SerialNumber, ref errorMessage, ref errorCode, cardReader.nSlot))
                {
                    RaiseMsg(Color.Red, "ComputeSigilloFastML Fallita: " + errorMessage, 0);
                    return false;
                }
                // Returned to the queue right after sealing.
                scLib.PutReaderInQueue(cardReader, ref errorMessage, ref errorCode);

                // Loads the seal and the reader's identifiers into the request before
                // registration.
                requestManager.ParseSigillo(sigillo, cardReader.smartCard.CfTitolare, cardReader.CodiceSistema, cardReader.SerialNumber, (int)contatore, ref errorMessage, ref errorCode);

                string response = "";
                // Sale registered with type "V". Only on success is a reply built and sent.
                if (requestManager.SellRefound(operation_code, "V", ref DBErrorLogIsOk, ref EventLogIsOk, ref LogTxtError, ref ServiceIsOk, ref errorMessage, ref errorCode))
                {
                    requestManager.setResponse(operation_code, ref response, ref errorMessage, ref errorCode);
                    RaiseMsg(Color.Black, "Registrazione della vendita effettuata correttamente", 0);
                    // Registered, but the service flag came back false. The server is stopped, and
                    // the reply still goes out below.
                    if (!ServiceIsOk)
                    {
                        RaiseMsg(Color.Red, "Impossibile registrare i dati in Smart Vendite, il server si fermerà", 0);
                        SynchronousSocketListener.stopServer();
                    }
                }
                else
                {
                    RaiseMsg(Color.Black, "Errore nella registrazione della vendita: " + errorMessage, 0);
                    // Recover entries under getIdVend(): the error, then every input of the seal
                    // for the unregistered sale.
                    AppLogger.Recover("Errore nella registrazione della vendita: " + errorMessage, requestManager.getIdVend());
                    AppLogger.Recover("DATA_emi: " + data_emi.ToString() + "  PREZZO: " + prezzo.ToString() + "  SIGILLO:" + sigillo + "  SN:" + cardReader.SerialNumber + "  COUNTER:" + contatore.ToString(), requestManager.getIdVend());
                    // Stops the server after a failed registration, then returns false with no
                    // reply sent.
                    SynchronousSocketListener.stopServer();
                    return false;
                }
                // Sent only after a successful registration.
                sendClientMessage(response, ref errorMessage, ref errorCode);
                RaiseMsg(Color.Black, "#######################################################", 0);
                RaiseMsg(Color.Black, string.Format("Stringa di risposta inviata al client: {0}", response), 0);
                RaiseMsg(Color.Black, "#######################################################", 0);
                // JSON copy of the request, when SerializeData is set.
                if (ServerBehaviors.SerializeData) requestManager.SaveJsonTicket();

                string data = "";
                try
                {
                    RaiseMsg(Color.Black, "In attesa della risposta del client...", 0);
                    bool isConnected = false;
                    // Wait limit from ServerBehaviors.SocketTimeoutSeconds.
                    int timeout = ServerBehaviors.SocketTimeoutSeconds;
                    System.Diagnostics.Stopwatch sw = new Stopwatch();
                    sw.Start();
                    // The caller keeps ContinueProcess true during this call, so the wait runs
                    // unless Stop intervened.
                    while (ContinueProcess)
                    {
                        byte[] bytes = new byte[tcpClient.ReceiveBufferSize];
                        try
                        {
                            // A disconnect ends the wait, and the sale is cancelled below.
                            if (isClientConnected(tcpClient, ref isConnected, ref errorMessage, ref errorCode) && !isConnected)
                            {
                                RaiseMsg(Color.Black, "...TCP CLIENT now disconnected...", 0);
                                sw.Stop();
                                break;
                            }
                            // Seconds-component test against the limit; on expiry the sale is
                            // cancelled.
                            if (sw.Elapsed.Seconds > timeout)
                            {
                                RaiseMsg(Color.Black, "Timeout in attesa dei dati di risposta dal client..." + sw.Elapsed.Seconds.ToString(), 0);
                                sw.Stop();
                                break;
                            }
                            // Reads at most ReceiveBufferSize - 1 bytes as one answer.
                            int BytesRead = sslStream.Read(bytes, 0, tcpClient.ReceiveBufferSize - 1);
                            if (BytesRead > 0)
                            {
                                sw.Stop();
                                if (GetClientMessage(ref data, bytes, BytesRead, ref errorMessage, ref errorCode) && !string.IsNullOrEmpty(data))
                                {
                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                    RaiseMsg(Color.Black, string.Format("Stringa di risposta ricevuta dal client: {0}", response), 0);
                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                    // Only a parsed acknowledgement keeps the sale. Anything else
                                    // falls through to the cancellation.
                                    if (requestManager.ParseResponse(data, ref errorMessage, ref errorCode))
                                        return true;
                                    else
                                        break;
                                }
                            }
                        }
                        catch (System.IO.IOException e)
                        {
                            // Timeouts with inner error code 10060 keep waiting; other
                            // IOExceptions are rethrown.
                            SocketException inner = e.InnerException as SocketException;
                            if (inner == null || inner.ErrorCode != 10060)
                            {
                                sw.Stop();
                                RaiseMsg(Color.Black, string.Format("Socket IOExeption : {0}", inner != null ? inner.ErrorCode.ToString() : e.Message), 0);
                                throw e;
                            }
                        }
                        catch (SocketException ex)
                        {
                            RaiseMsg(Color.Black, "Connessione TLS interrotta!", 0);
                            sw.Stop();
                            break;
                        }
                    }
                }
                catch (Exception ex)
                {
                    // Logged only; the cancellation still follows.
                    RaiseMsg(Color.Red, "XXX:  " + ex.Message, 0);
                }

                //==================================================
                // ANNULLAMENTO TESSERA
                //==================================================
                RaiseMsg(Color.Chocolate, "******************************************************", 0);
                // Reached when no acknowledgement parsed: the TEX sale is cancelled with a second
                // seal.
                RaiseMsg(Color.Chocolate, ".............   ANNULLAMENTO BIGLIETTO   .............", 0);
                RaiseMsg(Color.Chocolate, "******************************************************", 0);
                // The result of getTexRefoundData does not change the flow.
                if (requestManager.getTexRefoundData(ref errorMessage, ref errorCode) && errorMessage == "")
                {
                }
                // Own emission time for the cancellation seal.
                DateTime data_emiSigRef = DateTime.Now;
                // A failure returns false with the sale left registered.
                if (!requestManager.GetOraEmissioneSigillo(ref data_emiSigRef, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get ora emissione sigillo Annullamento fallita: " + errorMessage, 0);
                    return false;
                }
                // Amount read again for the cancellation seal.
                prezzo = 0;
                if (!requestManager.GetImportoTotale(ref prezzo, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get importo totale Annullamento fallita: " + errorMessage, 0);
                    return false;
                }
                RaiseMsg(Color.Black, "Carta porta usb Thread Annullamento", 0);
                // Fresh reader object and counter for five more attempts. Here an exception on the
                // last attempt returns false instead of rethrowing.
                cardReader = new SmartCardReader();
                // Restarts the attempt count used by the loop below.
                i = 0;
                while (true)
                {
                    try
                    {
                        i++;
                        if (scLib.GetReaderFromQueue(ref cardReader, ref errorMessage, ref errorCode)) break;
                        if (i == Retry)
                        {
                            errorMessage = "Richiesta di un lettore dalla coda non riuscita";
                            RaiseMsg(Color.Black, "Richiesta di un lettore dalla coda non riuscita", 0);
                            return false;
                        }
                        Task.Delay(wait).Wait();
                    }
                    catch (Exception ex)
                    {
                        // Logs the exception message only when giving up.
                        if (i == Retry)
                        {
                            RaiseMsg(Color.Black, "Richiesta di un lettore dalla coda non riuscita: " + ex.Message, 0);
                            return false;
                        }
                        Task.Delay(wait).Wait();
                    }
                }
                sigillo = "";
                contatore = 0;
                // Cancellation seal on the newly taken reader.
                if (!scLib.ComputeSigilloFastML(data_emiSigRef, (uint)prezzo, ref sigillo, ref contatore, cardReader.SerialNumber, ref errorMessage, ref errorCode, cardReader.nSlot))
                {
                    RaiseMsg(Color.Black, "ComputeSigilloFastML per Annullamento fallita: " + errorMessage, 0);
                    return false;
                }
                // The reader goes back to the queue at once.
                scLib.PutReaderInQueue(cardReader, ref errorMessage, ref errorCode);

                // Parsed as a regular seal and then, with its emission time, for LTA.
                requestManager.ParseSigillo(sigillo, cardReader.smartCard.CfTitolare, cardReader.CodiceSistema, cardReader.SerialNumber, (int)contatore, ref errorMessage, ref errorCode);
                requestManager.ParseSigilloAnnullamentoLTA(sigillo, cardReader.smartCard.CfTitolare, cardReader.CodiceSistema, cardReader.SerialNumber, (int)contatore, data_emiSigRef, ref errorMessage, ref errorCode);

                // Reset so that the finally check sees only the cancellation's logging.
                DBErrorLogIsOk = true;
                LogTxtError = true;
                EventLogIsOk = true;
                ServiceIsOk = true;
                // Cancellation registered with type "A".
                if (requestManager.SellRefound(operation_code, "A", ref DBErrorLogIsOk, ref EventLogIsOk, ref LogTxtError, ref ServiceIsOk, ref errorMessage, ref errorCode))
                {
                    if (ServerBehaviors.SerializeData) requestManager.SaveJsonTicket();
                    // A registered cancellation returns false: the TEX sale did not stand, so the
                    // caller logs it as failed.
                    return false;
                }
                else
                {
                    // The JSON copy is saved even when the cancellation registration fails.
                    if (ServerBehaviors.SerializeData) requestManager.SaveJsonTicket();
                }
            }
            catch (Exception ex)
            {
                // Any escaped exception becomes errorMessage and a false result.
                errorMessage = ex.Message;
                return false;
            }
            finally
            {
                // A failed log with its StopOn setting on stops the server through stopServer.
                if ((!DBErrorLogIsOk && ServerBehaviors.StopOnDBLogError) ||
                    (!EventLogIsOk && ServerBehaviors.StopOnLTALogError) || (!LogTxtError && ServerBehaviors.StopOnTextLogError))
                {
                    AppLogger.LogMessage("mes");
                    SynchronousSocketListener.stopServer();
                }
                // Hands the reader back on every exit.
                scLib.PutReaderInQueue(cardReader, ref errorMessage, ref errorCode);
            }
            // Reached when the method leaves the try without returning.
            return true;
        }
        /// <summary>
        /// Cancels a TEX. It mirrors RefoundTicket: preparation, one seal parsed both regularly and
        /// for LTA, registration with type "A", a reply in either outcome, then a wait for the
        /// client's answer. It returns false only before its own reply or on an escaped exception.
        /// </summary>
        private bool RefoundTex(int operation_code, ref string errorMessage, ref int errorCode)
        {
            // Flags that SellRefound may clear. The finally block turns a flagged failure into
            // cleared listener loop flags.
            bool ServiceIsOk = true;
            bool DBErrorLogIsOk = true;
            bool LogTxtError = true;
            bool EventLogIsOk = true;
            // Available to finally from the first line onwards.
            SmartCardReader cardReader = new SmartCardReader();

            try
            {
                // An invalid time ends the cancellation before a reader is taken.
                if (!requestManager.ValidateOraEmissioneSigillo(ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Validazione ora emissione sigillo fallita: " + errorMessage, 0);
                    return false;
                }
                DateTime data_emi = DateTime.Now;

                if (!requestManager.GetOraEmissioneSigillo(ref data_emi, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get ora emissione sigillo fallita: " + errorMessage, 0);
                    return false;
                }

                int prezzo = 0;
                if (!requestManager.GetImportoTotale(ref prezzo, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get Importo Totale fallita: " + errorMessage, 0);
                    return false;
                }

                // Replaced by the reader the queue hands out.
                cardReader = new SmartCardReader();
                // Five attempts, 100 ms apart. An exception on the fifth goes to the outer catch.
                int Retry = 5;
                int wait = 100;
                int i = 0;
                while (true)
                {
                    try
                    {
                        i++;
                        if (scLib.GetReaderFromQueue(ref cardReader, ref errorMessage, ref errorCode)) break;
                        if (i == Retry)
                        {
                            errorMessage = "Richiesta di un lettore dalla coda non riuscita";
                            RaiseMsg(Color.Black, "Richiesta di un lettore dalla coda non riuscita", 0);
                            return false;
                        }
                        Task.Delay(wait).Wait();
                    }
                    catch (Exception)
                    {
                        if (i == Retry) throw;
                        Task.Delay(wait).Wait();
                    }
                }
                RaiseMsg(Color.Black, "Carta porta usb: " + cardReader.nSlot.ToString() + "  Thread: " + this.ClientThread.Name, 0);

                string sigillo = "";
                uint contatore = 0;
                // Seal over the cancellation time and amount.
                if (!scLib.ComputeSigilloFastML(data_emi, (uint)prezzo, ref sigillo, ref contatore, cardReader.SerialNumber, ref errorMessage, ref errorCode, cardReader.nSlot))
                {
                    RaiseMsg(Color.Red, "ComputeSigilloFastML Fallita: " + errorMessage, 0);
                    return false;
                }
                // Reader returned to the queue immediately after sealing.
                scLib.PutReaderInQueue(cardReader, ref errorMessage, ref errorCode);

                // The seal is loaded into the request and then parsed for LTA with the same
                // emission time.
                requestManager.ParseSigillo(sigillo, cardReader.smartCard.CfTitolare, cardReader.CodiceSistema, cardReader.SerialNumber, (int)contatore, ref errorMessage, ref errorCode);
                // Uses data_emi, the time the seal was computed for.
                requestManager.ParseSigilloAnnullamentoLTA(sigillo, cardReader.smartCard.CfTitolare, cardReader.CodiceSistema, cardReader.SerialNumber, (int)contatore, data_emi, ref errorMessage, ref errorCode);

                string response = "";
                // Registration with type "A". Either branch builds the reply from RequestManager's
                // state.
                if (requestManager.SellRefound(operation_code, "A", ref DBErrorLogIsOk, ref EventLogIsOk, ref LogTxtError, ref ServiceIsOk, ref errorMessage, ref errorCode))
                {
                    requestManager.setResponse(operation_code, ref response, ref errorMessage, ref errorCode);
                    RaiseMsg(Color.Black, "Registrazione dell'annullamento effettuato correttamente", 0);
                }
                else
                {
                    // The reply is still built after a failed registration and sent below.
                    requestManager.setResponse(operation_code, ref response, ref errorMessage, ref errorCode);
                    RaiseMsg(Color.Black, "Errore nella registrazione dell'annullamento", 0);
                }

                // Sent in both outcomes, which is why the caller's "001" path only covers a false
                // return.
                sendClientMessage(response, ref errorMessage, ref errorCode);
                RaiseMsg(Color.Black, "#######################################################", 0);
                RaiseMsg(Color.Black, string.Format("Stringa di risposta inviata al client: {0}", response), 0);
                RaiseMsg(Color.Black, "#######################################################", 0);
                // JSON copy when SerializeData is set.
                if (ServerBehaviors.SerializeData) requestManager.SaveJsonTicket();

                string data = "";
                try
                {
                    RaiseMsg(Color.Black, "In attesa della risposta del client...", 0);
                    bool isConnected = false;
                    // Limit for the answer wait, in seconds.
                    int timeout = ServerBehaviors.SocketTimeoutSeconds;
                    System.Diagnostics.Stopwatch sw = new Stopwatch();
                    sw.Start();
                    // Runs while the caller keeps ContinueProcess true.
                    while (ContinueProcess)
                    {
                        byte[] bytes = new byte[tcpClient.ReceiveBufferSize];
                        try
                        {
                            if (isClientConnected(tcpClient, ref isConnected, ref errorMessage, ref errorCode) && !isConnected)
                            {
                                RaiseMsg(Color.Black, "...TCP CLIENT now disconnected...", 0);
                                sw.Stop();
                                break;
                            }
                            if (sw.Elapsed.Seconds > timeout)
                            {
                                RaiseMsg(Color.Black, "Timeout in attesa dei dati di risposta dal client..." + sw.Elapsed.Seconds.ToString(), 0);
                                sw.Stop();
                                break;
                            }
                            int BytesRead = sslStream.Read(bytes, 0, tcpClient.ReceiveBufferSize - 1);
                            if (BytesRead > 0)
                            {
                                sw.Stop();
                                if (GetClientMessage(ref data, bytes, BytesRead, ref errorMessage, ref errorCode) && !string.IsNullOrEmpty(data))
                                {
                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                    RaiseMsg(Color.Black, string.Format("Stringa di risposta ricevuta dal client: {0}", response), 0);
                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                    // A parsed answer returns true. Every other way out of the
                                    // loop ends with true at the bottom as well.
                                    if (requestManager.ParseResponse(data, ref errorMessage, ref errorCode))
                                        return true;
                                    else
                                        break;
                                }
                            }
                        }
                        catch (System.IO.IOException e)
                        {
                            // Read timeouts with inner error code 10060 are absorbed; other
                            // IOExceptions are rethrown and then logged below.
                            SocketException inner = e.InnerException as SocketException;
                            if (inner == null || inner.ErrorCode != 10060)
                            {
                                sw.Stop();
                                RaiseMsg(Color.Black, string.Format("Socket IOExeption : {0}", inner != null ? inner.ErrorCode.ToString() : e.Message), 0);
                                throw e;
                            }
                        }
                        catch (SocketException ex)
                        {
                            RaiseMsg(Color.Black, "Connessione TLS interrotta!", 0);
                            sw.Stop();
                            break;
                        }
                    }
                }
                catch (Exception ex)
                {
                    // Waiting errors are logged only.
                    RaiseMsg(Color.Red, "XXX:  " + ex.Message, 0);
                }
            }
            catch (Exception ex)
            {
                // Exceptions before or during the reply make the result false.
                errorMessage = ex.Message;
                return false;
            }
            finally
            {
                // A flagged logging failure clears ContinueReclaim and ContinueListening on
                // SynchronousSocketListener.
                if ((!DBErrorLogIsOk && ServerBehaviors.StopOnDBLogError) ||
                    (!EventLogIsOk && ServerBehaviors.StopOnLTALogError) || (!LogTxtError && ServerBehaviors.StopOnTextLogError))
                {
                    SynchronousSocketListener.ContinueReclaim = false;
                    SynchronousSocketListener.ContinueListening = false;
                }
                // Reader handed back on every exit.
                scLib.PutReaderInQueue(cardReader, ref errorMessage, ref errorCode);
            }
            // End of the normal path, reached after the answer wait.
            return true;
        }
        /*=========================================================================
         * Gestione della vendita del CARNET
         *========================================================================*/
        private bool SellCarnet(int operation_code, ref string errorMessage, ref int errorCode)
        {
            // Two-phase carnet sale, following SellTicket's steps with its own texts. Its
            // cancellation reads data with getCarnetRefoundData and parses the second seal only
            // with ParseSigillo, without the LTA step.
            bool ServiceIsOk = true;
            bool DBErrorLogIsOk = true;
            bool LogTxtError = true;
            bool EventLogIsOk = true;

            // Created first so that finally can hand it back whatever happens.
            SmartCardReader cardReader = new SmartCardReader();
            try
            {
                // An invalid emission time fails the sale before a reader is taken.
                if (!requestManager.ValidateOraEmissioneSigillo(ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Validazione ora emissione sigillo fallita: " + errorMessage, 0);
                    return false;
                }
                DateTime data_emi = DateTime.Now;

                if (!requestManager.GetOraEmissioneSigillo(ref data_emi, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get ora emissione sigillo fallita: " + errorMessage, 0);
                    return false;
                }

                // Amount sealed as a uint.
                int prezzo = 0;
                if (!requestManager.GetImportoTotale(ref prezzo, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get Importo Totale fallita: " + errorMessage, 0);
                    return false;
                }

                cardReader = new SmartCardReader();
                // Five attempts with 100 ms pauses before giving up.
                int Retry = 5;
                int wait = 100;
                int i = 0;
                while (true)
                {
                    try
                    {
                        i++;
                        // A filled cardReader ends the loop.
                        if (scLib.GetReaderFromQueue(ref cardReader, ref errorMessage, ref errorCode)) break;
                        if (i == Retry)
                        {
                            errorMessage = "Richiesta di un lettore dalla coda non riuscita";
                            RaiseMsg(Color.Black, "Richiesta di un lettore dalla coda non riuscita", 0);
                            return false;
                        }
                        Task.Delay(wait).Wait();
                    }
                    catch (Exception)
                    {
                        // At the fifth attempt the exception propagates to the outer catch.
                        if (i == Retry) throw;
                        Task.Delay(wait).Wait();
                    }
                }
                RaiseMsg(Color.Black, "Carta porta usb: " + cardReader.nSlot.ToString() + "  Thread: " + this.ClientThread.Name, 0);

                string sigillo = "";
                uint contatore = 0;
                // Seal computed on the taken reader's slot.
                if (!scLib.ComputeSigilloFastML(data_emi, (uint)prezzo, ref sigillo, ref contatore, cardReader.SerialNumber, ref errorMessage, ref errorCode, cardReader.nSlot))
                {
                    RaiseMsg(Color.Red, "ComputeSigilloFastML Fallita: " + errorMessage, 0);
                    return false;
                }
                // Reader returned as soon as the seal exists.
                scLib.PutReaderInQueue(cardReader, ref errorMessage, ref errorCode);

                // The request now carries the seal and the reader's identifiers.
                requestManager.ParseSigillo(sigillo, cardReader.smartCard.CfTitolare, cardReader.CodiceSistema, cardReader.SerialNumber, (int)contatore, ref errorMessage, ref errorCode);

                string response = "";
                // Registered with type "V"; only success leads to a reply.
                if (requestManager.SellRefound(operation_code, "V", ref DBErrorLogIsOk, ref EventLogIsOk, ref LogTxtError, ref ServiceIsOk, ref errorMessage, ref errorCode))
                {
                    requestManager.setResponse(operation_code, ref response, ref errorMessage, ref errorCode);
                    RaiseMsg(Color.Black, "Registrazione della vendita effettuata correttamente", 0);
                    // Service flag false after registration: the server is stopped, but the reply
                    // is still sent.
                    if (!ServiceIsOk)
                    {
                        RaiseMsg(Color.Red, "Impossibile registrare i dati in Smart Vendite, il server si fermerà", 0);
                        SynchronousSocketListener.stopServer();
                    }
                }
                else
                {
                    RaiseMsg(Color.Black, "Errore nella registrazione della vendita: " + errorMessage, 0);
                    // Recovery log of the error and of the seal inputs, under getIdVend().
                    AppLogger.Recover("Errore nella registrazione della vendita: " + errorMessage, requestManager.getIdVend());
                    AppLogger.Recover("DATA_emi: " + data_emi.ToString() + "  PREZZO: " + prezzo.ToString() + "  SIGILLO:" + sigillo + "  SN:" + cardReader.SerialNumber + "  COUNTER:" + contatore.ToString(), requestManager.getIdVend());
                    SynchronousSocketListener.stopServer();
                    return false;
                }
                // Sent only after a successful registration.
                sendClientMessage(response, ref errorMessage, ref errorCode);
                RaiseMsg(Color.Black, "#######################################################", 0);
                RaiseMsg(Color.Black, string.Format("Stringa di risposta inviata al client: {0}", response), 0);
                RaiseMsg(Color.Black, "#######################################################", 0);
                // JSON copy when SerializeData is set.
                if (ServerBehaviors.SerializeData) requestManager.SaveJsonTicket();

                string data = "";
                try
                {
                    RaiseMsg(Color.Black, "In attesa della risposta del client...", 0);
                    bool isConnected = false;
                    // Wait limit for the client's acknowledgement.
                    int timeout = ServerBehaviors.SocketTimeoutSeconds;
                    System.Diagnostics.Stopwatch sw = new Stopwatch();
                    sw.Start();
                    // True here because the caller clears ContinueProcess after the call.
                    while (ContinueProcess)
                    {
                        byte[] bytes = new byte[tcpClient.ReceiveBufferSize];
                        try
                        {
                            if (isClientConnected(tcpClient, ref isConnected, ref errorMessage, ref errorCode) && !isConnected)
                            {
                                RaiseMsg(Color.Black, "...TCP CLIENT now disconnected...", 0);
                                sw.Stop();
                                break;
                            }
                            if (sw.Elapsed.Seconds > timeout)
                            {
                                RaiseMsg(Color.Black, "Timeout in attesa dei dati di risposta dal client..." + sw.Elapsed.Seconds.ToString(), 0);
                                sw.Stop();
                                break;
                            }
                            int BytesRead = sslStream.Read(bytes, 0, tcpClient.ReceiveBufferSize - 1);
                            if (BytesRead > 0)
                            {
                                sw.Stop();
                                if (GetClientMessage(ref data, bytes, BytesRead, ref errorMessage, ref errorCode) && !string.IsNullOrEmpty(data))
                                {
                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                    RaiseMsg(Color.Black, string.Format("Stringa di risposta ricevuta dal client: {0}", response), 0);
                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                    // A parsed acknowledgement keeps the carnet sale. Anything
                                    // else leads to the cancellation below.
                                    if (requestManager.ParseResponse(data, ref errorMessage, ref errorCode))
                                        return true;
                                    else
                                        break;
                                }
                            }
                        }
                        catch (System.IO.IOException e)
                        {
                            // Inner error code 10060 keeps waiting; other IOExceptions are
                            // rethrown.
                            SocketException inner = e.InnerException as SocketException;
                            if (inner == null || inner.ErrorCode != 10060)
                            {
                                sw.Stop();
                                RaiseMsg(Color.Black, string.Format("Socket IOExeption : {0}", inner != null ? inner.ErrorCode.ToString() : e.Message), 0);
                                throw e;
                            }
                        }
                        catch (SocketException ex)
                        {
                            RaiseMsg(Color.Black, "Connessione TLS interrotta!", 0);
                            sw.Stop();
                            break;
                        }
                    }
                }
                catch (Exception ex)
                {
                    // Logged only; the carnet is then cancelled.
                    RaiseMsg(Color.Red, "XXX:  " + ex.Message, 0);
                }

                //==================================================
                // ANNULLAMENTO ABBONAMENTO
                //==================================================
                RaiseMsg(Color.Chocolate, "******************************************************", 0);
                // Cancellation phase for an unacknowledged carnet.
                RaiseMsg(Color.Chocolate, ".............   ANNULLAMENTO BIGLIETTO   .............", 0);
                RaiseMsg(Color.Chocolate, "******************************************************", 0);
                // The outcome of getCarnetRefoundData does not change the flow.
                if (requestManager.getCarnetRefoundData(ref errorMessage, ref errorCode) && errorMessage == "")
                {
                }
                // The emission time for the cancellation seal, read afresh.
                DateTime data_emiSigRef = DateTime.Now;
                if (!requestManager.GetOraEmissioneSigillo(ref data_emiSigRef, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get ora emissione sigillo Annullamento fallita: " + errorMessage, 0);
                    return false;
                }
                // Amount read again for the second seal.
                prezzo = 0;
                if (!requestManager.GetImportoTotale(ref prezzo, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get importo totale Annullamento fallita: " + errorMessage, 0);
                    return false;
                }
                RaiseMsg(Color.Black, "Carta porta usb Thread Annullamento", 0);
                // New reader object and counter for the cancellation's five attempts. An exception
                // on the last one returns false here.
                cardReader = new SmartCardReader();
                i = 0;
                while (true)
                {
                    try
                    {
                        i++;
                        if (scLib.GetReaderFromQueue(ref cardReader, ref errorMessage, ref errorCode)) break;
                        if (i == Retry)
                        {
                            errorMessage = "Richiesta di un lettore dalla coda non riuscita";
                            RaiseMsg(Color.Black, "Richiesta di un lettore dalla coda non riuscita", 0);
                            return false;
                        }
                        Task.Delay(wait).Wait();
                    }
                    catch (Exception ex)
                    {
                        // Gives up with a logged message on the fifth failing attempt.
                        if (i == Retry)
                        {
                            RaiseMsg(Color.Black, "Richiesta di un lettore dalla coda non riuscita: " + ex.Message, 0);
                            return false;
                        }
                        Task.Delay(wait).Wait();
                    }
                }
                sigillo = "";
                contatore = 0;
                // Cancellation seal.
                if (!scLib.ComputeSigilloFastML(data_emiSigRef, (uint)prezzo, ref sigillo, ref contatore, cardReader.SerialNumber, ref errorMessage, ref errorCode, cardReader.nSlot))
                {
                    RaiseMsg(Color.Black, "ComputeSigilloFastML per Annullamento fallita: " + errorMessage, 0);
                    return false;
                }
                // Reader returned right after the seal.
                scLib.PutReaderInQueue(cardReader, ref errorMessage, ref errorCode);

                // Only the regular seal parsing is done for the carnet cancellation; no LTA call
                // follows here.
                requestManager.ParseSigillo(sigillo, cardReader.smartCard.CfTitolare, cardReader.CodiceSistema, cardReader.SerialNumber, (int)contatore, ref errorMessage, ref errorCode);

                // Reset so the finally check covers only the cancellation registration.
                DBErrorLogIsOk = true;
                LogTxtError = true;
                EventLogIsOk = true;
                ServiceIsOk = true;
                // Cancellation registered with type "A".
                if (requestManager.SellRefound(operation_code, "A", ref DBErrorLogIsOk, ref EventLogIsOk, ref LogTxtError, ref ServiceIsOk, ref errorMessage, ref errorCode))
                {
                    if (ServerBehaviors.SerializeData) requestManager.SaveJsonTicket();
                    // The carnet was sold and then cancelled, so false tells the caller the sale
                    // did not stand.
                    return false;
                }
                else
                {
                    if (ServerBehaviors.SerializeData) requestManager.SaveJsonTicket();
                }
            }
            catch (Exception ex)
            {
                // Escaped exceptions end with false and their message.
                errorMessage = ex.Message;
                return false;
            }
            finally
            {
                // A flagged logging failure stops the server through stopServer.
                if ((!DBErrorLogIsOk && ServerBehaviors.StopOnDBLogError) ||
                    (!EventLogIsOk && ServerBehaviors.StopOnLTALogError) || (!LogTxtError && ServerBehaviors.StopOnTextLogError))
                {
                    AppLogger.LogMessage("mes");
                    SynchronousSocketListener.stopServer();
                }
                // Reader handed back on every exit.
                scLib.PutReaderInQueue(cardReader, ref errorMessage, ref errorCode);
            }
            return true;
        }
        /// <summary>
        /// Cancels a carnet. After the usual seal and the type "A" registration, a carnet that
        /// isAbbonamentoTF reports as TF also gets the seal parsed for LTA and a SellRefoundTF
        /// registration. The reply is then sent and the client's answer awaited.
        /// </summary>
        private bool RefoundCarnet(int operation_code, ref string errorMessage, ref int errorCode)
        {
            // SellRefound and, for TF carnets, SellRefoundTF both write these flags; finally
            // checks them after both have run.
            bool ServiceIsOk = true;
            bool DBErrorLogIsOk = true;
            bool LogTxtError = true;
            bool EventLogIsOk = true;
            // Exists up front for the finally block.
            SmartCardReader cardReader = new SmartCardReader();

            try
            {
                // An invalid emission time ends the cancellation before a reader is taken.
                if (!requestManager.ValidateOraEmissioneSigillo(ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Validazione ora emissione sigillo fallita: " + errorMessage, 0);
                    return false;
                }
                DateTime data_emi = DateTime.Now;

                if (!requestManager.GetOraEmissioneSigillo(ref data_emi, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get ora emissione sigillo fallita: " + errorMessage, 0);
                    return false;
                }

                int prezzo = 0;
                if (!requestManager.GetImportoTotale(ref prezzo, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get Importo Totale fallita: " + errorMessage, 0);
                    return false;
                }

                cardReader = new SmartCardReader();
                // Five attempts, 100 ms apart; an exception on the fifth is rethrown.
                int Retry = 5;
                int wait = 100;
                int i = 0;
                while (true)
                {
                    try
                    {
                        i++;
                        if (scLib.GetReaderFromQueue(ref cardReader, ref errorMessage, ref errorCode)) break;
                        if (i == Retry)
                        {
                            errorMessage = "Richiesta di un lettore dalla coda non riuscita";
                            RaiseMsg(Color.Black, "Richiesta di un lettore dalla coda non riuscita", 0);
                            return false;
                        }
                        Task.Delay(wait).Wait();
                    }
                    catch (Exception)
                    {
                        if (i == Retry) throw;
                        Task.Delay(wait).Wait();
                    }
                }
                RaiseMsg(Color.Black, "Carta porta usb: " + cardReader.nSlot.ToString() + "  Thread: " + this.ClientThread.Name, 0);

                string sigillo = "";
                uint contatore = 0;
                // Seal over the cancellation time and amount.
                if (!scLib.ComputeSigilloFastML(data_emi, (uint)prezzo, ref sigillo, ref contatore, cardReader.SerialNumber, ref errorMessage, ref errorCode, cardReader.nSlot))
                {
                    RaiseMsg(Color.Red, "ComputeSigilloFastML Fallita: " + errorMessage, 0);
                    return false;
                }
                // Reader returned immediately after sealing.
                scLib.PutReaderInQueue(cardReader, ref errorMessage, ref errorCode);

                // The regular seal parsing comes first. The LTA parsing happens only in the TF
                // branch below.
                requestManager.ParseSigillo(sigillo, cardReader.smartCard.CfTitolare, cardReader.CodiceSistema, cardReader.SerialNumber, (int)contatore, ref errorMessage, ref errorCode);

                string response = "";
                // Registration with type "A". The reply is built in both branches.
                if (requestManager.SellRefound(operation_code, "A", ref DBErrorLogIsOk, ref EventLogIsOk, ref LogTxtError, ref ServiceIsOk, ref errorMessage, ref errorCode))
                {
                    requestManager.setResponse(operation_code, ref response, ref errorMessage, ref errorCode);
                    RaiseMsg(Color.Black, "Registrazione dell'annullamento effettuato correttamente", 0);
                }
                else
                {
                    requestManager.setResponse(operation_code, ref response, ref errorMessage, ref errorCode);
                    RaiseMsg(Color.Black, "Errore nella registrazione dell'annullamento", 0);
                }

                // Set by isAbbonamentoTF. The TF steps run only when that call succeeds and
                // reports true.
                bool abbTF = false;
                if (requestManager.isAbbonamentoTF(ref abbTF, ref errorMessage, ref errorCode) && abbTF)
                {
                    // For a TF carnet, the same seal and emission time are also parsed for LTA.
                    requestManager.ParseSigilloAnnullamentoLTA(sigillo, cardReader.smartCard.CfTitolare, cardReader.CodiceSistema, cardReader.SerialNumber, (int)contatore, data_emi, ref errorMessage, ref errorCode);
                    // Its boolean result is not checked, but the flags it sets by ref reach the
                    // finally check.
                    requestManager.SellRefoundTF(operation_code, "A", ref DBErrorLogIsOk, ref EventLogIsOk, ref LogTxtError, ref ServiceIsOk, ref errorMessage, ref errorCode);
                }

                // The reply built after SellRefound is sent after the TF steps.
                sendClientMessage(response, ref errorMessage, ref errorCode);
                RaiseMsg(Color.Black, "#######################################################", 0);
                RaiseMsg(Color.Black, string.Format("Stringa di risposta inviata al client: {0}", response), 0);
                RaiseMsg(Color.Black, "#######################################################", 0);
                if (ServerBehaviors.SerializeData) requestManager.SaveJsonTicket();

                string data = "";
                try
                {
                    RaiseMsg(Color.Black, "In attesa della risposta del client...", 0);
                    bool isConnected = false;
                    // Wait limit for the client's answer.
                    int timeout = ServerBehaviors.SocketTimeoutSeconds;
                    System.Diagnostics.Stopwatch sw = new Stopwatch();
                    sw.Start();
                    while (ContinueProcess)
                    {
                        byte[] bytes = new byte[tcpClient.ReceiveBufferSize];
                        try
                        {
                            if (isClientConnected(tcpClient, ref isConnected, ref errorMessage, ref errorCode) && !isConnected)
                            {
                                RaiseMsg(Color.Black, "...TCP CLIENT now disconnected...", 0);
                                sw.Stop();
                                break;
                            }
                            if (sw.Elapsed.Seconds > timeout)
                            {
                                RaiseMsg(Color.Black, "Timeout in attesa dei dati di risposta dal client..." + sw.Elapsed.Seconds.ToString(), 0);
                                sw.Stop();
                                break;
                            }
                            int BytesRead = sslStream.Read(bytes, 0, tcpClient.ReceiveBufferSize - 1);
                            if (BytesRead > 0)
                            {
                                sw.Stop();
                                if (GetClientMessage(ref data, bytes, BytesRead, ref errorMessage, ref errorCode) && !string.IsNullOrEmpty(data))
                                {
                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                    RaiseMsg(Color.Black, string.Format("Stringa di risposta ricevuta dal client: {0}", response), 0);
                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                    // A parsed answer returns true. Otherwise the loop ends and
                                    // the method returns true at the bottom.
                                    if (requestManager.ParseResponse(data, ref errorMessage, ref errorCode))
                                        return true;
                                    else
                                        break;
                                }
                            }
                        }
                        catch (System.IO.IOException e)
                        {
                            SocketException inner = e.InnerException as SocketException;
                            if (inner == null || inner.ErrorCode != 10060)
                            {
                                sw.Stop();
                                RaiseMsg(Color.Black, string.Format("Socket IOExeption : {0}", inner != null ? inner.ErrorCode.ToString() : e.Message), 0);
                                throw e;
                            }
                        }
                        catch (SocketException ex)
                        {
                            RaiseMsg(Color.Black, "Connessione TLS interrotta!", 0);
                            sw.Stop();
                            break;
                        }
                    }
                }
                catch (Exception ex)
                {
                    // Waiting errors are only logged.
                    RaiseMsg(Color.Red, "XXX:  " + ex.Message, 0);
                }
            }
            catch (Exception ex)
            {
                errorMessage = ex.Message;
                return false;
            }
            finally
            {
                // A flagged logging failure clears the listener's ContinueReclaim and
                // ContinueListening.
                if ((!DBErrorLogIsOk && ServerBehaviors.StopOnDBLogError) ||
                    (!EventLogIsOk && ServerBehaviors.StopOnLTALogError) || (!LogTxtError && ServerBehaviors.StopOnTextLogError))
                {
                    SynchronousSocketListener.ContinueReclaim = false;
                    SynchronousSocketListener.ContinueListening = false;
                }
                // Hands back the reader on every exit.
                scLib.PutReaderInQueue(cardReader, ref errorMessage, ref errorCode);
            }
            return true;
        }
        /*=========================================================================
         * Gestione della vendita del VOUCHER
         *========================================================================*/
        private bool SellVoucher(int operation_code, ref string errorMessage, ref int errorCode)
        {
            // Two-phase voucher sale, following SellTicket's steps. Its cancellation reads data
            // with getVoucherRefoundData and, like the carnet's, parses the second seal without
            // the LTA step.
            bool ServiceIsOk = true;
            bool DBErrorLogIsOk = true;
            bool LogTxtError = true;
            bool EventLogIsOk = true;

            // Available to finally from the start.
            SmartCardReader cardReader = new SmartCardReader();
            try
            {
                // Time validation precedes taking a reader.
                if (!requestManager.ValidateOraEmissioneSigillo(ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Validazione ora emissione sigillo fallita: " + errorMessage, 0);
                    return false;
                }
                DateTime data_emi = DateTime.Now;

                if (!requestManager.GetOraEmissioneSigillo(ref data_emi, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get ora emissione sigillo fallita: " + errorMessage, 0);
                    return false;
                }

                int prezzo = 0;
                if (!requestManager.GetImportoTotale(ref prezzo, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get Importo Totale fallita: " + errorMessage, 0);
                    return false;
                }

                cardReader = new SmartCardReader();
                // Five attempts with 100 ms pauses.
                int Retry = 5;
                int wait = 100;
                int i = 0;
                while (true)
                {
                    try
                    {
                        i++;
                        if (scLib.GetReaderFromQueue(ref cardReader, ref errorMessage, ref errorCode)) break;
                        if (i == Retry)
                        {
                            errorMessage = "Richiesta di un lettore dalla coda non riuscita";
                            RaiseMsg(Color.Black, "Richiesta di un lettore dalla coda non riuscita", 0);
                            return false;
                        }
                        Task.Delay(wait).Wait();
                    }
                    catch (Exception)
                    {
                        if (i == Retry) throw;
                        Task.Delay(wait).Wait();
                    }
                }
                RaiseMsg(Color.Black, "Carta porta usb: " + cardReader.nSlot.ToString() + "  Thread: " + this.ClientThread.Name, 0);

                string sigillo = "";
                uint contatore = 0;
                // Seal over emission time and amount on the reader's slot.
                if (!scLib.ComputeSigilloFastML(data_emi, (uint)prezzo, ref sigillo, ref contatore, cardReader.SerialNumber, ref errorMessage, ref errorCode, cardReader.nSlot))
                {
                    RaiseMsg(Color.Red, "ComputeSigilloFastML Fallita: " + errorMessage, 0);
                    return false;
                }
                // Returned to the queue right after the seal.
                scLib.PutReaderInQueue(cardReader, ref errorMessage, ref errorCode);

                // Loads the seal and the reader's identifiers into the request.
                requestManager.ParseSigillo(sigillo, cardReader.smartCard.CfTitolare, cardReader.CodiceSistema, cardReader.SerialNumber, (int)contatore, ref errorMessage, ref errorCode);

                string response = "";
                // Sale registered with type "V".
                if (requestManager.SellRefound(operation_code, "V", ref DBErrorLogIsOk, ref EventLogIsOk, ref LogTxtError, ref ServiceIsOk, ref errorMessage, ref errorCode))
                {
                    requestManager.setResponse(operation_code, ref response, ref errorMessage, ref errorCode);
                    RaiseMsg(Color.Black, "Registrazione della vendita effettuata correttamente", 0);
                    // Service flag false: the server is stopped, and the reply still goes out.
                    if (!ServiceIsOk)
                    {
                        RaiseMsg(Color.Red, "Impossibile registrare i dati in Smart Vendite, il server si fermerà", 0);
                        SynchronousSocketListener.stopServer();
                    }
                }
                else
                {
                    RaiseMsg(Color.Black, "Errore nella registrazione della vendita: " + errorMessage, 0);
                    // Recovery entries for an unregistered voucher sale, under getIdVend().
                    AppLogger.Recover("Errore nella registrazione della vendita: " + errorMessage, requestManager.getIdVend());
                    AppLogger.Recover("DATA_emi: " + data_emi.ToString() + "  PREZZO: " + prezzo.ToString() + "  SIGILLO:" + sigillo + "  SN:" + cardReader.SerialNumber + "  COUNTER:" + contatore.ToString(), requestManager.getIdVend());
                    SynchronousSocketListener.stopServer();
                    return false;
                }
                // Sent only after a successful registration.
                sendClientMessage(response, ref errorMessage, ref errorCode);
                RaiseMsg(Color.Black, "#######################################################", 0);
                RaiseMsg(Color.Black, string.Format("Stringa di risposta inviata al client: {0}", response), 0);
                RaiseMsg(Color.Black, "#######################################################", 0);
                if (ServerBehaviors.SerializeData) requestManager.SaveJsonTicket();

                string data = "";
                try
                {
                    RaiseMsg(Color.Black, "In attesa della risposta del client...", 0);
                    bool isConnected = false;
                    // Limit for the acknowledgement wait.
                    int timeout = ServerBehaviors.SocketTimeoutSeconds;
                    System.Diagnostics.Stopwatch sw = new Stopwatch();
                    sw.Start();
                    while (ContinueProcess)
                    {
                        byte[] bytes = new byte[tcpClient.ReceiveBufferSize];
                        try
                        {
                            if (isClientConnected(tcpClient, ref isConnected, ref errorMessage, ref errorCode) && !isConnected)
                            {
                                RaiseMsg(Color.Black, "...TCP CLIENT now disconnected...", 0);
                                sw.Stop();
                                break;
                            }
                            if (sw.Elapsed.Seconds > timeout)
                            {
                                RaiseMsg(Color.Black, "Timeout in attesa dei dati di risposta dal client..." + sw.Elapsed.Seconds.ToString(), 0);
                                sw.Stop();
                                break;
                            }
                            int BytesRead = sslStream.Read(bytes, 0, tcpClient.ReceiveBufferSize - 1);
                            if (BytesRead > 0)
                            { 
                                sw.Stop();
                                if (GetClientMessage(ref data, bytes, BytesRead, ref errorMessage, ref errorCode) && !string.IsNullOrEmpty(data))
                                {
                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                    RaiseMsg(Color.Black, string.Format("Stringa di risposta ricevuta dal client: {0}", response), 0);
                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                    // A parsed acknowledgement returns true; anything else falls
                                    // through to the cancellation.
                                    if (requestManager.ParseResponse(data, ref errorMessage, ref errorCode))
                                        return true;
                                    else
                                        break;
                                }
                            }
                        }
                        catch (System.IO.IOException e)
                        {
                            SocketException inner = e.InnerException as SocketException;
                            if (inner == null || inner.ErrorCode != 10060)
                            {
                                sw.Stop();
                                RaiseMsg(Color.Black, string.Format("Socket IOExeption : {0}", inner != null ? inner.ErrorCode.ToString() : e.Message), 0);
                                throw e;
                            }
                        }
                        catch (SocketException ex)
                        {
                            RaiseMsg(Color.Black, "Connessione TLS interrotta!", 0);
                            sw.Stop();
                            break;
                        }
                    }
                }
                catch (Exception ex)
                {
                    // Logged only; the voucher is then cancelled.
                    RaiseMsg(Color.Red, "XXX:  " + ex.Message, 0);
                }

                //==================================================
                // ANNULLAMENTO VOUCHER
                //==================================================
                RaiseMsg(Color.Chocolate, "******************************************************", 0);
                RaiseMsg(Color.Chocolate, ".............   ANNULLAMENTO BIGLIETTO   .............", 0);
                RaiseMsg(Color.Chocolate, "******************************************************", 0);
                // The result of getVoucherRefoundData does not change the flow.
                if (requestManager.getVoucherRefoundData(ref errorMessage, ref errorCode) && errorMessage == "")
                {
                }
                // Fresh emission time for the cancellation seal.
                DateTime data_emiSigRef = DateTime.Now;
                if (!requestManager.GetOraEmissioneSigillo(ref data_emiSigRef, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get ora emissione sigillo Annullamento fallita: " + errorMessage, 0);
                    return false;
                }
                prezzo = 0;
                if (!requestManager.GetImportoTotale(ref prezzo, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get importo totale Annullamento fallita: " + errorMessage, 0);
                    return false;
                }
                RaiseMsg(Color.Black, "Carta porta usb Thread Annullamento", 0);
                // New reader object for the cancellation. An exception on the fifth attempt
                // returns false here instead of being rethrown.
                cardReader = new SmartCardReader();
                i = 0;
                while (true)
                {
                    try
                    {
                        i++;
                        if (scLib.GetReaderFromQueue(ref cardReader, ref errorMessage, ref errorCode)) break;
                        if (i == Retry)
                        {
                            errorMessage = "Richiesta di un lettore dalla coda non riuscita";
                            RaiseMsg(Color.Black, "Richiesta di un lettore dalla coda non riuscita", 0);
                            return false;
                        }
                        Task.Delay(wait).Wait();
                    }
                    catch (Exception ex)
                    {
                        // Gives up and logs on the last attempt.
                        if (i == Retry)
                        {
                            RaiseMsg(Color.Black, "Richiesta di un lettore dalla coda non riuscita: " + ex.Message, 0);
                            return false;
                        }
                        Task.Delay(wait).Wait();
                    }
                }
                sigillo = "";
                contatore = 0;
                // Cancellation seal.
                if (!scLib.ComputeSigilloFastML(data_emiSigRef, (uint)prezzo, ref sigillo, ref contatore, cardReader.SerialNumber, ref errorMessage, ref errorCode, cardReader.nSlot))
                {
                    RaiseMsg(Color.Black, "ComputeSigilloFastML per Annullamento fallita: " + errorMessage, 0);
                    return false;
                }
                scLib.PutReaderInQueue(cardReader, ref errorMessage, ref errorCode);

                // Regular parsing only; no LTA step for the voucher cancellation.
                requestManager.ParseSigillo(sigillo, cardReader.smartCard.CfTitolare, cardReader.CodiceSistema, cardReader.SerialNumber, (int)contatore, ref errorMessage, ref errorCode);

                // Flags reset for the cancellation registration.
                DBErrorLogIsOk = true;
                LogTxtError = true;
                EventLogIsOk = true;
                ServiceIsOk = true;
                // Cancellation registered with type "A".
                if (requestManager.SellRefound(operation_code, "A", ref DBErrorLogIsOk, ref EventLogIsOk, ref LogTxtError, ref ServiceIsOk, ref errorMessage, ref errorCode))
                {
                    if (ServerBehaviors.SerializeData) requestManager.SaveJsonTicket();
                    // A successful cancellation returns false, so the caller logs the voucher as
                    // not issued.
                    return false;
                }
                else
                {
                    if (ServerBehaviors.SerializeData) requestManager.SaveJsonTicket();
                }
            }
            catch (Exception ex)
            {
                errorMessage = ex.Message;
                return false;
            }
            finally
            {
                // A flagged logging failure stops the server.
                if ((!DBErrorLogIsOk && ServerBehaviors.StopOnDBLogError) ||
                    (!EventLogIsOk && ServerBehaviors.StopOnLTALogError) || (!LogTxtError && ServerBehaviors.StopOnTextLogError))
                {
                    AppLogger.LogMessage("mes");
                    SynchronousSocketListener.stopServer();
                }
                // Reader handed back on every exit.
                scLib.PutReaderInQueue(cardReader, ref errorMessage, ref errorCode);
            }
            return true;
        }
        /// <summary>
        /// Cancels a voucher with the same steps as RefoundCarnet, including the TF check. The
        /// regular seal parsing comes first and the LTA parsing happens only for TF. The reply is
        /// sent in either registration outcome, and the client's answer is then awaited.
        /// </summary>
        private bool RefoundVoucher(int operation_code, ref string errorMessage, ref int errorCode)
        {
            // Flags that SellRefound and SellRefoundTF may clear before the finally check.
            bool ServiceIsOk = true;
            bool DBErrorLogIsOk = true;
            bool LogTxtError = true;
            bool EventLogIsOk = true;
            // Created first so that finally has a reader to hand back.
            SmartCardReader cardReader = new SmartCardReader();

            try
            {
                if (!requestManager.ValidateOraEmissioneSigillo(ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Validazione ora emissione sigillo fallita: " + errorMessage, 0);
                    return false;
                }
                DateTime data_emi = DateTime.Now;

                if (!requestManager.GetOraEmissioneSigillo(ref data_emi, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get ora emissione sigillo fallita: " + errorMessage, 0);
                    return false;
                }

                int prezzo = 0;
                if (!requestManager.GetImportoTotale(ref prezzo, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get Importo Totale fallita: " + errorMessage, 0);
                    return false;
                }

                cardReader = new SmartCardReader();
                // Five attempts, 100 ms apart; the fifth failure ends the method.
                int Retry = 5;
                int wait = 100;
                int i = 0;
                while (true)
                {
                    try
                    {
                        i++;
                        if (scLib.GetReaderFromQueue(ref cardReader, ref errorMessage, ref errorCode)) break;
                        if (i == Retry)
                        {
                            errorMessage = "Richiesta di un lettore dalla coda non riuscita";
                            RaiseMsg(Color.Black, "Richiesta di un lettore dalla coda non riuscita", 0);
                            return false;
                        }
                        Task.Delay(wait).Wait();
                    }
                    catch (Exception)
                    {
                        if (i == Retry) throw;
                        Task.Delay(wait).Wait();
                    }
                }
                RaiseMsg(Color.Black, "Carta porta usb: " + cardReader.nSlot.ToString() + "  Thread: " + this.ClientThread.Name, 0);

                string sigillo = "";
                uint contatore = 0;
                // Seal on the taken reader.
                if (!scLib.ComputeSigilloFastML(data_emi, (uint)prezzo, ref sigillo, ref contatore, cardReader.SerialNumber, ref errorMessage, ref errorCode, cardReader.nSlot))
                {
                    RaiseMsg(Color.Red, "ComputeSigilloFastML Fallita: " + errorMessage, 0);
                    return false;
                }
                scLib.PutReaderInQueue(cardReader, ref errorMessage, ref errorCode);

                // Seal stored in the request before registration.
                requestManager.ParseSigillo(sigillo, cardReader.smartCard.CfTitolare, cardReader.CodiceSistema, cardReader.SerialNumber, (int)contatore, ref errorMessage, ref errorCode);

                string response = "";
                // Registration with type "A"; the reply is built either way.
                if (requestManager.SellRefound(operation_code, "A", ref DBErrorLogIsOk, ref EventLogIsOk, ref LogTxtError, ref ServiceIsOk, ref errorMessage, ref errorCode))
                {
                    requestManager.setResponse(operation_code, ref response, ref errorMessage, ref errorCode);
                    RaiseMsg(Color.Black, "Registrazione dell'annullamento effettuato correttamente", 0);
                }
                else
                {
                    requestManager.setResponse(operation_code, ref response, ref errorMessage, ref errorCode);
                    RaiseMsg(Color.Black, "Errore nella registrazione dell'annullamento", 0);
                }
                // Filled by isAbbonamentoTF; the TF steps need both its success and true.
                bool abbTF = false;
                // Only a TF voucher gets the LTA parsing and the SellRefoundTF registration.
                if (requestManager.isAbbonamentoTF(ref abbTF, ref errorMessage, ref errorCode) && abbTF)
                {
                    requestManager.ParseSigilloAnnullamentoLTA(sigillo, cardReader.smartCard.CfTitolare, cardReader.CodiceSistema, cardReader.SerialNumber, (int)contatore, data_emi, ref errorMessage, ref errorCode);
                    // The result is ignored; only its flags are checked in finally.
                    requestManager.SellRefoundTF(operation_code, "A", ref DBErrorLogIsOk, ref EventLogIsOk, ref LogTxtError, ref ServiceIsOk, ref errorMessage, ref errorCode);
                }

                // The reply is sent after any TF steps.
                sendClientMessage(response, ref errorMessage, ref errorCode);
                RaiseMsg(Color.Black, "#######################################################", 0);
                RaiseMsg(Color.Black, string.Format("Stringa di risposta inviata al client: {0}", response), 0);
                RaiseMsg(Color.Black, "#######################################################", 0);
                if (ServerBehaviors.SerializeData) requestManager.SaveJsonTicket();

                string data = "";
                try
                {
                    RaiseMsg(Color.Black, "In attesa della risposta del client...", 0);
                    bool isConnected = false;
                    // Wait limit for the client's answer.
                    int timeout = ServerBehaviors.SocketTimeoutSeconds;
                    System.Diagnostics.Stopwatch sw = new Stopwatch();
                    sw.Start();
                    while (ContinueProcess)
                    {
                        byte[] bytes = new byte[tcpClient.ReceiveBufferSize];
                        try
                        {
                            if (isClientConnected(tcpClient, ref isConnected, ref errorMessage, ref errorCode) && !isConnected)
                            {
                                RaiseMsg(Color.Black, "...TCP CLIENT now disconnected...", 0);
                                sw.Stop();
                                break;
                            }
                            if (sw.Elapsed.Seconds > timeout)
                            {
                                RaiseMsg(Color.Black, "Timeout in attesa dei dati di risposta dal client..." + sw.Elapsed.Seconds.ToString(), 0);
                                sw.Stop();
                                break;
                            }
                            int BytesRead = sslStream.Read(bytes, 0, tcpClient.ReceiveBufferSize - 1);
                            if (BytesRead > 0)
                            {
                                sw.Stop();
                                if (GetClientMessage(ref data, bytes, BytesRead, ref errorMessage, ref errorCode) && !string.IsNullOrEmpty(data))
                                {
                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                    RaiseMsg(Color.Black, string.Format("Stringa di risposta ricevuta dal client: {0}", response), 0);
                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                    // Returns true on a parsed answer. The loop's other exits also
                                    // end with true.
                                    if (requestManager.ParseResponse(data, ref errorMessage, ref errorCode))
                                        return true;
                                    else
                                        break;
                                }
                            }
                        }
                        catch (System.IO.IOException e)
                        {
                            // Read timeouts with inner error code 10060 continue the wait.
                            SocketException inner = e.InnerException as SocketException;
                            if (inner == null || inner.ErrorCode != 10060)
                            {
                                sw.Stop();
                                RaiseMsg(Color.Black, string.Format("Socket IOExeption : {0}", inner != null ? inner.ErrorCode.ToString() : e.Message), 0);
                                throw e;
                            }
                        }
                        catch (SocketException ex)
                        {
                            RaiseMsg(Color.Black, "Connessione TLS interrotta!", 0);
                            sw.Stop();
                            break;
                        }
                    }
                }
                catch (Exception ex)
                {
                    RaiseMsg(Color.Red, "XXX:  " + ex.Message, 0);
                }
            }
            catch (Exception ex)
            {
                errorMessage = ex.Message;
                return false;
            }
            finally
            {
                // A flagged logging failure clears the listener's loop flags.
                if ((!DBErrorLogIsOk && ServerBehaviors.StopOnDBLogError) ||
                    (!EventLogIsOk && ServerBehaviors.StopOnLTALogError) || (!LogTxtError && ServerBehaviors.StopOnTextLogError))
                {
                    SynchronousSocketListener.ContinueReclaim = false;
                    SynchronousSocketListener.ContinueListening = false;
                }
                // Reader handed back on every exit.
                scLib.PutReaderInQueue(cardReader, ref errorMessage, ref errorCode);
            }
            return true;
        }
        /*=========================================================================
         * Gestione della vendita del INVOICE
         *========================================================================*/
        private bool SellInvoice(int operation_code, ref string errorMessage, ref int errorCode)
        {
            // Two-phase invoice sale, following SellTicket's steps. Its cancellation reads data
            // with getInvoiceRefoundData and parses the second seal both regularly and for LTA.
            bool ServiceIsOk = true;
            bool DBErrorLogIsOk = true;
            bool LogTxtError = true;
            bool EventLogIsOk = true;

            // Ready for finally from the first line.
            SmartCardReader cardReader = new SmartCardReader();
            try
            {
                if (!requestManager.ValidateOraEmissioneSigillo(ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Validazione ora emissione sigillo fallita: " + errorMessage, 0);
                    return false;
                }
                DateTime data_emi = DateTime.Now;

                if (!requestManager.GetOraEmissioneSigillo(ref data_emi, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get ora emissione sigillo fallita: " + errorMessage, 0);
                    return false;
                }

                int prezzo = 0;
                if (!requestManager.GetImportoTotale(ref prezzo, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get Importo Totale fallita: " + errorMessage, 0);
                    return false;
                }

                cardReader = new SmartCardReader();
                // Five attempts with 100 ms pauses.
                int Retry = 5;
                int wait = 100;
                int i = 0;
                while (true)
                {
                    try
                    {
                        i++;
                        if (scLib.GetReaderFromQueue(ref cardReader, ref errorMessage, ref errorCode)) break;
                        if (i == Retry)
                        {
                            errorMessage = "Richiesta di un lettore dalla coda non riuscita";
                            RaiseMsg(Color.Black, "Richiesta di un lettore dalla coda non riuscita", 0);
                            return false;
                        }
                        Task.Delay(wait).Wait();
                    }
                    catch (Exception)
                    {
                        if (i == Retry) throw;
                        Task.Delay(wait).Wait();
                    }
                }
                RaiseMsg(Color.Black, "Carta porta usb: " + cardReader.nSlot.ToString() + "  Thread: " + this.ClientThread.Name, 0);

                string sigillo = "";
                uint contatore = 0;
                // Seal computed over emission time and amount.
                if (!scLib.ComputeSigilloFastML(data_emi, (uint)prezzo, ref sigillo, ref contatore, cardReader.SerialNumber, ref errorMessage, ref errorCode, cardReader.nSlot))
                {
                    RaiseMsg(Color.Red, "ComputeSigilloFastML Fallita: " + errorMessage, 0);
                    return false;
                }
                // Reader back in the queue straight after the seal.
                scLib.PutReaderInQueue(cardReader, ref errorMessage, ref errorCode);

                // Seal and identifiers loaded into the request.
                requestManager.ParseSigillo(sigillo, cardReader.smartCard.CfTitolare, cardReader.CodiceSistema, cardReader.SerialNumber, (int)contatore, ref errorMessage, ref errorCode);

                string response = "";
                // Registered with type "V"; only success produces a reply.
                if (requestManager.SellRefound(operation_code, "V", ref DBErrorLogIsOk, ref EventLogIsOk, ref LogTxtError, ref ServiceIsOk, ref errorMessage, ref errorCode))
                {
                    requestManager.setResponse(operation_code, ref response, ref errorMessage, ref errorCode);
                    RaiseMsg(Color.Black, "Registrazione della vendita effettuata correttamente", 0);
                    if (!ServiceIsOk)
                    {
                        RaiseMsg(Color.Red, "Impossibile registrare i dati in Smart Vendite, il server si fermerà", 0);
                        SynchronousSocketListener.stopServer();
                    }
                }
                else
                {
                    RaiseMsg(Color.Black, "Errore nella registrazione della vendita: " + errorMessage, 0);
                    // Recovery entries with the seal inputs of the unregistered sale.
                    AppLogger.Recover("Errore nella registrazione della vendita: " + errorMessage, requestManager.getIdVend());
                    AppLogger.Recover("DATA_emi: " + data_emi.ToString() + "  PREZZO: " + prezzo.ToString() + "  SIGILLO:" + sigillo + "  SN:" + cardReader.SerialNumber + "  COUNTER:" + contatore.ToString(), requestManager.getIdVend());
                    SynchronousSocketListener.stopServer();
                    return false;
                }
                // Reply sent only after a successful registration.
                sendClientMessage(response, ref errorMessage, ref errorCode);
                RaiseMsg(Color.Black, "#######################################################", 0);
                RaiseMsg(Color.Black, string.Format("Stringa di risposta inviata al client: {0}", response), 0);
                RaiseMsg(Color.Black, "#######################################################", 0);
                if (ServerBehaviors.SerializeData) requestManager.SaveJsonTicket();

                string data = "";
                try
                {
                    RaiseMsg(Color.Black, "In attesa della risposta del client...", 0);
                    bool isConnected = false;
                    int timeout = ServerBehaviors.SocketTimeoutSeconds;
                    System.Diagnostics.Stopwatch sw = new Stopwatch();
                    sw.Start();
                    // Runs while the caller keeps ContinueProcess true.
                    while (ContinueProcess)
                    {
                        byte[] bytes = new byte[tcpClient.ReceiveBufferSize];
                        try
                        {
                            if (isClientConnected(tcpClient, ref isConnected, ref errorMessage, ref errorCode) && !isConnected)
                            {
                                RaiseMsg(Color.Black, "...TCP CLIENT now disconnected...", 0);
                                sw.Stop();
                                break;
                            }
                            if (sw.Elapsed.Seconds > timeout)
                            {
                                RaiseMsg(Color.Black, "Timeout in attesa dei dati di risposta dal client..." + sw.Elapsed.Seconds.ToString(), 0);
                                sw.Stop();
                                break;
                            }
                            int BytesRead = sslStream.Read(bytes, 0, tcpClient.ReceiveBufferSize - 1);
                            if (BytesRead > 0)
                            {
                                sw.Stop();
                                if (GetClientMessage(ref data, bytes, BytesRead, ref errorMessage, ref errorCode) && !string.IsNullOrEmpty(data))
                                {
                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                    RaiseMsg(Color.Black, string.Format("Stringa di risposta ricevuta dal client: {0}", response), 0);
                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                    // A parsed acknowledgement keeps the invoice sale; otherwise
                                    // the cancellation below runs.
                                    if (requestManager.ParseResponse(data, ref errorMessage, ref errorCode))
                                        return true;
                                    else
                                        break;
                                }
                            }
                        }
                        catch (System.IO.IOException e)
                        {
                            SocketException inner = e.InnerException as SocketException;
                            if (inner == null || inner.ErrorCode != 10060)
                            {
                                sw.Stop();
                                RaiseMsg(Color.Black, string.Format("Socket IOExeption : {0}", inner != null ? inner.ErrorCode.ToString() : e.Message), 0);
                                throw e;
                            }
                        }
                        catch (SocketException ex)
                        {
                            RaiseMsg(Color.Black, "Connessione TLS interrotta!", 0);
                            sw.Stop();
                            break;
                        }
                    }
                }
                catch (Exception ex)
                {
                    // Logged only; the cancellation follows.
                    RaiseMsg(Color.Red, "XXX:  " + ex.Message, 0);
                }

                //==================================================
                // ANNULLAMENTO BIGLIETTO
                //==================================================
                RaiseMsg(Color.Chocolate, "******************************************************", 0);
                RaiseMsg(Color.Chocolate, ".............   ANNULLAMENTO BIGLIETTO   .............", 0);
                RaiseMsg(Color.Chocolate, "******************************************************", 0);
                // The result of getInvoiceRefoundData does not change the flow.
                if (requestManager.getInvoiceRefoundData(ref errorMessage, ref errorCode) && errorMessage == "")
                {
                }
                // Fresh emission time for the cancellation seal.
                DateTime data_emiSigRef = DateTime.Now;
                if (!requestManager.GetOraEmissioneSigillo(ref data_emiSigRef, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get ora emissione sigillo Annullamento fallita: " + errorMessage, 0);
                    return false;
                }
                prezzo = 0;
                if (!requestManager.GetImportoTotale(ref prezzo, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get importo totale Annullamento fallita: " + errorMessage, 0);
                    return false;
                }
                RaiseMsg(Color.Black, "Carta porta usb Thread Annullamento", 0);
                // New reader object and five new attempts. An exception on the last returns false
                // here.
                cardReader = new SmartCardReader();
                i = 0;
                while (true)
                {
                    try
                    {
                        i++;
                        if (scLib.GetReaderFromQueue(ref cardReader, ref errorMessage, ref errorCode)) break;
                        if (i == Retry)
                        {
                            errorMessage = "Richiesta di un lettore dalla coda non riuscita";
                            RaiseMsg(Color.Black, "Richiesta di un lettore dalla coda non riuscita", 0);
                            return false;
                        }
                        Task.Delay(wait).Wait();
                    }
                    catch (Exception ex)
                    {
                        // Gives up with a logged message on the fifth attempt.
                        if (i == Retry)
                        {
                            RaiseMsg(Color.Black, "Richiesta di un lettore dalla coda non riuscita: " + ex.Message, 0);
                            return false;
                        }
                        Task.Delay(wait).Wait();
                    }
                }
                sigillo = "";
                contatore = 0;
                // Cancellation seal.
                if (!scLib.ComputeSigilloFastML(data_emiSigRef, (uint)prezzo, ref sigillo, ref contatore, cardReader.SerialNumber, ref errorMessage, ref errorCode, cardReader.nSlot))
                {
                    RaiseMsg(Color.Black, "ComputeSigilloFastML per Annullamento fallita: " + errorMessage, 0);
                    return false;
                }
                scLib.PutReaderInQueue(cardReader, ref errorMessage, ref errorCode);

                // Parsed regularly first, then for LTA with the cancellation time.
                requestManager.ParseSigillo(sigillo, cardReader.smartCard.CfTitolare, cardReader.CodiceSistema, cardReader.SerialNumber, (int)contatore, ref errorMessage, ref errorCode);
                // Uses data_emiSigRef, the time this second seal was computed for.
                requestManager.ParseSigilloAnnullamentoLTA(sigillo, cardReader.smartCard.CfTitolare, cardReader.CodiceSistema, cardReader.SerialNumber, (int)contatore, data_emiSigRef, ref errorMessage, ref errorCode);

                // Flags reset so the finally check covers the cancellation alone.
                DBErrorLogIsOk = true;
                LogTxtError = true;
                EventLogIsOk = true;
                ServiceIsOk = true;
                // Cancellation registered with type "A".
                if (requestManager.SellRefound(operation_code, "A", ref DBErrorLogIsOk, ref EventLogIsOk, ref LogTxtError, ref ServiceIsOk, ref errorMessage, ref errorCode))
                {
                    if (ServerBehaviors.SerializeData) requestManager.SaveJsonTicket();
                    // A registered cancellation returns false, so the caller reports the invoice
                    // sale as failed.
                    return false;
                }
                else
                {
                    if (ServerBehaviors.SerializeData) requestManager.SaveJsonTicket();
                }
            }
            catch (Exception ex)
            {
                errorMessage = ex.Message;
                return false;
            }
            finally
            {
                // A flagged logging failure stops the server.
                if ((!DBErrorLogIsOk && ServerBehaviors.StopOnDBLogError) ||
                    (!EventLogIsOk && ServerBehaviors.StopOnLTALogError) || (!LogTxtError && ServerBehaviors.StopOnTextLogError))
                {
                    AppLogger.LogMessage("mes");
                    SynchronousSocketListener.stopServer();
                }
                // Reader handed back on every exit.
                scLib.PutReaderInQueue(cardReader, ref errorMessage, ref errorCode);
            }
            return true;
        }
        /// <summary>
        /// Invoice cancellation. It parses the seal for LTA right after the regular parsing, and
        /// parses it again for LTA in the TF branch before SellRefoundTF. The reply is sent in
        /// either registration outcome, and the client's answer is then awaited.
        /// </summary>
        private bool RefoundInvoice(int operation_code, ref string errorMessage, ref int errorCode)
        {
            // Flags checked by finally after every registration step.
            bool ServiceIsOk = true;
            bool DBErrorLogIsOk = true;
            bool LogTxtError = true;
            bool EventLogIsOk = true;
            // Available to finally from the start.
            SmartCardReader cardReader = new SmartCardReader();

            try
            {
                if (!requestManager.ValidateOraEmissioneSigillo(ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Validazione ora emissione sigillo fallita: " + errorMessage, 0);
                    return false;
                }
                DateTime data_emi = DateTime.Now;

                if (!requestManager.GetOraEmissioneSigillo(ref data_emi, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get ora emissione sigillo fallita: " + errorMessage, 0);
                    return false;
                }

                int prezzo = 0;
                if (!requestManager.GetImportoTotale(ref prezzo, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get Importo Totale fallita: " + errorMessage, 0);
                    return false;
                }

                cardReader = new SmartCardReader();
                // Five attempts, 100 ms apart.
                int Retry = 5;
                int wait = 100;
                int i = 0;
                while (true)
                {
                    try
                    {
                        i++;
                        if (scLib.GetReaderFromQueue(ref cardReader, ref errorMessage, ref errorCode)) break;
                        if (i == Retry)
                        {
                            errorMessage = "Richiesta di un lettore dalla coda non riuscita";
                            RaiseMsg(Color.Black, "Richiesta di un lettore dalla coda non riuscita", 0);
                            return false;
                        }
                        Task.Delay(wait).Wait();
                    }
                    catch (Exception)
                    {
                        if (i == Retry) throw;
                        Task.Delay(wait).Wait();
                    }
                }
                RaiseMsg(Color.Black, "Carta porta usb: " + cardReader.nSlot.ToString() + "  Thread: " + this.ClientThread.Name, 0);

                string sigillo = "";
                uint contatore = 0;
                // One seal for this cancellation.
                if (!scLib.ComputeSigilloFastML(data_emi, (uint)prezzo, ref sigillo, ref contatore, cardReader.SerialNumber, ref errorMessage, ref errorCode, cardReader.nSlot))
                {
                    RaiseMsg(Color.Red, "ComputeSigilloFastML Fallita: " + errorMessage, 0);
                    return false;
                }
                scLib.PutReaderInQueue(cardReader, ref errorMessage, ref errorCode);

                // Regular seal parsing, immediately followed by the LTA parsing.
                requestManager.ParseSigillo(sigillo, cardReader.smartCard.CfTitolare, cardReader.CodiceSistema, cardReader.SerialNumber, (int)contatore, ref errorMessage, ref errorCode);
                // Same data_emi as the seal.
                requestManager.ParseSigilloAnnullamentoLTA(sigillo, cardReader.smartCard.CfTitolare, cardReader.CodiceSistema, cardReader.SerialNumber, (int)contatore, data_emi, ref errorMessage, ref errorCode);

                string response = "";
                // Registration with type "A"; the reply is built in both outcomes.
                if (requestManager.SellRefound(operation_code, "A", ref DBErrorLogIsOk, ref EventLogIsOk, ref LogTxtError, ref ServiceIsOk, ref errorMessage, ref errorCode))
                {
                    requestManager.setResponse(operation_code, ref response, ref errorMessage, ref errorCode);
                    RaiseMsg(Color.Black, "Registrazione dell'annullamento effettuato correttamente", 0);
                }
                else
                {
                    requestManager.setResponse(operation_code, ref response, ref errorMessage, ref errorCode);
                    RaiseMsg(Color.Black, "Errore nella registrazione dell'annullamento", 0);
                }
                // Filled by isAbbonamentoTF.
                bool abbTF = false;
                // Only when the call succeeds and reports true do the TF steps run.
                if (requestManager.isAbbonamentoTF(ref abbTF, ref errorMessage, ref errorCode) && abbTF)
                {
                    // The LTA parsing runs a second time here with the same arguments as above.
                    requestManager.ParseSigilloAnnullamentoLTA(sigillo, cardReader.smartCard.CfTitolare, cardReader.CodiceSistema, cardReader.SerialNumber, (int)contatore, data_emi, ref errorMessage, ref errorCode);
                    // Its flags feed the finally check; its result is not used.
                    requestManager.SellRefoundTF(operation_code, "A", ref DBErrorLogIsOk, ref EventLogIsOk, ref LogTxtError, ref ServiceIsOk, ref errorMessage, ref errorCode);
                }

                // The reply is sent after the optional TF steps.
                sendClientMessage(response, ref errorMessage, ref errorCode);
                RaiseMsg(Color.Black, "#######################################################", 0);
                RaiseMsg(Color.Black, string.Format("Stringa di risposta inviata al client: {0}", response), 0);
                RaiseMsg(Color.Black, "#######################################################", 0);
                if (ServerBehaviors.SerializeData) requestManager.SaveJsonTicket();

                string data = "";
                try
                {
                    RaiseMsg(Color.Black, "In attesa della risposta del client...", 0);
                    bool isConnected = false;
                    // Wait limit for the client's answer.
                    int timeout = ServerBehaviors.SocketTimeoutSeconds;
                    System.Diagnostics.Stopwatch sw = new Stopwatch();
                    sw.Start();
                    while (ContinueProcess)
                    {
                        byte[] bytes = new byte[tcpClient.ReceiveBufferSize];
                        try
                        {
                            if (isClientConnected(tcpClient, ref isConnected, ref errorMessage, ref errorCode) && !isConnected)
                            {
                                RaiseMsg(Color.Black, "...TCP CLIENT now disconnected...", 0);
                                sw.Stop();
                                break;
                            }
                            if (sw.Elapsed.Seconds > timeout)
                            {
                                RaiseMsg(Color.Black, "Timeout in attesa dei dati di risposta dal client..." + sw.Elapsed.Seconds.ToString(), 0);
                                sw.Stop();
                                break;
                            }
                            int BytesRead = sslStream.Read(bytes, 0, tcpClient.ReceiveBufferSize - 1);
                            if (BytesRead > 0)
                            {
                                sw.Stop();
                                if (GetClientMessage(ref data, bytes, BytesRead, ref errorMessage, ref errorCode) && !string.IsNullOrEmpty(data))
                                {
                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                    RaiseMsg(Color.Black, string.Format("Stringa di risposta ricevuta dal client: {0}", response), 0);
                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                    // A parsed answer returns true; the other loop exits also end
                                    // with true.
                                    if (requestManager.ParseResponse(data, ref errorMessage, ref errorCode))
                                        return true;
                                    else
                                        break;
                                }
                            }
                        }
                        catch (System.IO.IOException e)
                        {
                            // Timeouts with inner error code 10060 keep the wait going.
                            SocketException inner = e.InnerException as SocketException;
                            if (inner == null || inner.ErrorCode != 10060)
                            {
                                sw.Stop();
                                RaiseMsg(Color.Black, string.Format("Socket IOExeption : {0}", inner != null ? inner.ErrorCode.ToString() : e.Message), 0);
                                throw e;
                            }
                        }
                        catch (SocketException ex)
                        {
                            RaiseMsg(Color.Black, "Connessione TLS interrotta!", 0);
                            sw.Stop();
                            break;
                        }
                    }
                }
                catch (Exception ex)
                {
                    RaiseMsg(Color.Red, "XXX:  " + ex.Message, 0);
                }
            }
            catch (Exception ex)
            {
                errorMessage = ex.Message;
                return false;
            }
            finally
            {
                // A flagged logging failure clears ContinueReclaim and ContinueListening.
                if ((!DBErrorLogIsOk && ServerBehaviors.StopOnDBLogError) ||
                    (!EventLogIsOk && ServerBehaviors.StopOnLTALogError) || (!LogTxtError && ServerBehaviors.StopOnTextLogError))
                {
                    SynchronousSocketListener.ContinueReclaim = false;
                    SynchronousSocketListener.ContinueListening = false;
                }
                // Reader handed back on every exit.
                scLib.PutReaderInQueue(cardReader, ref errorMessage, ref errorCode);
            }
            return true;
        }
        /*=========================================================================
         * Gestione della vendita del tessera turno fisso
         *========================================================================*/
        private bool SellTexTF(int operation_code, ref string errorMessage, ref int errorCode)
        {
            // The four flags are passed to SellRefoundTF here, but no finally check reads them in
            // this method.
            bool ServiceIsOk = true;
            bool DBErrorLogIsOk = true;
            bool LogTxtError = true;
            bool EventLogIsOk = true;
            // No reader is taken in this method, so this object is not used by any step below.
            SmartCardReader cardReader = new SmartCardReader();
            try
            {
                // The time is still validated and read, and the amount fetched, so that a failure
                // in any of them returns false before anything is registered.
                if (!requestManager.ValidateOraEmissioneSigillo(ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Validazione ora emissione sigillo fallita: " + errorMessage, 0);
                    return false;
                }
                // Read into data_emi, but no seal is computed from it here.
                DateTime data_emi = DateTime.Now;

                if (!requestManager.GetOraEmissioneSigillo(ref data_emi, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get ora emissione sigillo fallita: " + errorMessage, 0);
                    return false;
                }

                // A failed amount lookup ends the sale before registration.
                int prezzo = 0;
                if (!requestManager.GetImportoTotale(ref prezzo, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get Importo Totale fallita: " + errorMessage, 0);
                    return false;
                }


                // Built by setResponse once SellRefoundTF succeeds.
                string response = "";
                // Registers the fixed-turn sale with type "V" through SellRefoundTF, without a
                // seal.
                if (requestManager.SellRefoundTF(operation_code, "V", ref DBErrorLogIsOk, ref EventLogIsOk, ref LogTxtError, ref ServiceIsOk, ref errorMessage, ref errorCode))
                {
                    requestManager.setResponse(operation_code, ref response, ref errorMessage, ref errorCode);
                    RaiseMsg(Color.Black, "Registrazione del biglietto turno fisso effettuata correttamente", 0);
                }
                else
                {

                    // A failed registration logs, writes one Recover entry, stops the server and
                    // returns false without replying.
                    RaiseMsg(Color.Black, "Errore nella registrazione del biglietto turno fisso: " + errorMessage, 0);
                    // Only the error goes to Recover, since there are no seal inputs to record.
                    AppLogger.Recover("Errore nella registrazione del biglietto turno fisso: " + errorMessage, requestManager.getIdVend());
                    SynchronousSocketListener.stopServer();
                    return false;

                }

                // Sent only after a successful registration.
                sendClientMessage(response, ref errorMessage, ref errorCode);
                RaiseMsg(Color.Black, "#######################################################", 0);
                RaiseMsg(Color.Black, string.Format("Stringa di risposta inviata al client: {0}", response), 0);
                RaiseMsg(Color.Black, "#######################################################", 0);
                // JSON copy when SerializeData is set.
                if (ServerBehaviors.SerializeData) requestManager.SaveJsonTicket();

                string data = "";
                try
                {
                    RaiseMsg(Color.Black, "In attesa della risposta del client...", 0);
                    bool isConnected = false;
                    // Wait limit for the acknowledgement.
                    int timeout = ServerBehaviors.SocketTimeoutSeconds;
                    System.Diagnostics.Stopwatch sw = new Stopwatch();
                    sw.Start();
                    // True during this call because the caller clears ContinueProcess afterwards.
                    while (ContinueProcess)
                    {
                        byte[] bytes = new byte[tcpClient.ReceiveBufferSize];
                        try
                        {
                            if (isClientConnected(tcpClient, ref isConnected, ref errorMessage, ref errorCode) && !isConnected)
                            {
                                RaiseMsg(Color.Black, "...TCP CLIENT now disconnected...", 0);
                                sw.Stop();
                                break;
                            }
                            if (sw.Elapsed.Seconds > timeout)
                            {
                                RaiseMsg(Color.Black, "Timeout in attesa dei dati di risposta dal client..." + sw.Elapsed.Seconds.ToString(), 0);
                                sw.Stop();
                                break;
                            }
                            int BytesRead = sslStream.Read(bytes, 0, tcpClient.ReceiveBufferSize - 1);
                            if (BytesRead > 0)
                            {
                                sw.Stop();
                                if (GetClientMessage(ref data, bytes, BytesRead, ref errorMessage, ref errorCode) && !string.IsNullOrEmpty(data))
                                {
                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                    RaiseMsg(Color.Black, string.Format("Stringa di risposta ricevuta dal client: {0}", response), 0);
                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                    // A parsed acknowledgement returns true. Every other exit from
                                    // the wait also ends with true, since no cancellation follows.
                                    if (requestManager.ParseResponse(data, ref errorMessage, ref errorCode))
                                        return true;
                                    else
                                        break;
                                }
                            }
                        }
                        catch (System.IO.IOException e)
                        {
                            // Timeouts with inner error code 10060 keep the wait going; other
                            // IOExceptions are rethrown and logged below.
                            SocketException inner = e.InnerException as SocketException;
                            if (inner == null || inner.ErrorCode != 10060)
                            {
                                sw.Stop();
                                RaiseMsg(Color.Black, string.Format("Socket IOExeption : {0}", inner != null ? inner.ErrorCode.ToString() : e.Message), 0);
                                throw e;
                            }
                        }
                        catch (SocketException ex)
                        {
                            RaiseMsg(Color.Black, "Connessione TLS interrotta!", 0);
                            sw.Stop();
                            break;
                        }
                    }
                }
                catch (Exception ex)
                {
                    // Logged only.
                    RaiseMsg(Color.Red, "XXX:  " + ex.Message, 0);
                }
            }
            catch (Exception ex)
            {
                // Exceptions in preparation or registration end with false.
                errorMessage = ex.Message;
                return false;
            }
            finally
            {
            }
            // Reached after the wait ends without a parsed acknowledgement.
            return true;
        }

        /*=========================================================================
         * Gestione dello SSL
         *========================================================================*/
        private bool SslReadAndAnswear(int operation_code, ref string errorMessage, ref int errorCode)
        {
            // Sends a fixed reply and then waits for an answer that requestManager must parse, so
            // a RequestManager must already exist. The flags are never passed on, so the finally
            // check sees them all true.
            bool ServiceIsOk = true;
            bool DBErrorLogIsOk = true;
            bool LogTxtError = true;
            bool EventLogIsOk = true;

            try
            {
                // Fixed literal reply, sent as is.
                string response = "0000000000000000";
                // Any write error shows only in errorMessage, and the wait starts regardless.
                sendClientMessage(response, ref errorMessage, ref errorCode);
                RaiseMsg(Color.Black, "#######################################################", 0);
                RaiseMsg(Color.Black, string.Format("Stringa di risposta inviata al client: {0}", response), 0);
                RaiseMsg(Color.Black, "#######################################################", 0);


                string data = "";
                try
                {
                    RaiseMsg(Color.Black, "In attesa della risposta del client...", 0);
                    bool isConnected = false;
                    // Wait limit from ServerBehaviors.
                    int timeout = ServerBehaviors.SocketTimeoutSeconds;
                    System.Diagnostics.Stopwatch sw = new Stopwatch();
                    sw.Start();
                    // Requires ContinueProcess true, or the wait is skipped.
                    while (ContinueProcess)
                    {
                        byte[] bytes = new byte[tcpClient.ReceiveBufferSize];
                        try
                        {
                            if (isClientConnected(tcpClient, ref isConnected, ref errorMessage, ref errorCode) && !isConnected)
                            {
                                RaiseMsg(Color.Black, "...TCP CLIENT now disconnected...", 0);
                                sw.Stop();
                                break;
                            }
                            if (sw.Elapsed.Seconds > timeout)
                            {
                                RaiseMsg(Color.Black, "Timeout in attesa dei dati di risposta dal client..." + sw.Elapsed.Seconds.ToString(), 0);
                                sw.Stop();
                                break;
                            }
                            // One Read is taken as the whole answer.
                            int BytesRead = sslStream.Read(bytes, 0, tcpClient.ReceiveBufferSize - 1);
                            if (BytesRead > 0)
                            {
                                sw.Stop();
                                RaiseMsg(Color.Black, "Nuovi dati in arrivo dal client...", 0);
                                if (GetClientMessage(ref data, bytes, BytesRead, ref errorMessage, ref errorCode) && !string.IsNullOrEmpty(data))
                                {
                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                    RaiseMsg(Color.Black, string.Format("Stringa di risposta ricevuta dal client: {0}", response), 0);
                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                    // A parsed answer returns true; otherwise the loop ends and
                                    // the method returns true at the bottom.
                                    if (requestManager.ParseResponse(data, ref errorMessage, ref errorCode))
                                        return true;
                                    else
                                        break;
                                }
                            }
                        }
                        catch (System.IO.IOException e)
                        {
                            // Timeouts with inner error code 10060 continue the wait.
                            SocketException inner = e.InnerException as SocketException;
                            if (inner == null || inner.ErrorCode != 10060)
                            {
                                sw.Stop();
                                RaiseMsg(Color.Black, string.Format("Socket IOExeption : {0}", inner != null ? inner.ErrorCode.ToString() : e.Message), 0);
                                throw e;
                            }
                        }
                        catch (SocketException ex)
                        {
                            RaiseMsg(Color.Black, "Connessione TLS interrotta!", 0);
                            sw.Stop();
                            break;
                        }
                    }
                }
                catch (Exception ex)
                {
                    // Waiting errors are logged only.
                    RaiseMsg(Color.Red, "XXX:  " + ex.Message, 0);
                }
            }
            catch (Exception ex)
            {
                errorMessage = ex.Message;
                return false;
            }
            finally
            {

                // Same listener shutdown rule as the cancellation handlers.
                if ((!DBErrorLogIsOk && ServerBehaviors.StopOnDBLogError) ||
                    (!EventLogIsOk && ServerBehaviors.StopOnLTALogError) || (!LogTxtError && ServerBehaviors.StopOnTextLogError))
                {
                    SynchronousSocketListener.ContinueReclaim = false;
                    SynchronousSocketListener.ContinueListening = false;
                }
            }
            // Reached when the wait ends without a parsed answer.
            return true;
        }

        /*=========================================================================
         * Gestisce il check from client
         *========================================================================*/
        private bool ExistCardInReader(int operation_code, ref string errorMessage, ref int errorCode)
        {
            // Looks for a reader with an active card. On success it replies itself, with the slot
            // of the reader found; on failure the caller sends the "001" reply.
            SmartCardReader cardReader = new SmartCardReader();
            // Filled by IsThereAtLeastOneCardIn. A non-empty value is shown in red.
            string cardPresent = "";
            try
            {
                cardReader = new SmartCardReader();
 
                // Only 2 attempts with one 100 ms pause. If attempt 1 fails, the thread waits 100
                // ms; if attempt 2 fails too, the method returns false. An exception on attempt 2
                // is rethrown and turns into false in the outer catch.
                int Retry = 2;
                int wait = 100;
                int i = 0;
                while (true)
                {
                    try
                    {
                        i++;
                        // The true argument and cardReader are passed as they stand. Success fills
                        // cardReader by ref and ends the loop.
                        if (scLib.IsThereAtLeastOneCardIn(ref cardReader, true, ref cardPresent, ref errorMessage, ref errorCode)) {
                            // An empty cardPresent produces no red line.
                            if(cardPresent != "") RaiseMsg(Color.Red, "--> --> -->  " + cardPresent, 0);
                            break;
                        };
                        if (i == Retry)
                        {
                            errorMessage = "Check If Exist Card In Reader fallita";
                            RaiseMsg(Color.Black, "Check If Exist Card In Reader fallita", 0);
                            return false;
                        }
                        Task.Delay(wait).Wait();
                    }
                    catch (Exception)
                    {
                        if (i == Retry) throw;
                        Task.Delay(wait).Wait();
                    }
                }

                // Logs the slot of the reader the check found.
                RaiseMsg(Color.Black, "Carta porta usb: " + cardReader.nSlot.ToString() + "  Thread: " + this.ClientThread.Name, 0);

                string response = "";
                // This overload of setResponse also receives the reader slot, so the reply carries
                // it.
                requestManager.setResponse(operation_code, ref response, cardReader.nSlot, ref errorMessage, ref errorCode);
                RaiseMsg(Color.Black, "Check lettore e smart card  effettuato correttamente", 0);
                RaiseMsg(Color.Black, "#######################################################", 0);
                RaiseMsg(Color.Black, string.Format("Stringa di risposta inviata al client: {0}", response), 0);
                RaiseMsg(Color.Black, "#######################################################", 0);
                // Sent only on success; a failed send shows only in errorMessage.
                sendClientMessage(response, ref errorMessage, ref errorCode);
            }
            catch (Exception ex)
            {
                // Escaped exceptions, including one from the second attempt, give false.
                errorMessage = ex.Message;
                return false;
            }
            finally
            {
            }
            return true;
        }

        /*=========================================================================
         * Gestisce il check from client
         *========================================================================*/
        public bool CheckAndRestoreDBConnection(int operation_code, ref string err_message, ref int err_code)
        {
            // Checks the two connections held by oracleLib, connCinema and connWtic, and opens
            // each one that is missing or Closed. It returns false with the exception message on
            // the first failure, in which case connWtic is left unchecked if connCinema failed.
            try
            {
                // Only a null connection or the Closed state triggers a reopen. Open, Broken and
                // Connecting are left as they are.
                if (oracleLib.connCinema == null || oracleLib.connCinema.State.Equals(System.Data.ConnectionState.Closed))
                {
                    oracleLib.openConnectionCinema();
                }
                // Checked after connCinema, so a failure opening connCinema skips this step.
                if (oracleLib.connWtic == null || oracleLib.connWtic.State.Equals(System.Data.ConnectionState.Closed))
                {
                    oracleLib.openConnectionFiscale();
                }
            }
            catch (Exception ex)
            {
                // err_code is left unchanged; only the message is reported.
                err_message = ex.Message;
                return false;
            }
            // True when both connections were present and not Closed, or were reopened without an
            // exception.
            return true;
        }
        public bool checkSmartCardIsOn(ref string err_message, ref int err_code)
        {
            try
            {
                
            }
            catch (Exception ex)
            {
                
            }
            return true;
        }

        private bool TestSmartCardReset(int operation_code, ref string errorMessage, ref int errorCode)
        {
            return true;
        }

        /*=========================================================================
         * Gestisce il check from client
         *========================================================================*/
        private bool RequestReader(int operation_code, ref string errorMessage, ref int errorCode)
        {
            // Calls scLib.ReleaseReader until it succeeds, then replies with the slot of the
            // reader it filled in. The caller's REQUEST_CARD_MESSAGE branch sends the "001" reply
            // when this returns false.
            SmartCardReader cardReader = new SmartCardReader();
            try
            {
                cardReader = new SmartCardReader();

                // Five attempts, 100 ms apart. An exception on the fifth is rethrown and becomes
                // false in the outer catch.
                int Retry = 5;
                int wait = 100;
                int i = 0;
                while (true)
                {
                    try
                    {
                        i++;
                        // Success fills cardReader by ref and ends the loop.
                        if (scLib.ReleaseReader(ref cardReader, ref errorMessage, ref errorCode))break;
                        if (i == Retry)
                        {
                            errorMessage = "ReleaseReader From Queue fallita";
                            RaiseMsg(Color.Black, "ReleaseReader From Queue fallita", 0);
                            return false;
                        }
                        Task.Delay(wait).Wait();
                    }
                    catch (Exception)
                    {
                        // Earlier attempts swallow the exception and retry after the pause.
                        if (i == Retry) throw;
                        Task.Delay(wait).Wait();
                    }
                }

                // Logs the slot returned by scLib.
                RaiseMsg(Color.Black, "Carta porta usb: " + cardReader.nSlot.ToString() + "  Thread: " + this.ClientThread.Name, 0);

                string response = "";
                // The slot goes into the reply through the setResponse overload that takes it.
                requestManager.setResponse(operation_code, ref response, cardReader.nSlot, ref errorMessage, ref errorCode);
                RaiseMsg(Color.Black, "Rilascio del lettore effettuato correttamente", 0);
                RaiseMsg(Color.Black, "#######################################################", 0);
                RaiseMsg(Color.Black, string.Format("Stringa di risposta inviata al client: {0}", response), 0);
                RaiseMsg(Color.Black, "#######################################################", 0);
                // Sent only after the scLib call succeeded.
                sendClientMessage(response, ref errorMessage, ref errorCode);
            }
            catch (Exception ex)
            {
                // Any escaped exception makes the result false.
                errorMessage = ex.Message;
                return false;
            }
            finally
            {
            }
            return true;
        }
        /*=========================================================================
         * Gestisce il check from client
         *========================================================================*/
        private bool ReleaseReader(int operation_code, ref string errorMessage, ref int errorCode)
        {
            // Calls scLib.HookReader until it succeeds, then replies with the slot of the reader
            // it filled in. The caller's RELEASE_CARD_MESSAGE branch sends the "001" reply when
            // this returns false.
            SmartCardReader cardReader = new SmartCardReader();
            try
            {
                cardReader = new SmartCardReader();

                // Five attempts, 100 ms apart; the fifth failure or exception ends the method with
                // false.
                int Retry = 5;
                int wait = 100;
                int i = 0;
                while (true)
                {
                    try
                    {
                        i++;
                        // Success fills cardReader by ref and ends the loop.
                        if (scLib.HookReader(ref cardReader, ref errorMessage, ref errorCode))
                        {
                            break;
                        } 
                        if (i == Retry)
                        {
                            errorMessage = "HookReader Into Queue fallita";
                            RaiseMsg(Color.Black, "HookReader Into Queue fallita", 0);
                            return false;
                        }
                        Task.Delay(wait).Wait();
                    }
                    catch (Exception)
                    {
                        // Rethrown only on the last attempt.
                        if (i == Retry) throw;
                        Task.Delay(wait).Wait();
                    }
                }

                // Logs the slot returned by HookReader.
                RaiseMsg(Color.Black, "Carta porta usb: " + cardReader.nSlot.ToString() + "  Thread: " + this.ClientThread.Name, 0);

                string response = "";
                // The reply carries the slot through the overload that takes it.
                requestManager.setResponse(operation_code, ref response, cardReader.nSlot, ref errorMessage, ref errorCode);
                RaiseMsg(Color.Black, "Riaggancio del lettore effettuato correttamente", 0);
                RaiseMsg(Color.Black, "#######################################################", 0);
                RaiseMsg(Color.Black, string.Format("Stringa di risposta inviata al client: {0}", response), 0);
                RaiseMsg(Color.Black, "#######################################################", 0);
                // Sent only after HookReader succeeded.
                sendClientMessage(response, ref errorMessage, ref errorCode);

            }
            catch (Exception ex)
            {
                errorMessage = ex.Message;
                return false;
            }
            finally
            {
            }
            return true;
        }
        /*===========================================
         * Controlla lo stato della connessione TCP
         *===========================================*/
	    private bool isClientConnected(TcpClient _tcpClient, ref bool isConnected, ref string errorMessage, ref int errorCode)
        {
            // Sets isConnected from the socket state and returns true; it returns false only when
            // an exception occurs. Callers break only on true with isConnected false, so a check
            // that throws never ends their loop.
            try
            {
                // Detect if client disconnected
                if (_tcpClient != null && _tcpClient.Client != null &&
                    _tcpClient.Connected && _tcpClient.Client.Connected)
                {
                    // Connected only reports the state as of the last operation, so a readable
                    // socket is peeked to confirm that the peer is still there.
                    isConnected = true;
                    // Poll with a zero wait returns at once. It is true when data is waiting or
                    // when the peer has closed the connection.
                    if (_tcpClient.Client.Poll(0, SelectMode.SelectRead))
                    {
                        byte[] buff = new byte[1];
                        // Peek leaves any TLS record bytes in the socket for sslStream to read. A
                        // result of 0 happens only when the peer closed the connection.
                        if (_tcpClient.Client.Receive(buff, SocketFlags.Peek) == 0)
                        {
                            // Client disconnected
                            isConnected = false;
                        }
                        else
                        {
                            // Bytes are waiting, so the peer is still connected.
                            isConnected = true;
                        }
                    }
                }
                else isConnected = false;
            }
            catch(Exception ex)
            {
                // On an exception isConnected keeps the true set above, and false tells the caller
                // that the check did not complete.
                errorMessage = ex.Message;
                return false;
            }
            // Reached on every path without an exception, including a detected disconnect.
            return true;
        }
	
        /*===========================================
         * Trasmette la stringa specificata
         *===========================================*/
        private void sendClientMessage(string message, ref string errorMessage, ref int errorCode)
        {
            // Encodes the message as ASCII and writes it to sslStream in one call. Characters
            // outside ASCII become '?'. There is no return value: a failure only sets
            // errorMessage, and errorCode is not touched.
            try
            {
                // Translate the passed message into ASCII and store it as a Byte array.
                Byte[] msg = System.Text.Encoding.ASCII.GetBytes(message);

                // Send the message to the connected TcpServer.
                sslStream.Write(msg, 0, msg.Length);
            }
            catch (Exception ex)
            {
                // The caller is not told of the failure except through errorMessage.
                errorMessage = ex.Message;
                return;
            }
        }
        /// <summary>
        /// Reads straight from sslStream into a buffer of ReceiveBufferSize bytes and returns the
        /// ASCII text with CR, LF and NUL removed. When nothing is read, message keeps its previous
        /// value.
        /// </summary>
        private bool GetClientMessage(ref string message, ref string errorMessage, ref int errorCode)
        {
            string line = "";
            try
            {
                // Sized from the socket's receive buffer; reads leave its last byte unused.
                Byte[] ssldata = new Byte[tcpClient.ReceiveBufferSize];

                // A timed-out read throws and returns false through the catch.
                if (sslStream.Read(ssldata, 0, tcpClient.ReceiveBufferSize - 1) > 0)
                {
                    RaiseMsg(Color.Black, ".... lettura dati dal client...", 0);

                    int intBytesRead = sslStream.Read(ssldata, 0, tcpClient.ReceiveBufferSize - 1);
                    if (intBytesRead > 0)
                    {
                        line = System.Text.Encoding.ASCII.GetString(ssldata, 0, intBytesRead);
                        // Removes every CR, LF and NUL wherever they occur, not only at the end.
                        message = line.Replace("\r", string.Empty).Replace("\n", string.Empty).Replace("\0", string.Empty);
                    }
                }

            }
            catch (Exception ex)
            {
                // Any read error makes the result false, with its message stored.
                errorMessage = ex.Message;
                return false;
            }
            return true;
        }

        /// <summary>
        /// Decodes a buffer that the caller has already read. It returns true even when BytesRead
        /// is 0, leaving message unchanged, so callers also test the text for emptiness. For
        /// example, the bytes "abc\r\n" followed by zeros give "abc", because NUL is removed too.
        /// </summary>
        private bool GetClientMessage(ref string message, byte[] bytes, int BytesRead, ref string errorMessage, ref int errorCode)
        {
            string line = "";
            try
            {
                // Only the first BytesRead bytes are decoded, so the zero padding of the buffer
                // never reaches the text.
                if (BytesRead > 0)
                {
                    // ASCII decoding turns bytes above 127 into '?'.
                    line = System.Text.Encoding.ASCII.GetString(bytes, 0, BytesRead);
                    // Stripping CR, LF and NUL anywhere can leave an empty string, which the
                    // callers then skip.
                    message = line.Replace("\r", string.Empty).Replace("\n", string.Empty).Replace("\0", string.Empty);
                    // Logged only when some text remains.
                    if (message != "") RaiseMsg(Color.Black, "Dati in arrivo dal client...", 0);
                }
            }
            catch (Exception ex)
            {
                errorMessage = ex.Message;
                return false;
            }
            // False is possible only when decoding throws.
            return true;
        }
        /// <summary>
        /// Reads from the sslStream passed in until the accumulated text contains "&lt;EOF&gt;" or
        /// the stream returns 0 bytes. It returns true with everything collected, marker included.
        /// It returns false only on an IOException other than the 10060 timeout, leaving message
        /// unchanged.
        /// </summary>
        public bool ReadMessage(ref string message, SslStream sslStream, ref string errorMessage, ref int errorCode)
        {
            // Cleared on entry, so callers see no leftover error.
            errorMessage = "";
            errorCode = 0;

            // Read the  message sent by the client.
            // The client signals the end of the message using the
            // "<EOF>" marker.
            byte[] buffer = new byte[2048];
            // Accumulates across reads, so the marker check runs on the whole text received so
            // far.
            StringBuilder messageData = new StringBuilder();
            // Starts at -1 so the do/while test passes until a Read returns 0.
            int bytes = -1;
            do
            {
                try
                {
                    // Read the client's test message.
                    bytes = sslStream.Read(buffer, 0, buffer.Length);

                    // Use Decoder class to convert from bytes to UTF8
                    // in case a character spans two buffers.
                    Decoder decoder = Encoding.UTF8.GetDecoder();
                    // Counts only the bytes read in this pass, so stale buffer content is not
                    // decoded.
                    char[] chars = new char[decoder.GetCharCount(buffer, 0, bytes)];
                    decoder.GetChars(buffer, 0, bytes, chars, 0);
                    // Because the search below runs on the whole accumulated text, a marker split
                    // over two reads, "<EO" then "F>", is still found.
                    messageData.Append(chars);
                    // Check for EOF.
                    if (messageData.ToString().IndexOf("<EOF>") != -1)
                    {
                        break;
                    }
                }
                catch (System.IO.IOException e)
                {
                    // Timeouts with inner error code 10060 go round the loop again; other
                    // IOExceptions end the method with false.
                    SocketException inner = e.InnerException as SocketException;
                    if (inner == null || inner.ErrorCode != 10060)
                    {
                        return false;
                    }
                }
                catch(Exception error)
                {
                    Exception e = error.InnerException;
                }
            } while (bytes != 0);
            // Includes the "<EOF>" marker and anything after it in the same read.
            message = messageData.ToString();
            return true;
        }

        /// <summary>
        /// Reads from sslStream like the parameterless GetClientMessage, but strips only CR and LF,
        /// so NUL characters stay in the result. When nothing is read, message keeps its previous
        /// value.
        /// </summary>
        private bool ParseClientMessage(ref string message, string Data, ref string errorMessage, ref int errorCode)
        {
            string line = "";
            try
            {
                Byte[] ssldata = new Byte[tcpClient.ReceiveBufferSize];

                // A timed-out read throws and gives false.
                if (sslStream.Read(ssldata, 0, tcpClient.ReceiveBufferSize - 1) > 0)
                {
                    RaiseMsg(Color.Black, ".... lettura dati dal client...", 0);

                    int intBytesRead = sslStream.Read(ssldata, 0, tcpClient.ReceiveBufferSize - 1);
                    if (intBytesRead > 0)
                    {
                        line = System.Text.Encoding.ASCII.GetString(ssldata, 0, intBytesRead);
                        // NUL is kept here, unlike in GetClientMessage.
                        message = line.Replace("\r", string.Empty).Replace("\n", string.Empty);
                    }
                }

            }
            catch (Exception ex)
            {
                errorMessage = ex.Message;
                return false;
            }
            return true;
        }

        /// <summary>
        /// Writes the message and then reads until an answer arrives. It returns true when the
        /// answer parses, and also when the loop ends by disconnect, by a failed parse or because
        /// ContinueProcess is false. It returns false only on an exception, which a read timeout
        /// also causes.
        /// </summary>
        private bool sendReceiveTcpMessage(string message, ref string response, ref string errorMessage, ref int errorCode)
        {
            string line = "";
            try
            {
                // Translate the passed message into ASCII and store it as a Byte array.
                Byte[] ssldata = System.Text.Encoding.ASCII.GetBytes(message);

                // Send the message to the connected client
                sslStream.Write(ssldata, 0, ssldata.Length);

                RaiseMsg(Color.Black, "Processing Request...", 0);
                // No time limit here: the loop ends on ContinueProcess, a disconnect, an answer or
                // an exception.
                while (ContinueProcess)
                {
                    byte[] bytes = new byte[tcpClient.ReceiveBufferSize];
                    // Detect if client disconnected
                    if (tcpClient != null && tcpClient.Client != null &&
                        tcpClient.Connected && tcpClient.Client.Connected)
                    {
                        // Same Poll and Peek test as isClientConnected, done inline. Peeking keeps
                        // the TLS bytes for sslStream.
                        if (tcpClient.Client.Poll(0, SelectMode.SelectRead))
                        {
                            byte[] buff = new byte[1];
                            // A zero-byte peek means the peer closed the connection, and the loop
                            // ends.
                            if (tcpClient.Client.Receive(buff, SocketFlags.Peek) == 0)
                            {
                                RaiseMsg(Color.Black, "...TCP CLIENT now disconnected...", 0);
                                break;
                            }
                            else
                            {
                                // Data is waiting; the read below consumes it through sslStream.
                                RaiseMsg(Color.Black, "...TCP CLIENT already connected...", 0);
                            }
                        }
                    }


                    // With the one-second receive timeout, an idle Read throws, and the outer
                    // catch returns false.
                    if (sslStream.Read(bytes, 0, tcpClient.ReceiveBufferSize - 1) > 0)
                    {
                        RaiseMsg(Color.Black, "Nuovi dati in arrivo dal client...", 0);
                        int intBytesRead = sslStream.Read(bytes, 0, tcpClient.ReceiveBufferSize - 1);
                        if (intBytesRead > 0)
                        {
                            line = System.Text.Encoding.ASCII.GetString(bytes, 0, intBytesRead);

                            line = line.Replace("\r", string.Empty).Replace("\n", string.Empty);
                            // requestManager must already hold the request that this answer
                            // belongs to. Only a successful parse returns from inside the loop.
                            if (requestManager.ParseResponse(line, ref errorMessage, ref errorCode))
                                return true;
                            else
                                break;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // Any exception, a read timeout included, ends with false and its message.
                errorMessage = ex.Message;
                return false;
            }
            // Reached after any break or when ContinueProcess turns false.
            return true;
        }
    }
#endregion
}
