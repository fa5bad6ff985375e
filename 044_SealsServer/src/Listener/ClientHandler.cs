/*
 * Runs one accepted TCP connection on its own thread. ProcessRequest polls the socket, reads an
 * ASCII request, gives it to a new RequestManager and dispatches on the code that analyzeRequest
 * returns. Sale methods take a SmartCardReader from the shared scLib queue with bounded retries,
 * compute a sigillo, register the sale, send the reply and wait for the client's confirmation;
 * when no accepted confirmation arrives, the same method computes a second sigillo and registers a
 * cancellation. Cancellations, card checks, reader hook and release, and the database check follow
 * shorter paths. tcpClient, networkStream, requestManager, ContinueProcess and the shared
 * errorMessage/errorCode fields are set during ProcessRequest and read by every helper, and all
 * log text passes through RaiseMsg to the file log and the Notify event.
 */
using System;
using System.IO;
using System.Drawing;
using System.Threading;
using System.Threading.Tasks;
using System.Net.Sockets;
using System.Data;
using SIAELib.SmartCardLibrary;
using SealsServer.Oracle;
using SealsServer.SocketServer;
using SealsServer.Models;
using SealsServer.Utility;
using System.Diagnostics;
using Newtonsoft.Json;

namespace SealsServer.Listener
{
    /// <summary>
    /// One instance serves one accepted TcpClient. The constructor only stores the shared
    /// OracleLib, SCLibrary, client and listener, and nothing is read or written until Start
    /// launches ProcessRequest on a new thread. Every other member expects that thread to be
    /// running, because networkStream, requestManager and ContinueProcess are set there and then
    /// read by each operation and socket helper.
    /// </summary>
    class ClientHandler
    {
        /// <summary>
        /// Shared database object. It is given to every RequestManager built in ProcessRequest, and
        /// CheckAndRestoreDBConnection reopens its connCinema and connWtic connections when they
        /// are null or Closed.
        /// </summary>
        private OracleLib oracleLib;
        /// <summary>
        /// Shared smart-card library. The sale and cancellation methods borrow a SmartCardReader
        /// through GetReaderFromQueue and return it through PutReaderInQueue. ExistCardInReader,
        /// RequestReader and ReleaseReader call IsThereAtLeastOneCardIn, ReleaseReader and
        /// HookReader on it instead.
        /// </summary>
        private SCLibrary scLib;
        /// <summary>
        /// Null until the first non-empty message, and replaced for each message after that. Every
        /// operation method reads the parsed request from this object and writes its results back
        /// to it, so one message's state runs through this single instance from analyzeRequest to
        /// setResponse and ParseResponse.
        /// </summary>
        private RequestManager requestManager;

        /// <summary>
        /// The accepted connection. ProcessRequest does nothing with a null client, and it closes
        /// the client after its polling loop ends normally.
        /// </summary>
        private TcpClient tcpClient = null;
        /// <summary>
        /// Taken from tcpClient at the start of ProcessRequest. sendClientMessage,
        /// GetClientMessage, sendReceiveTcpMessage and every confirmation wait loop read or write
        /// through it, so they depend on ProcessRequest having set it first.
        /// </summary>
        private NetworkStream networkStream = null;
        /// <summary>
        /// Set by Start. Its Name appears in the reader log lines, and Stop and Alive inspect its
        /// state.
        /// </summary>
        private Thread ClientThread;

        /// <summary>
        /// Listener whose SetNotifyOnMainForm handler is attached to Notify when ProcessRequest
        /// begins and detached in its finally block.
        /// </summary>
        private SynchronousSocketListener sl;
        /// <summary>
        /// Shared out slots passed by ref into nearly every helper and RequestManager call. Each
        /// call can overwrite what the previous one stored, so the text logged after a failure is
        /// whatever the most recent call left, which need not be the first failure.
        /// </summary>
        private string errorMessage = "";
        private int errorCode = 0;

        /// <summary>
        /// Signature of the UI notification: a text colour and the line to show.
        /// </summary>
        public delegate void NotifyEventHandler(Color color, string text);
        /// <summary>
        /// Raised only from RaiseMsg, and only when DisplayLogLevel is not 0 and a handler is
        /// attached.
        /// </summary>
        public event NotifyEventHandler Notify;

        /// <summary>
        /// Loop guard for ProcessRequest and for the confirmation wait loops inside the operation
        /// methods. Start sets it, and Stop or a handled request clears it. ProcessRequest clears
        /// it only after an operation method returns, so the method's own wait loop still runs
        /// while the method executes.
        /// </summary>
        private bool ContinueProcess = false;

        /// <summary>
        /// Stores the collaborators and the accepted client. No socket access happens here, and
        /// Notify has no subscriber until ProcessRequest adds one.
        /// </summary>
        public ClientHandler(OracleLib _oracleLib, SCLibrary _scLib,
                             TcpClient _tcpClient, SynchronousSocketListener _sl)
        {
            this.oracleLib = _oracleLib;
            this.scLib = _scLib;
            this.tcpClient = _tcpClient;
            this.sl = _sl;
        }

        /// <summary>
        /// The flag is set before the thread starts, so ProcessRequest finds its loop condition
        /// already true on its first check.
        /// </summary>
        public void Start()
        {
            ContinueProcess = true;
            ClientThread = new Thread(ProcessRequest);
            ClientThread.Start();            
        }

        /// <summary>
        /// Body of the client thread. It polls about every 200 ms until the client disconnects, the
        /// idle wait exceeds the listener timeout, a SocketException occurs, or a handled request
        /// clears ContinueProcess. Each non-empty message gets a new RequestManager, is analyzed,
        /// and is dispatched on the returned code, usually to an operation method that sends its
        /// own reply. When the loop ends, the stream and client are closed, and the total time for
        /// the connection is logged in finally.
        /// </summary>
        private void ProcessRequest()
        {
            // Subscribed on every run and removed in finally, so lines raised by this handler
            // reach the main form only while the thread is processing.
            Notify += new NotifyEventHandler(sl.SetNotifyOnMainForm);

            // Holds the last message read. It is compared with "666" and "quit" after dispatch.
            String data = null;
            // Copy of the request text, used only in the timing line written in finally. It stays
            // empty if no message arrived.
            string reqPreview = "";
            // Measures the whole connection, from the first poll to the finally block.
            Stopwatch stopwatch = Stopwatch.StartNew();
            try
            {
                // Process the client request.
                RaiseMsg(Color.Black, "Processing Request...waiting for client data...", 0);
                // With a null client the method goes straight to finally: nothing is read, sent or
                // closed.
                if (tcpClient != null)
                {
                    networkStream = tcpClient.GetStream();

                    // A blocking Read on this client now gives up after 1000 ms with an
                    // IOException whose inner SocketException reports a timeout. The IOException
                    // handler below treats that case as an ordinary idle pass.
                    tcpClient.ReceiveTimeout = 1000;
                    Byte[] bytes;
                    bool isConnected = false;
                    // Idle limit, in seconds, for the first message. It is read from
                    // SynchronousSocketListener, while the wait loops inside the operation methods
                    // use ServerBehaviors.SocketTimeoutSeconds.
                    int timeOut = SynchronousSocketListener.SocketTimeoutSeconds;
                    // Started before the loop and stopped when data arrives, so it measures only
                    // the wait for the first data.
                    Stopwatch stopwatchList = new Stopwatch();
                    stopwatchList.Start();
                    // Each pass checks the connection, then the idle time, then for waiting data,
                    // and then sleeps 200 ms. Example with timeOut 10 and a silent client:
                    // Elapsed.Seconds reaches 11 after about eleven seconds, roughly 55 passes,
                    // and the loop ends with the timeout message.
                    while (ContinueProcess)
                    {
                        bytes = new Byte[tcpClient.ReceiveBufferSize];
                        try
                        {
                            // isClientConnected returns true when its check ran without an
                            // exception, and only then is isConnected used. If the check itself
                            // failed, the pass carries on as though the client were still
                            // connected.
                            if (isClientConnected(tcpClient, ref isConnected, ref errorMessage, ref errorCode))
                                if (!isConnected)
                                {
                                    RaiseMsg(Color.Black, "...TCP CLIENT disconnesso...", 0);
                                    stopwatchList.Stop();
                                    break;
                                }

                            // Elapsed.Seconds is the seconds part of the TimeSpan as an int. The
                            // test is strictly greater than, so a timeOut of 10 needs the value
                            // 11.
                            if (stopwatchList.Elapsed.Seconds > timeOut)
                            {
                                RaiseMsg(Color.Black, "Timeout In attesa dei dati del client..." + stopwatchList.Elapsed.Seconds.ToString(), 0);
                                stopwatchList.Stop();
                                break;
                            }

                            // Entered only when bytes are already buffered, so the read that
                            // follows does not have to wait out the 1000 ms receive timeout.
                            if (networkStream.DataAvailable)
                            {
                                // Stopping the timer here freezes the idle count once data has
                                // arrived.
                                stopwatchList.Stop();
                                RaiseMsg(Color.Black, "Dati in arrivo dal client...", 0);

                                // GetClientMessage fills data with one read's worth of text, with
                                // CR and LF removed. It returns false only when the read threw.
                                if (GetClientMessage(ref data, ref errorMessage, ref errorCode))
                                {
                                    // An empty result means nothing usable was read. This pass
                                    // ends and the loop polls again.
                                    if (!String.IsNullOrEmpty(data))
                                    {
                                        RaiseMsg(Color.Black, "#######################################################", 0);
                                        RaiseMsg(Color.Black, String.Format("Stringa inviata dal client: {0}", data), 0);
                                        RaiseMsg(Color.Black, "#######################################################", 0);

                                        // Kept for the timing line in finally, even if the request
                                        // later fails.
                                        reqPreview = data;

                                        // A new RequestManager for each message, so no parsed
                                        // fields carry over from an earlier message on the same
                                        // connection.
                                        requestManager = new RequestManager(oracleLib);
                                        // Outputs of analyzeRequest: code selects the switch case,
                                        // codiceRichiesta gates the operation cases, and
                                        // res_message receives replies built by setResponse in the
                                        // branches below.
                                        int code = 0;
                                        string codiceRichiesta = "";
                                        string res_message = "";
                                        //controlla la coerenza della richiesta e lo status code attuali e inserisce
                                        //nell'oggetto requesManager la richiesta dichiarata dal client, provvede poi
                                        //inserirla nella tabella della sessione

                                        Stopwatch stopwatchReq = Stopwatch.StartNew();

                                        // A false result is only logged. The switch below still
                                        // runs with whatever code analyzeRequest left, which is 0
                                        // if it never assigned it.
                                        if (!requestManager.analyzeRequest(data, ref code, ref codiceRichiesta, ref errorMessage, ref errorCode))
                                        {
                                            stopwatchReq.Stop();

                                            RaiseMsg(Color.Red, "Analisi Richiesta: " + errorMessage, 0);
                                        }

                                        // Stopping a Stopwatch that is already stopped has no
                                        // effect, so the earlier Stop on the failure path does not
                                        // change this reading.
                                        stopwatchReq.Stop();
                                        var stopwatchReqTicks = stopwatchReq.ElapsedMilliseconds;
                                        // Analysis time is written only when FileLogLevel is above
                                        // 3.
                                        if (ServerBehaviors.FileLogLevel > 3) AppLogger.TimeLog("Tempo Analisi Richiesta:   Ms: " + stopwatchReqTicks.ToString());

                                        //scorri il codice della richiesta
                                        switch (code)
                                        {
                                            // No recognised operation, so the connection ends
                                            // after this message. Only the exact text "666" gets a
                                            // reply, a fixed string of zeros. Any exception while
                                            // sending it is swallowed by the empty catch.
                                            case FConst.NO_CODE:
                                                RaiseMsg(Color.Red, "NO CODE", 0);

                                                ContinueProcess = false;
                                                try
                                                {
                                                    if (data == "666")
                                                    {
                                                        sendClientMessage("00000000000000", ref errorMessage, ref errorCode);
                                                        RaiseMsg(Color.Black, "#######################################################", 0);
                                                        RaiseMsg(Color.Black, String.Format("Stringa inviata al client: {0}", "00000000000000"), 0);
                                                        RaiseMsg(Color.Black, "#######################################################", 0);
                                                    }
                                                }
                                                catch (Exception)
                                                {
                                                }
                                                break;

                                            // The named constant and the literal 101 share this
                                            // path. In both cases code is passed on as
                                            // operation_code, so the method sees which of the two
                                            // values arrived.
                                            case FConst.TICKET_SALE: //BIGLIETTO VENDITA
                                            case 101:

                                                // Each operation case runs its method only when
                                                // analyzeRequest set codiceRichiesta to "000". Any
                                                // other value gets a reply built by setResponse from
                                                // requestManager's current state, and then the
                                                // connection ends.
                                                if (codiceRichiesta == "000")
                                                {
                                                    // SellTicket sends its own reply and waits for the
                                                    // client's confirmation. This case only logs the
                                                    // result and ends the connection, and it sends
                                                    // nothing more on either result.
                                                    if (SellTicket(code, ref errorMessage, ref errorCode))
                                                        RaiseMsg(Color.Black, "TICKET_SALE: biglietto emesso correttamente", 0);
                                                    else
                                                    {
                                                        RaiseMsg(Color.Black, "TICKET_SALE: errore durante l'emissione del biglietto", 0);
                                                    }

                                                    ContinueProcess = false;
                                                }
                                                else
                                                {
                                                    // The reply is built without a new status, so
                                                    // whatever status analyzeRequest recorded decides
                                                    // its content. Clearing ContinueProcess then makes
                                                    // the loop exit right after this send.
                                                    requestManager.setResponse(code, ref res_message, ref errorMessage, ref errorCode);
                                                    RaiseMsg(Color.Red, "TICKET_SALE fallita", 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                                    RaiseMsg(Color.Black, String.Format("Stringa inviata al client: {0}", res_message), 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);

                                                    ContinueProcess = false;
                                                    sendClientMessage(res_message, ref errorMessage, ref errorCode);
                                                }

                                                break;

                                            // RefoundTicket sends the reply itself when it
                                            // succeeds. When it returns false, the failure text is
                                            // logged first, because the next two calls can
                                            // overwrite errorMessage, and then a "001" reply is
                                            // built and sent from here.
                                            case FConst.TICKET_REFOUND: //BIGLIETTO ANNULLAMENTO

                                                if (codiceRichiesta == "000")
                                                {


                                                    if (RefoundTicket(code, ref errorMessage, ref errorCode))
                                                        RaiseMsg(Color.Black, "TICKET_REFOUND: biglietto annullato correttamente", 0);
                                                    else
                                                    {
                                                        RaiseMsg(Color.Red, String.Format("TICKET_REFOUND: errore durante l'annullamento del biglietto: {0}", errorMessage), 0);

                                                        // The "001" status is set first and the reply is
                                                        // built afterwards. The same two-step order closes
                                                        // every failure branch further down.
                                                        requestManager.setStatusCode("001", ref errorMessage, ref errorCode);
                                                        requestManager.setResponse(code, ref res_message, ref errorMessage, ref errorCode);

                                                        RaiseMsg(Color.Black, "#######################################################", 0);
                                                        RaiseMsg(Color.Black, String.Format("Stringa di risposta inviata al client: {0}", res_message), 0);
                                                        RaiseMsg(Color.Black, "#######################################################", 0);

                                                        sendClientMessage(res_message, ref errorMessage, ref errorCode);
                                                    }

                                                    ContinueProcess = false;
                                                }
                                                else
                                                {
                                                    requestManager.setResponse(code, ref res_message, ref errorMessage, ref errorCode);
                                                    RaiseMsg(Color.Red, "TICKET_REFOUND fallita", 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                                    RaiseMsg(Color.Black, String.Format("Stringa inviata al client: {0}", res_message), 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);

                                                    ContinueProcess = false;
                                                    sendClientMessage(res_message, ref errorMessage, ref errorCode);
                                                }
                                                break;

                                            // Same shape as the ticket sale, using SellTex. This
                                            // case sends nothing on either result, because SellTex
                                            // handles its own replies.
                                            case FConst.TEX_SALE: //TESSERA VENDITA

                                                if (codiceRichiesta == "000")
                                                {
                                                    if (SellTex(code, ref errorMessage, ref errorCode))
                                                        RaiseMsg(Color.Black, "TEX_SALE: biglietto tessera emesso correttamente", 0);
                                                    else
                                                    {
                                                        RaiseMsg(Color.Black, "TEX_SALE: errore durante l'emissione del biglietto tessera", 0);
                                                    }

                                                    ContinueProcess = false;
                                                }
                                                else
                                                {
                                                    requestManager.setResponse(code, ref res_message, ref errorMessage, ref errorCode);
                                                    RaiseMsg(Color.Red, "TEX_SALE fallita", 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                                    RaiseMsg(Color.Black, String.Format("Stringa inviata al client: {0}", res_message), 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);

                                                    ContinueProcess = false;
                                                    sendClientMessage(res_message, ref errorMessage, ref errorCode);
                                                }

                                                break;

                                            // Same shape as the ticket cancellation, using
                                            // RefoundTex. A false result produces the "001" reply
                                            // here.
                                            case FConst.TEX_REFOUND: //TESSERA ANNULLAMENTO
                                                if (codiceRichiesta == "000")
                                                {


                                                    if (RefoundTex(code, ref errorMessage, ref errorCode))
                                                        RaiseMsg(Color.Black, "TEX_REFOUND: biglietto tessera annullato correttamente", 0);
                                                    else
                                                    {
                                                        RaiseMsg(Color.Red, String.Format("TEX_REFOUND: errore durante l'annullamento del biglietto tessera: {0}", errorMessage), 0);

                                                        requestManager.setStatusCode("001", ref errorMessage, ref errorCode);
                                                        requestManager.setResponse(code, ref res_message, ref errorMessage, ref errorCode);

                                                        RaiseMsg(Color.Black, "#######################################################", 0);
                                                        RaiseMsg(Color.Black, String.Format("Stringa di risposta inviata al client: {0}", res_message), 0);
                                                        RaiseMsg(Color.Black, "#######################################################", 0);

                                                        sendClientMessage(res_message, ref errorMessage, ref errorCode);
                                                    }

                                                    ContinueProcess = false;
                                                }
                                                else
                                                {
                                                    requestManager.setResponse(code, ref res_message, ref errorMessage, ref errorCode);
                                                    RaiseMsg(Color.Red, "TEX_REFOUND fallita", 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                                    RaiseMsg(Color.Black, String.Format("Stringa inviata al client: {0}", res_message), 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);

                                                    ContinueProcess = false;
                                                    sendClientMessage(res_message, ref errorMessage, ref errorCode);
                                                }
                                                break;

                                            // CARNET_SALE uses SellCarnet with the sale pattern:
                                            // log the result and end the connection.
                                            case FConst.CARNET_SALE: //ABBONAMENTO VENDITA

                                                if (codiceRichiesta == "000")
                                                {
                                                    if (SellCarnet(code, ref errorMessage, ref errorCode))
                                                        RaiseMsg(Color.Black, "CARNET_SALE: abbonamento emesso correttamente", 0);
                                                    else
                                                    {
                                                        RaiseMsg(Color.Black, "CARNET_SALE: errore durante l'emissione dell'abbonamento", 0);
                                                    }

                                                    ContinueProcess = false;
                                                }
                                                else
                                                {
                                                    requestManager.setResponse(code, ref res_message, ref errorMessage, ref errorCode);
                                                    RaiseMsg(Color.Red, "CARNET_SALE fallita", 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                                    RaiseMsg(Color.Black, String.Format("Stringa inviata al client: {0}", res_message), 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);

                                                    ContinueProcess = false;
                                                    sendClientMessage(res_message, ref errorMessage, ref errorCode);
                                                }

                                                break;

                                            // CARNET_REFOUND uses RefoundCarnet. A false result is
                                            // answered here with a "001" reply.
                                            case FConst.CARNET_REFOUND: // ABBONAMENTO ANNULLAMENTO

                                                if (codiceRichiesta == "000")
                                                {
                                                    if (RefoundCarnet(code, ref errorMessage, ref errorCode))
                                                        RaiseMsg(Color.Black, "CARNET_REFOUND: abbonamento annullato correttamente", 0);
                                                    else
                                                    {
                                                        RaiseMsg(Color.Red, String.Format("CARNET_REFOUND: errore durante l'annullamento dell'abbonamento: {0}", errorMessage), 0);

                                                        requestManager.setStatusCode("001", ref errorMessage, ref errorCode);
                                                        requestManager.setResponse(code, ref res_message, ref errorMessage, ref errorCode);

                                                        RaiseMsg(Color.Black, "#######################################################", 0);
                                                        RaiseMsg(Color.Black, String.Format("Stringa di risposta inviata al client: {0}", res_message), 0);
                                                        RaiseMsg(Color.Black, "#######################################################", 0);

                                                        sendClientMessage(res_message, ref errorMessage, ref errorCode);
                                                    }

                                                    ContinueProcess = false;
                                                }
                                                else
                                                {
                                                    requestManager.setResponse(code, ref res_message, ref errorMessage, ref errorCode);
                                                    RaiseMsg(Color.Red, "CARNET_REFOUND fallita", 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                                    RaiseMsg(Color.Black, String.Format("Stringa inviata al client: {0}", res_message), 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);

                                                    ContinueProcess = false;
                                                    sendClientMessage(res_message, ref errorMessage, ref errorCode);
                                                }


                                                break;

                                            // VOUCHER_SALE uses SellVoucher, with the same
                                            // log-only handling of its result.
                                            case FConst.VOUCHER_SALE: // VOUCHER VENDITA

                                                if (codiceRichiesta == "000")
                                                {
                                                    if (SellVoucher(code, ref errorMessage, ref errorCode))
                                                        RaiseMsg(Color.Black, "VOUCHER_SALE: voucher emesso correttamente", 0);
                                                    else
                                                    {
                                                        RaiseMsg(Color.Black, "VOUCHER_SALE: errore durante l'emissione del voucher", 0);
                                                    }

                                                    ContinueProcess = false;
                                                }
                                                else
                                                {
                                                    requestManager.setResponse(code, ref res_message, ref errorMessage, ref errorCode);
                                                    RaiseMsg(Color.Red, "VOUCHER_SALE fallita", 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                                    RaiseMsg(Color.Black, String.Format("Stringa inviata al client: {0}", res_message), 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);

                                                    ContinueProcess = false;
                                                    sendClientMessage(res_message, ref errorMessage, ref errorCode);
                                                }

                                                break;

                                            // VOUCHER_REFOUND uses RefoundVoucher, with the "001"
                                            // fallback reply on false.
                                            case FConst.VOUCHER_REFOUND: //VOUCHER ANNULLAMENTO

                                                if (codiceRichiesta == "000")
                                                {
                                                    if (RefoundVoucher(code, ref errorMessage, ref errorCode))
                                                        RaiseMsg(Color.Black, "VOUCHER_REFOUND: voucher annullato correttamente", 0);
                                                    else
                                                    {
                                                        RaiseMsg(Color.Red, String.Format("VOUCHER_REFOUND: errore durante l'annullamento del voucher: {0}", errorMessage), 0);

                                                        requestManager.setStatusCode("001", ref errorMessage, ref errorCode);
                                                        requestManager.setResponse(code, ref res_message, ref errorMessage, ref errorCode);

                                                        RaiseMsg(Color.Black, "#######################################################", 0);
                                                        RaiseMsg(Color.Black, String.Format("Stringa di risposta inviata al client: {0}", res_message), 0);
                                                        RaiseMsg(Color.Black, "#######################################################", 0);

                                                        sendClientMessage(res_message, ref errorMessage, ref errorCode);
                                                    }

                                                    ContinueProcess = false;
                                                }
                                                else
                                                {
                                                    requestManager.setResponse(code, ref res_message, ref errorMessage, ref errorCode);
                                                    RaiseMsg(Color.Red, "VOUCHER_REFOUND fallita", 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                                    RaiseMsg(Color.Black, String.Format("Stringa inviata al client: {0}", res_message), 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);

                                                    ContinueProcess = false;
                                                    sendClientMessage(res_message, ref errorMessage, ref errorCode);
                                                }

                                                break;

                                            // INVOICE_SALE uses SellInvoice, which follows the
                                            // same two-phase sale flow as SellTicket.
                                            case FConst.INVOICE_SALE: // BIGLIETTO FATTURA VENDITA

                                                if (codiceRichiesta == "000")
                                                {
                                                    if (SellInvoice(code, ref errorMessage, ref errorCode))
                                                        RaiseMsg(Color.Black, "INVOICE_SALE: biglietto emesso tramite fattura emesso correttamente", 0);
                                                    else
                                                    {
                                                        RaiseMsg(Color.Black, "INVOICE_SALE: errore durante l'emissione del biglietto emesso tramite fattura", 0);
                                                    }

                                                    ContinueProcess = false;
                                                }
                                                else
                                                {
                                                    requestManager.setResponse(code, ref res_message, ref errorMessage, ref errorCode);
                                                    RaiseMsg(Color.Red, "INVOICE_SALE fallita", 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                                    RaiseMsg(Color.Black, String.Format("Stringa inviata al client: {0}", res_message), 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);

                                                    ContinueProcess = false;
                                                    sendClientMessage(res_message, ref errorMessage, ref errorCode);
                                                }

                                                break;

                                            // INVOICE_REFOUND is handled by RefoundTicket, the
                                            // same method as TICKET_REFOUND, with this case's code
                                            // passed as operation_code.
                                            case FConst.INVOICE_REFOUND: //BIGLIETTO FATTURA ANNULLAMENTO

                                                if (codiceRichiesta == "000")
                                                {
                                                    if (RefoundTicket(code, ref errorMessage, ref errorCode))
                                                        RaiseMsg(Color.Black, "INVOICE_REFOUND: biglietto emesso tramite fattura annullato correttamente", 0);
                                                    else
                                                    {
                                                        RaiseMsg(Color.Red, String.Format("INVOICE_REFOUND: errore durante l'annullamento del biglietto emesso tramite fattura: {0}", errorMessage), 0);

                                                        requestManager.setStatusCode("001", ref errorMessage, ref errorCode);
                                                        requestManager.setResponse(code, ref res_message, ref errorMessage, ref errorCode);

                                                        RaiseMsg(Color.Black, "#######################################################", 0);
                                                        RaiseMsg(Color.Black, String.Format("Stringa di risposta inviata al client: {0}", res_message), 0);
                                                        RaiseMsg(Color.Black, "#######################################################", 0);

                                                        sendClientMessage(res_message, ref errorMessage, ref errorCode);
                                                    }

                                                    ContinueProcess = false;
                                                }
                                                else
                                                {
                                                    requestManager.setResponse(code, ref res_message, ref errorMessage, ref errorCode);
                                                    RaiseMsg(Color.Red, "INVOICE_REFOUND fallita", 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                                    RaiseMsg(Color.Black, String.Format("Stringa inviata al client: {0}", res_message), 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);

                                                    ContinueProcess = false;
                                                    sendClientMessage(res_message, ref errorMessage, ref errorCode);
                                                }

                                                break;

                                            // TEX_TF_SALE runs SellTexTF, which registers through
                                            // SellRefoundTF without borrowing a reader or
                                            // computing a sigillo.
                                            case FConst.TEX_TF_SALE: //TESSERA TURNO FISSO VENDITA

                                                if (codiceRichiesta == "000")
                                                {
                                                    if (SellTexTF(code, ref errorMessage, ref errorCode))
                                                        RaiseMsg(Color.Black, "TEX_TF_SALE: biglietto tessera turno fisso emesso correttamente", 0);
                                                    else
                                                    {
                                                        RaiseMsg(Color.Black, "TEX_TF_SALE: errore durante l'emissione del biglietto tessera turno fisso", 0);
                                                    }

                                                    ContinueProcess = false;
                                                }
                                                else
                                                {
                                                    requestManager.setResponse(code, ref res_message, ref errorMessage, ref errorCode);
                                                    RaiseMsg(Color.Red, "TEX_TF_SALE fallita", 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                                    RaiseMsg(Color.Black, String.Format("Stringa inviata al client: {0}", res_message), 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);

                                                    ContinueProcess = false;
                                                    sendClientMessage(res_message, ref errorMessage, ref errorCode);
                                                }

                                                break;




                                            // Codes 13 and 14 do nothing and leave ContinueProcess
                                            // true, so the loop keeps polling the same connection
                                            // for another message. No reply is sent for them.
                                            case 13: //TESSERA ANNULLAMENTO  SCARTATA!!!
                                                break;

                                            case 14:
                                                break;

                                            // With ServerCheckLikeSmartCardCheck on, a server
                                            // check behaves like SERVER_CHECK_WITH_SMART_CARD and
                                            // needs an active card. Otherwise it answers with a
                                            // reply built from the analyzed request alone.
                                            case FConst.SERVER_CHECK:
                                                if (ServerBehaviors.ServerCheckLikeSmartCardCheck)
                                                {
                                                    // ExistCardInReader sends its own reply, carrying
                                                    // the reader slot, when it finds a card. On false
                                                    // the "001" reply is sent from here.
                                                    if (ExistCardInReader(code, ref errorMessage, ref errorCode))
                                                        RaiseMsg(Color.Black, "SC EXIST CARD IN READER: Almeno un lettore ha una Smart Card inserita e attiva", 0);
                                                    else
                                                    {
                                                        RaiseMsg(Color.Red, "ATTENZIONE SC: EXIST CARD IN READER: Nessun lettore ha una Smart Card attiva", 0);

                                                        requestManager.setStatusCode("001", ref errorMessage, ref errorCode);
                                                        requestManager.setResponse(code, ref res_message, ref errorMessage, ref errorCode);

                                                        RaiseMsg(Color.Black, "#######################################################", 0);
                                                        RaiseMsg(Color.Black, String.Format("Stringa di risposta inviata al client: {0}", res_message), 0);
                                                        RaiseMsg(Color.Black, "#######################################################", 0);

                                                        sendClientMessage(res_message, ref errorMessage, ref errorCode);
                                                    }

                                                    ContinueProcess = false;
                                                }
                                                else
                                                {
                                                    requestManager.setResponse(code, ref res_message, ref errorMessage, ref errorCode);
                                                    RaiseMsg(Color.Black, "SERVER CHECK REQUEST", 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                                    RaiseMsg(Color.Black, String.Format("Stringa inviata al client: {0}", res_message), 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);

                                                    ContinueProcess = false;
                                                    sendClientMessage(res_message, ref errorMessage, ref errorCode);
                                                }
                                                break;

                                            // The card check always runs here, whatever
                                            // ServerCheckLikeSmartCardCheck says, and the
                                            // connection ends after it on either result.
                                            case FConst.SERVER_CHECK_WITH_SMART_CARD:

                                                if (ExistCardInReader(code, ref errorMessage, ref errorCode))
                                                    RaiseMsg(Color.Black, "EXIST CARD IN READER: Almeno un lettore ha una Smart Card inserita e attiva", 0);
                                                else
                                                {
                                                    RaiseMsg(Color.Red, "ATTENZIONE: EXIST CARD IN READER: Nessun lettore ha una Smart Card attiva", 0);

                                                    requestManager.setStatusCode("001", ref errorMessage, ref errorCode);
                                                    requestManager.setResponse(code, ref res_message, ref errorMessage, ref errorCode);

                                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                                    RaiseMsg(Color.Black, String.Format("Stringa di risposta inviata al client: {0}", res_message), 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);

                                                    sendClientMessage(res_message, ref errorMessage, ref errorCode);
                                                }

                                                ContinueProcess = false;
                                                break;
                                            // Database check. The reply is built in both branches
                                            // and sent once after them, so the client always gets
                                            // an answer here.
                                            case FConst.CONNECTION_CHECK: // connessione DB
                                                // CheckAndRestoreDBConnection reopens any Oracle
                                                // connection that is null or Closed. It returns
                                                // false only if an open throws.
                                                if (CheckAndRestoreDBConnection(code, ref errorMessage, ref errorCode))
                                                {
                                                    RaiseMsg(Color.Black, "CONNECTION CHECK: Connessione ai DB attiva o ripristinata", 0);

                                                    requestManager.setResponse(code, ref res_message, ref errorMessage, ref errorCode);
                                                }
                                                else
                                                {
                                                    RaiseMsg(Color.Red, "CONNECTION CHECK: errore durante la verifica della connessione ai DB " + errorMessage, 0);

                                                    requestManager.setStatusCode("001", ref errorMessage, ref errorCode);
                                                    requestManager.setResponse(code, ref res_message, ref errorMessage, ref errorCode);

                                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                                    RaiseMsg(Color.Black, String.Format("Stringa di risposta inviata al client: {0}", res_message), 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                                }

                                                ContinueProcess = false;
                                                sendClientMessage(res_message, ref errorMessage, ref errorCode);
                                                break;

                                            // RELEASE_CARD_MESSAGE runs ReleaseReader, which calls
                                            // scLib.HookReader. REQUEST_CARD_MESSAGE below runs
                                            // RequestReader, which calls scLib.ReleaseReader.
                                            case FConst.RELEASE_CARD_MESSAGE: //RILASCO LETTORE

                                                if (codiceRichiesta == "000")
                                                {
                                                    if (ReleaseReader(code, ref errorMessage, ref errorCode))
                                                        RaiseMsg(Color.Black, "RELEASE_CARD_MESSAGE: Reader riagganciato correttamente correttamente dal server", 0);
                                                    else
                                                    {
                                                        RaiseMsg(Color.Red, "RELEASE_CARD_MESSAGE: errore durante il riaggancio del Reader al Server", 0);

                                                        requestManager.setStatusCode("001", ref errorMessage, ref errorCode);
                                                        requestManager.setResponse(code, ref res_message, ref errorMessage, ref errorCode);

                                                        RaiseMsg(Color.Black, "#######################################################", 0);
                                                        RaiseMsg(Color.Black, String.Format("Stringa di risposta inviata al client: {0}", res_message), 0);
                                                        RaiseMsg(Color.Black, "#######################################################", 0);

                                                        sendClientMessage(res_message, ref errorMessage, ref errorCode);
                                                    }

                                                    ContinueProcess = false;
                                                }
                                                else
                                                {
                                                    requestManager.setResponse(code, ref res_message, ref errorMessage, ref errorCode);
                                                    RaiseMsg(Color.Red, "RELEASE_CARD_MESSAGE fallita", 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                                    RaiseMsg(Color.Black, String.Format("Stringa inviata al client: {0}", res_message), 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);

                                                    ContinueProcess = false;
                                                    sendClientMessage(res_message, ref errorMessage, ref errorCode);
                                                }

                                                break;

                                            // Same gating as the case above, but using
                                            // RequestReader. On success RequestReader has already
                                            // sent the reply that carries the slot.
                                            case FConst.REQUEST_CARD_MESSAGE: //RILASCIO LETTORE

                                                if (codiceRichiesta == "000")
                                                {
                                                    if (RequestReader(code, ref errorMessage, ref errorCode))
                                                        RaiseMsg(Color.Black, "REQUEST_CARD_MESSAGE: Reader rilasciato correttamente correttamente", 0);
                                                    else
                                                    {
                                                        RaiseMsg(Color.Red, "REQUEST_CARD_MESSAGE: errore durante il rilascio del Reader", 0);

                                                        requestManager.setStatusCode("001", ref errorMessage, ref errorCode);
                                                        requestManager.setResponse(code, ref res_message, ref errorMessage, ref errorCode);

                                                        RaiseMsg(Color.Black, "#######################################################", 0);
                                                        RaiseMsg(Color.Black, String.Format("Stringa di risposta inviata al client: {0}", res_message), 0);
                                                        RaiseMsg(Color.Black, "#######################################################", 0);

                                                        sendClientMessage(res_message, ref errorMessage, ref errorCode);
                                                    }

                                                    ContinueProcess = false;
                                                }
                                                else
                                                {
                                                    requestManager.setResponse(code, ref res_message, ref errorMessage, ref errorCode);
                                                    RaiseMsg(Color.Red, "REQUEST_CARD_MESSAGE fallita", 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                                    RaiseMsg(Color.Black, String.Format("Stringa inviata al client: {0}", res_message), 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);

                                                    ContinueProcess = false;
                                                    sendClientMessage(res_message, ref errorMessage, ref errorCode);
                                                }

                                                break;

                                            // On false a "001" reply is built and sent from here.
                                            // On true only a log line is written.
                                            case FConst.SERVER_TEST_SMART_CARD_RESET: // TEST SMART CARD RESET
                                                if (TestSmartCardReset(code, ref errorMessage, ref errorCode))
                                                    RaiseMsg(Color.Black, "SERVER_TEST_SMART_CARD_RESET: xxxx", 0);
                                                else
                                                {
                                                    RaiseMsg(Color.Red, "ATTENZIONE: SERVER_TEST_SMART_CARD_RESET: xxxx", 0);

                                                    requestManager.setStatusCode("001", ref errorMessage, ref errorCode);
                                                    requestManager.setResponse(code, ref res_message, ref errorMessage, ref errorCode);

                                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                                    RaiseMsg(Color.Black, String.Format("Stringa di risposta inviata al client: {0}", res_message), 0);
                                                    RaiseMsg(Color.Black, "#######################################################", 0);

                                                    sendClientMessage(res_message, ref errorMessage, ref errorCode);
                                                }
                                                ContinueProcess = false;
                                                break;

                                            // REQUEST_X_TICKETS, like codes 13 and 14, keeps the
                                            // loop running without sending a reply.
                                            case FConst.REQUEST_X_TICKETS:
                                                break;
                                        }

                                        // The exact text "quit" ends the loop whatever code it
                                        // produced.
                                        if (data == "quit")
                                        {
                                            break;
                                        }

                                        // Every handled operation case clears ContinueProcess, so
                                        // one such request ends the connection. A code with no
                                        // matching case leaves the flag set, and polling resumes
                                        // after the sleep.
                                        if (!ContinueProcess)
                                            break;
                                    }
                                }
                            }
                        }
                        catch (IOException ioex)
                        {
                            // Reads on this client throw IOException once the 1000 ms
                            // ReceiveTimeout expires.
                            stopwatchList.Stop();
                            SocketException socketException = ioex.InnerException as SocketException;

                            // Inner socket error 10060 is the timeout case named by the code's own
                            // test, and it is the only case swallowed before the loop resumes.
                            // Anything else is logged and rethrown, which leaves the loop and
                            // passes through the outer catch to the thread.
                            if (socketException == null || socketException.ErrorCode != 10060) /* not a timeout exception */
                            {
                                RaiseMsg(Color.Black, String.Format("Socket IOExeption : {0}", socketException != null ? socketException.ErrorCode.ToString() : ioex.Message), 0);
                                throw ioex;
                            }
                        }
                        catch (SocketException)
                        {
                            // A SocketException thrown by the polling calls ends the loop, and the
                            // stream and client are then closed.
                            RaiseMsg(Color.Black, "Connessione interrotta!", 0);
                            stopwatchList.Stop();
                            break;
                        }

                        // Pause between passes, which keeps polling to about five passes a second
                        // while no data is waiting.
                        Thread.Sleep(200);

                    }

                    // Close the networkStream.
                    networkStream.Close();

                    // Close the tcpClient
                    tcpClient.Close();

                    RaiseMsg(Color.Black, "Network Stream & TCP Chiusi!", 0);
                }
            }
            catch (Exception)
            {
                // Rethrows with the original stack. The finally block below still runs first.
                throw;
            }
            finally
            {
                // Removes the handler added at the start. Delegate removal matches on target and
                // method, so a new delegate for the same sl method removes the earlier
                // subscription.
                Notify -= new NotifyEventHandler(sl.SetNotifyOnMainForm);

                stopwatch.Stop();
                var ElapsedTicks = stopwatch.ElapsedMilliseconds;
                // Writes the request text and the connection's total milliseconds when
                // FileLogLevel is above 3.
                if (ServerBehaviors.FileLogLevel > 3) AppLogger.TimeLog("Tempo trascorso req: " + reqPreview + "  Ms: " + ElapsedTicks.ToString());
            }
        }

        /// <summary>
        /// Clears the loop flag first, so ProcessRequest and any wait loop stop at their next
        /// check. Then it aborts the thread if it is still alive, which can interrupt an operation
        /// method partway through its steps.
        /// </summary>
        public void Stop()
        {
            ContinueProcess = false;
            if (ClientThread != null && ClientThread.IsAlive)
                ClientThread.Abort();
        }

        /// <summary>
        /// True while the worker thread exists and has not finished. False before Start has been
        /// called.
        /// </summary>
        public bool Alive
        {
            get
            {
                return ClientThread != null && ClientThread.IsAlive;
            }
        }

        /// <summary>
        /// Central log path. The text goes to the file log when FileLogLevel is above 0, and to
        /// Notify subscribers unless DisplayLogLevel is 0. The two checks are independent, so a
        /// line can reach the file but not the form.
        /// </summary>
        private void RaiseMsg(Color color, String text, int level)
        {
            if (ServerBehaviors.FileLogLevel > 0) AppLogger.LogMessage(text);

            if (ServerBehaviors.DisplayLogLevel == 0) return;

            // Notify is null outside the span of ProcessRequest, so lines raised then reach only
            // the file log.
            if (Notify != null)
            {
                Notify(color, text);
            }
        }

        /// <summary>
        /// Issues a ticket sale in two phases. Phase one runs the requestManager checks, borrows a
        /// reader, computes a sigillo, registers with type "V", replies, and writes JSON if
        /// enabled. It then waits for the client's confirmation, and a reply that ParseResponse
        /// accepts ends the method with true. Any other outcome (disconnect, timeout, unparsable
        /// reply, or an exception while waiting) leads to phase two, which computes a second
        /// sigillo and registers type "A". Early failures return false with errorMessage set.
        /// </summary>
        private bool SellTicket(int operation_code, 
                                ref string errorMessage, ref int errorCode)
        {
            // Outcome flags filled through ref by SellRefound. They start true so that an early
            // return leaves the finally check quiet, and they are reset to true before the second
            // registration.
            bool logDBok = true;
            bool DB_conn_ok = true;
            bool isTextLogOk = true;
            bool logLTAok = true;
            // Replaced by the reader the queue hands out. The finally block passes whatever sc
            // holds at exit to PutReaderInQueue.
            SmartCardReader sc = new SmartCardReader();
            try
            {
                // First gate. If ValidateOraEmissioneSigillo rejects the request, the method
                // returns false before any reader is taken, and the finally block still runs.
                if (!requestManager.ValidateOraEmissioneSigillo(ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Validazione ora emissione sigillo fallita: " + errorMessage, 0);
                    return false;
                }

                // GetOraEmissioneSigillo receives this by ref and can replace it. On false the
                // method returns before the value is used.
                DateTime OraSigillo = DateTime.Now;

                if (!requestManager.GetOraEmissioneSigillo(ref OraSigillo, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get ora emissione sigillo fallita: " + errorMessage, 0);
                    return false;
                }

                // Total amount as an int. It is cast to uint for ComputeSigilloFastML, so in C#'s
                // default unchecked context a negative value wraps: -1 becomes 4294967295.
                int PrezzoInteroSigillo = 0;

                if (!requestManager.GetImportoTotale(ref PrezzoInteroSigillo, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get Importo Totale fallita: " + errorMessage, 0);
                    return false;
                }

                // A second new instance, which GetReaderFromQueue then replaces by ref on success.
                sc = new SmartCardReader();

                // Reader acquisition limits: at most 5 attempts, 100 ms apart. Example: attempts 1
                // to 4 return false and each waits 100 ms; attempt 5 returns false and the method
                // returns false without a further wait, about 400 ms of waiting in all.
                int EspositoreSigilloRetryMax = 5;
                int EspositoreSigilloRetryTimeout = 100;
                int EspositoreSigilloRetry = 0;

                // Leaves only by break on success, by return false after the fifth false result,
                // or by rethrowing the fifth exception to the outer catch.
                while (true)
                {
                    try
                    {
                        // Counted before the call, so the false branch and the exception branch
                        // compare the same attempt number with the maximum.
                        EspositoreSigilloRetry++;
                        // GetReaderFromQueue fills sc by ref with a reader from the shared queue.
                        if (scLib.GetReaderFromQueue(ref sc, ref errorMessage, ref errorCode))
                        {
                            break;
                        }
                        else
                        {
                            // Equality is enough here because the counter rises by exactly one on
                            // each pass.
                            if (EspositoreSigilloRetry == EspositoreSigilloRetryMax)
                            {
                                errorMessage = "Richiesta di un lettore dalla coda non riuscita";
                                RaiseMsg(Color.Black, "Richiesta di un lettore dalla coda non riuscita", 0);
                                return false;
                            }

                            // Blocking wait that holds the request thread for the delay.
                            Task.Delay(EspositoreSigilloRetryTimeout).Wait();
                        }
                    }
                    catch (System.Exception)
                    {
                        // Exceptions are retried like false results until the fifth attempt, then
                        // rethrown. The outer catch turns the exception into errorMessage and a
                        // false result.
                        if (EspositoreSigilloRetry == EspositoreSigilloRetryMax)
                            throw;

                        Task.Delay(EspositoreSigilloRetryTimeout).Wait();
                    }
                }

                // sc.nSlot identifies the reader in the log. ClientThread.Name is null unless
                // assigned elsewhere, and null prints as empty text in the concatenation.
                RaiseMsg(Color.Black, "Carta porta usb: " + sc.nSlot.ToString() + "  Thread: " + ClientThread.Name, 0);

                string sigillo = "";
                uint counter = 0;

                // Times the sigillo computation and parsing. The result is written only when
                // FileLogLevel is above 3.
                Stopwatch stopwatchSigill = Stopwatch.StartNew();

                // Computes the sigillo on the borrowed reader's slot for OraSigillo and the
                // amount, and returns sigillo and counter by ref. On false the method returns
                // before registering anything, and the reader goes back to the queue in finally.
                if (!scLib.ComputeSigilloFastML(OraSigillo, (uint)PrezzoInteroSigillo, 
                                                ref sigillo, ref counter, sc.SerialNumber, 
                                                ref errorMessage, ref errorCode, sc.nSlot))
                {
                    stopwatchSigill.Stop();
                    RaiseMsg(Color.Red, "ComputeSigilloFastML Fallita: " + errorMessage, 0);
                    return false;
                }

                // The reader goes back to the queue as soon as the computation is done, before
                // parsing and database work. The finally block passes it again when the method
                // exits.
                scLib.PutReaderInQueue(sc, ref errorMessage, ref errorCode);

                // Passes the sigillo, the card's CfTitolare, CodiceSistema, serial number and
                // counter to requestManager ahead of SellRefound; the return value is not checked.
                // The uint counter is cast to int, so values above int.MaxValue turn negative.
                requestManager.ParseSigillo(sigillo, sc.smartCard.CfTitolare, sc.CodiceSistema,
                                            sc.SerialNumber, (int)counter,
                                           ref errorMessage, ref errorCode);

                stopwatchSigill.Stop();

                var stopwatchSigillTicks = stopwatchSigill.ElapsedMilliseconds;
                if (ServerBehaviors.FileLogLevel > 3) AppLogger.TimeLog("Tempo trascorsoSigillo:   Ms: " + stopwatchSigillTicks.ToString());



                // Times the registration step. The result is logged only when FileLogLevel is
                // above 3 and the registration succeeds.
                Stopwatch stopwatchLogData = Stopwatch.StartNew();

                string generity_message = "";
                // Registers the sale with type "V". The four flags report on the database
                // connection and each log, and the finally block checks them against the stop
                // switches.
                if (requestManager.SellRefound(operation_code, "V",
                                               ref DB_conn_ok, ref logDBok, ref logLTAok, ref isTextLogOk,
                                               ref errorMessage, ref errorCode))
                {
                    // Builds the reply text into generity_message. It is sent only after the
                    // timing log below.
                    requestManager.setResponse(operation_code, ref generity_message,
                                               ref errorMessage, ref errorCode);

                    RaiseMsg(Color.Black, "Registrazione della vendita effettuata correttamente", 0);


                    // The registration succeeded but isTextLogOk came back false. The server is
                    // told to stop, yet this sale still goes on to the reply and the confirmation
                    // wait.
                    if (!isTextLogOk)
                    {
                        RaiseMsg(Color.Red, "Impossibile registrare i dati in Smart Vendite, il server si fermerà", 0);
                        SynchronousSocketListener.stopServer();
                    }
                }
                else
                {
                    // The registration failed, and nothing is sent to the client from here. The
                    // error, the emission time, amount, sigillo, serial number and counter go to
                    // AppLogger.Recover under the id from getIdVend, then the server is stopped
                    // and the method returns false.
                    stopwatchLogData.Stop();
                    RaiseMsg(Color.Black, "Errore nella registrazione della vendita: " + errorMessage, 0);
                    AppLogger.Recover("Errore nella registrazione della vendita: " + errorMessage , requestManager.getIdVend());
                    AppLogger.Recover("DATA_emi: " + OraSigillo.ToString() + "  PREZZO: " + PrezzoInteroSigillo.ToString() + "  SIGILLO:" + sigillo + "  SN:" + sc.SerialNumber + "  COUNTER:"+counter.ToString(), requestManager.getIdVend());
                    SynchronousSocketListener.stopServer();
                    return false;
                }

                stopwatchLogData.Stop();
                var stopwatchLogDataTicks = stopwatchLogData.ElapsedMilliseconds;
                if (ServerBehaviors.FileLogLevel > 3) AppLogger.TimeLog("Tempo trascorsoLogData:   Ms: " + stopwatchLogDataTicks.ToString());

                // Sends the reply. A write failure only fills errorMessage, and the method still
                // goes on to wait for a confirmation.
                sendClientMessage(generity_message, ref errorMessage, ref errorCode);
                RaiseMsg(Color.Black, "#######################################################", 0);
                RaiseMsg(Color.Black, String.Format("Stringa di risposta inviata al client: {0}", generity_message), 0);
                RaiseMsg(Color.Black, "#######################################################", 0);

                // Writes a JSON copy of the ticket only when SerializeData is set, after the reply
                // has gone out.
                if (ServerBehaviors.SerializeData)
                    requestManager.SaveJsonTicket();

                /* read Ticket Response Client*/
                string data = "";

                // Waits for the client's confirmation of the sale. Only a reply that ParseResponse
                // accepts returns true. Disconnect, timeout, an unparsable reply or an exception
                // here all lead to the cancellation below.
                try
                {
                    RaiseMsg(Color.Black, "In attesa della risposta del client...", 0);

                    bool isConnected = false;                   
                    // This wait uses ServerBehaviors.SocketTimeoutSeconds, not the listener
                    // setting that governs the first message.
                    int timeOut = ServerBehaviors.SocketTimeoutSeconds;
                    Stopwatch stopwatchList = new Stopwatch();
                    stopwatchList.Start();

                    // Unlike the loop in ProcessRequest, there is no sleep between passes, so each
                    // pass follows the last at once.
                    while (ContinueProcess)
                    {
                        // A detected close ends the wait and sends the flow into the cancellation.
                        if (isClientConnected(tcpClient, ref isConnected, ref errorMessage, ref errorCode))
                            if (!isConnected)
                            {
                                RaiseMsg(Color.Black, "...TCP CLIENT ora disconnesso...", 0);
                                stopwatchList.Stop();
                                break;
                            }

                        // Same whole-second comparison as in ProcessRequest: with timeOut 10 the
                        // loop ends when Elapsed.Seconds is 11.
                        if (stopwatchList.Elapsed.Seconds > timeOut)
                        {
                            RaiseMsg(Color.Black, "Timeout in attesa dei dati di risposta dal client..." + stopwatchList.Elapsed.Seconds.ToString(), 0);
                            stopwatchList.Stop();
                            break;
                        }

                        // The idle timer stops once data arrives.
                        if (networkStream.DataAvailable)
                        {
                            stopwatchList.Stop();
                            RaiseMsg(Color.Black, "Nuovi dati in arrivo dal client...", 0);

                            if (GetClientMessage(ref data, ref errorMessage, ref errorCode))
                            {
                                if (!String.IsNullOrEmpty(data))
                                {
                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                    RaiseMsg(Color.Black, String.Format("Stringa di risposta ricevuta dal client: {0}", generity_message), 0);
                                    RaiseMsg(Color.Black, "#######################################################", 0);

                                    // A confirmation that ParseResponse accepts ends the sale with
                                    // true. The finally block still runs and passes sc to
                                    // PutReaderInQueue again.
                                    if (requestManager.ParseResponse(data, ref errorMessage, ref errorCode))
                                    {
                                        return true;
                                    }

                                    // A reply that does not parse leaves the loop and leads
                                    // straight to the cancellation.
                                    break;
                                }
                            }
                        }
                    }
                }
                catch (Exception e)
                {
                    // Exceptions while waiting are only logged, and control continues to the
                    // cancellation.
                    RaiseMsg(Color.Red, "XXX:  " + e.Message, 0);
                }




                // Cancellation phase, reached whenever the sale was registered but not confirmed.
                // It repeats the sigillo steps and registers with type "A".
                RaiseMsg(Color.Chocolate, "******************************************************", 0);
                RaiseMsg(Color.Chocolate, ".............   ANNULLAMENTO BIGLIETTO   .............", 0);
                RaiseMsg(Color.Chocolate, "******************************************************", 0);

                /* get data from response input_object client */
                if (requestManager.getTicketRefoundData(ref errorMessage, ref errorCode) && errorMessage == "")
                {
                }


                // The empty if body above means getTicketRefoundData's result does not change the
                // flow; the steps below run either way. A new time and amount are then read from
                // requestManager for the cancellation.
                DateTime OraSigilloAnn = DateTime.Now;
                if (!requestManager.GetOraEmissioneSigillo(ref OraSigilloAnn, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get ora emissione sigillo Annullamento fallita: " + errorMessage, 0);
                    return false;
                }


                // The variable is reused, so the cancellation amount replaces the sale amount
                // here.
                PrezzoInteroSigillo = 0;
                if (!requestManager.GetImportoTotale(ref PrezzoInteroSigillo, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get importo totale Annullamento fallita: " + errorMessage, 0);
                    return false;
                }

                // Logged before the second reader is borrowed, so unlike the sale it carries no
                // slot or thread name.
                RaiseMsg(Color.Black, "Carta porta usb Thread Annullamento", 0);

                // A second reader is borrowed for the cancellation, and it may sit in a different
                // slot from the sale's reader.
                sc = new SmartCardReader();

                // Counter reset, so the cancellation gets its own five attempts with the same 100
                // ms spacing.
                EspositoreSigilloRetry = 0;
                while (true)
                {
                    try
                    {
                        EspositoreSigilloRetry++;
                        if (scLib.GetReaderFromQueue(ref sc, ref errorMessage, ref errorCode))
                        {
                            break;
                        }
                        else
                        {
                            if (EspositoreSigilloRetry == EspositoreSigilloRetryMax)
                            {
                                errorMessage = "Richiesta di un lettore dalla coda non riuscita";
                                RaiseMsg(Color.Black, "Richiesta di un lettore dalla coda non riuscita", 0);
                                return false;
                            }

                            Task.Delay(EspositoreSigilloRetryTimeout).Wait();
                        }
                    }
                    catch (Exception e)
                    {
                        // Unlike the first acquisition, the fifth exception here is logged and
                        // turned into false rather than rethrown.
                        if (EspositoreSigilloRetry == EspositoreSigilloRetryMax)
                        {
                            RaiseMsg(Color.Black, "Richiesta di un lettore dalla coda non riuscita: " + e.Message, 0);
                            return false;
                        }
                        Task.Delay(EspositoreSigilloRetryTimeout).Wait();
                    }
                }


                // Cleared so that sigillo and counter hold only what the second computation
                // returns.
                sigillo = "";
                counter = 0;

                // Second sigillo, computed for OraSigilloAnn and the cancellation amount on the
                // newly borrowed reader.
                if (!scLib.ComputeSigilloFastML(OraSigilloAnn, (uint)PrezzoInteroSigillo, 
                                                ref sigillo, ref counter, sc.SerialNumber, 
                                                ref errorMessage, ref errorCode, sc.nSlot))
                {
                    RaiseMsg(Color.Black, "ComputeSigilloFastML per Annullamento Fallita: " + errorMessage, 0);
                    return false;
                }

                // Returns the cancellation reader at once. The finally block passes it again on
                // exit.
                scLib.PutReaderInQueue(sc, ref errorMessage, ref errorCode);

                requestManager.ParseSigillo(sigillo, sc.smartCard.CfTitolare, sc.CodiceSistema,
                                            sc.SerialNumber, (int)counter,
                                           ref errorMessage, ref errorCode);

                // Also receives OraSigilloAnn. Both parse calls run before SellRefound, so
                // requestManager already holds the cancellation data when it registers; neither
                // return value is checked.
                requestManager.ParseSigilloAnnullamentoLTA(sigillo, sc.smartCard.CfTitolare, sc.CodiceSistema,
                                                           sc.SerialNumber, (int)counter, OraSigilloAnn,
                                                          ref errorMessage, ref errorCode);


                // Reset so that the finally check reflects only the cancellation's registration,
                // not the sale's.
                DB_conn_ok = true;
                logDBok = true;
                isTextLogOk = true;
                logLTAok = true;

                // Registers the cancellation with type "A". Its flags feed the same finally check.
                if (requestManager.SellRefound(operation_code, "A", 
                                               ref DB_conn_ok, ref logDBok, ref logLTAok, ref isTextLogOk,
                                               ref errorMessage, ref errorCode))
                {
                    if (ServerBehaviors.SerializeData)
                        requestManager.SaveJsonTicket();

                    // Returning false makes the TICKET_SALE case in ProcessRequest log its
                    // emission-error line.
                    return false; //trucco per bypassare i log Annullati
                }
                else
                {
                    // If the cancellation registration fails, the JSON copy is still written when
                    // enabled. Control then leaves the try, runs finally and reaches the return at
                    // the end of the method.
                    if (ServerBehaviors.SerializeData)
                        requestManager.SaveJsonTicket();
                }
            }
            catch (Exception e)
            {
                // Any exception escaping the steps above, including the rethrown fifth reader
                // exception, becomes errorMessage and a false result.
                errorMessage = e.Message;
                return false;
            }
            finally
            {
                // Stops the server when a false flag meets its configured switch. The pairing is
                // DB_conn_ok with StopOnDBLogError, logDBok with StopOnLTALogError, and logLTAok
                // with StopOnTextLogError; isTextLogOk is not tested here.
                if ((!DB_conn_ok && ServerBehaviors.StopOnDBLogError) ||
                    (!logDBok && ServerBehaviors.StopOnLTALogError) ||
                    (!logLTAok && ServerBehaviors.StopOnTextLogError))
                {
                    AppLogger.LogMessage("mes");
                    SynchronousSocketListener.stopServer();
                }

                // Passes sc to the queue on every exit path, including early returns before any
                // reader was taken, when sc is still the object created at the top.
                scLib.PutReaderInQueue(sc, ref errorMessage, ref errorCode);
            }

            // Reached only after the cancellation registration returned false.
            return true;
        }

        /// <summary>
        /// Registers a cancellation with a single sigillo. It uses the same requestManager checks
        /// and reader steps as SellTicket, then ParseSigillo and ParseSigilloAnnullamentoLTA, then
        /// SellRefound with type "A". A failed registration still builds and sends a reply, and
        /// there is no second phase: after the confirmation wait the method returns true whether or
        /// not ParseResponse accepted the client's answer.
        /// </summary>
        private bool RefoundTicket(int operation_code,
                                   ref string errorMessage, ref int errorCode)
        {
            // Start true so that early returns leave the finally check quiet. Only SellRefound
            // changes them.
            bool logDBok = true;
            bool DB_conn_ok = true;
            bool isTextLogOk = true;
            bool logLTAok = true;
            // The object handed to PutReaderInQueue in finally if the method leaves before a
            // reader is borrowed.
            SmartCardReader sc = new SmartCardReader();
            try
            {
                // A false result here returns before a reader is taken, and ProcessRequest then
                // sends a "001" reply.
                if (!requestManager.ValidateOraEmissioneSigillo(ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Validazione ora emissione sigillo fallita: " + errorMessage, 0);
                    return false;
                }

                // Replaced through ref by GetOraEmissioneSigillo. This single time is used both
                // for the sigillo and for ParseSigilloAnnullamentoLTA.
                DateTime OraSigillo = DateTime.Now;

                if (!requestManager.GetOraEmissioneSigillo(ref OraSigillo, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get ora emissione sigillo fallita: " + errorMessage, 0);
                    return false;
                }


                // Cast to uint for the sigillo computation, with the same wrap for negative values
                // as in SellTicket.
                int PrezzoInteroSigillo = 0;

                if (!requestManager.GetImportoTotale(ref PrezzoInteroSigillo, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get Importo Totale fallita: " + errorMessage, 0);
                    return false;
                }

                sc = new SmartCardReader();

                // Same limits as the sale methods: five attempts, 100 ms apart, with the fifth
                // exception rethrown to the outer catch.
                int EspositoreSigilloRetryMax = 5;
                int EspositoreSigilloRetryTimeout = 100;
                int EspositoreSigilloRetry = 0;

                while (true)
                {
                    try
                    {
                        EspositoreSigilloRetry++;
                        // On success sc describes the borrowed reader, and the loop ends.
                        if (scLib.GetReaderFromQueue(ref sc, ref errorMessage, ref errorCode))
                        {
                            break;
                        }
                        else
                        {
                            if (EspositoreSigilloRetry == EspositoreSigilloRetryMax)
                            {
                                errorMessage = "Richiesta di un lettore dalla coda non riuscita";
                                RaiseMsg(Color.Black, "Richiesta di un lettore dalla coda non riuscita", 0);
                                return false;
                            }

                            Task.Delay(EspositoreSigilloRetryTimeout).Wait();
                        }
                    }
                    catch (System.Exception)
                    {
                        // The rethrown exception is caught by the outer catch, which sets
                        // errorMessage and returns false.
                        if (EspositoreSigilloRetry == EspositoreSigilloRetryMax)
                            throw;

                        Task.Delay(EspositoreSigilloRetryTimeout).Wait();
                    }
                }

                // Logs the slot of the borrowed reader and the thread name.
                RaiseMsg(Color.Black, "Carta porta usb: " + sc.nSlot.ToString() + "  Thread: " + ClientThread.Name, 0);

                string sigillo = "";
                uint counter = 0;

                // The only sigillo this method computes. On false it returns before any
                // registration.
                if (!scLib.ComputeSigilloFastML(OraSigillo, (uint)PrezzoInteroSigillo, 
                                                ref sigillo, ref counter, sc.SerialNumber,
                                                ref errorMessage, ref errorCode, sc.nSlot))
                {
                    RaiseMsg(Color.Red, "ComputeSigilloFastML Fallita: " + errorMessage, 0);
                    return false;
                }

                // Returned right after the computation. The finally block passes the same reader
                // again on exit.
                scLib.PutReaderInQueue(sc, ref errorMessage, ref errorCode);

                requestManager.ParseSigillo(sigillo, sc.smartCard.CfTitolare, sc.CodiceSistema,
                                            sc.SerialNumber, (int)counter,
                                           ref errorMessage, ref errorCode);

                // Receives OraSigillo itself, because this path computes only one sigillo.
                requestManager.ParseSigilloAnnullamentoLTA(sigillo, sc.smartCard.CfTitolare, sc.CodiceSistema,
                                                           sc.SerialNumber, (int)counter, OraSigillo,
                                                          ref errorMessage, ref errorCode);




                string generity_message = "";
                // Type "A" registration. Both branches call setResponse, so the client is answered
                // whether or not the registration succeeded.
                if (requestManager.SellRefound(operation_code, "A",
                                               ref DB_conn_ok, ref logDBok, ref logLTAok, ref isTextLogOk,
                                               ref errorMessage, ref errorCode))
                {
                    requestManager.setResponse(operation_code, ref generity_message,
                                               ref errorMessage, ref errorCode);

                    RaiseMsg(Color.Black, "Registrazione dell'annullamento effettuato correttamente", 0);
                }
                else
                {
                    // The failure branch builds the reply the same way. It sets no "001" status of
                    // its own.
                    requestManager.setResponse(operation_code, ref generity_message,
                                               ref errorMessage, ref errorCode);

                    RaiseMsg(Color.Black, "Errore nella registrazione dell'annullamento", 0);
                }


                // Sends whichever reply was built above. A write failure only fills errorMessage.
                sendClientMessage(generity_message, ref errorMessage, ref errorCode);
                RaiseMsg(Color.Black, "#######################################################", 0);
                RaiseMsg(Color.Black, String.Format("Stringa di risposta inviata al client: {0}", generity_message), 0);
                RaiseMsg(Color.Black, "#######################################################", 0);

                // JSON copy written after the reply when SerializeData is set.
                if (ServerBehaviors.SerializeData)
                    requestManager.SaveJsonTicket();

                /* read Ticket Response Client*/
                string data = "";

                // Waits for the client's answer. Its outcome decides only whether true comes from
                // inside the loop or from the end of the method.
                try
                {
                    RaiseMsg(Color.Black, "In attesa della risposta del client...", 0);

                    bool isConnected = false;
                    int timeOut = ServerBehaviors.SocketTimeoutSeconds;
                    Stopwatch stopwatchList = new Stopwatch();
                    stopwatchList.Start();

                    // Runs while ContinueProcess is true, which holds throughout this call because
                    // ProcessRequest clears it only afterwards.
                    while (ContinueProcess)
                    {
                        if (isClientConnected(tcpClient, ref isConnected, ref errorMessage, ref errorCode))
                            if (!isConnected)
                            {
                                RaiseMsg(Color.Black, "...TCP CLIENT now disconnected...", 0);
                                stopwatchList.Stop();
                                break;
                            }

                        // Whole-second timeout test against ServerBehaviors.SocketTimeoutSeconds.
                        if (stopwatchList.Elapsed.Seconds > timeOut)
                        {
                            RaiseMsg(Color.Black, "Timeout in attesa dei dati di risposta dal client..." + stopwatchList.Elapsed.Seconds.ToString(), 0);
                            stopwatchList.Stop();
                            break;
                        }

                        if (networkStream.DataAvailable)
                        {
                            stopwatchList.Stop();
                            RaiseMsg(Color.Black, "Nuovi dati in arrivo dal client...", 0);

                            if (GetClientMessage(ref data, ref errorMessage, ref errorCode))
                            {
                                if (!String.IsNullOrEmpty(data))
                                {
                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                    RaiseMsg(Color.Black, String.Format("Stringa di risposta ricevuta dal client: {0}", generity_message), 0);
                                    RaiseMsg(Color.Black, "#######################################################", 0);

                                    // A parsed answer returns true at once, and finally runs
                                    // before the caller sees it.
                                    if (requestManager.ParseResponse(data, ref errorMessage, ref errorCode))
                                    {
                                        return true;
                                    }

                                    // An unparsable answer ends the wait, and the method then
                                    // returns true at its end.
                                    break;
                                }
                            }
                        }
                    }
                }
                catch (Exception e)
                {
                    // Exceptions while waiting are only logged.
                    RaiseMsg(Color.Red, "XXX:  " + e.Message, 0);
                }

            }
            catch (Exception e)
            {
                // Exceptions from the steps above, including a rethrown fifth reader exception,
                // become errorMessage and false.
                errorMessage = e.Message;
                return false;
            }
            finally
            {
                // Same flag test as SellTicket, but instead of calling stopServer it clears
                // SynchronousSocketListener.ContinueReclaim and ContinueListening.
                if ((!DB_conn_ok && ServerBehaviors.StopOnDBLogError) ||
                    (!logDBok && ServerBehaviors.StopOnLTALogError) ||
                    (!logLTAok && ServerBehaviors.StopOnTextLogError))
                {
                    SynchronousSocketListener.ContinueReclaim = false;
                    SynchronousSocketListener.ContinueListening = false;
                }

                // Passes sc back to the queue on every exit.
                scLib.PutReaderInQueue(sc, ref errorMessage, ref errorCode);
            }

            // Reached after the wait ends without a parsed answer.
            return true;

        }

        /// <summary>
        /// Two-phase flow for TEX_SALE, the same as SellTicket: sigillo, type "V" registration,
        /// reply, confirmation wait, and a cancellation when the confirmation is not accepted. It
        /// differs in having no timing stopwatches, in taking the cancellation data from
        /// getTexRefoundData, and in running both ParseSigillo and ParseSigilloAnnullamentoLTA for
        /// the cancellation.
        /// </summary>
        private bool SellTex(int operation_code, ref string errorMessage, ref int errorCode)
        {
            // Start true so that an early return leaves the finally check quiet. They are reset
            // before the cancellation's registration.
            bool logDBok = true;
            bool DB_conn_ok = true;
            bool isTextLogOk = true;
            bool logLTAok = true;
            // The object handed to PutReaderInQueue in finally if the method leaves before a
            // reader is borrowed.
            SmartCardReader sc = new SmartCardReader();
            try
            {
                // Rejection here returns false before any reader is taken.
                if (!requestManager.ValidateOraEmissioneSigillo(ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Validazione ora emissione sigillo fallita: " + errorMessage, 0);
                    return false;
                }

                // GetOraEmissioneSigillo can replace this through ref. On false the method returns
                // before using it.
                DateTime OraSigillo = DateTime.Now;

                if (!requestManager.GetOraEmissioneSigillo(ref OraSigillo, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get ora emissione sigillo fallita: " + errorMessage, 0);
                    return false;
                }

                // Replaced by the request's total, then cast to uint for the sigillo computation.
                int PrezzoInteroSigillo = 0;

                if (!requestManager.GetImportoTotale(ref PrezzoInteroSigillo, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get Importo Totale fallita: " + errorMessage, 0);
                    return false;
                }

                sc = new SmartCardReader();

                // Up to five reader attempts, 100 ms apart: about 400 ms of waiting before giving
                // up.
                int EspositoreSigilloRetryMax = 5;
                int EspositoreSigilloRetryTimeout = 100;
                int EspositoreSigilloRetry = 0;

                while (true)
                {
                    try
                    {
                        EspositoreSigilloRetry++;
                        // GetReaderFromQueue fills sc by ref on success.
                        if (scLib.GetReaderFromQueue(ref sc, ref errorMessage, ref errorCode))
                        {
                            break;
                        }
                        else
                        {
                            // The fifth false result ends the method with a fixed errorMessage.
                            if (EspositoreSigilloRetry == EspositoreSigilloRetryMax)
                            {
                                errorMessage = "Richiesta di un lettore dalla coda non riuscita";
                                RaiseMsg(Color.Black, "Richiesta di un lettore dalla coda non riuscita", 0);
                                return false;
                            }

                            Task.Delay(EspositoreSigilloRetryTimeout).Wait();
                        }
                    }
                    catch (System.Exception)
                    {
                        // The fifth exception is rethrown to the outer catch, which returns false.
                        if (EspositoreSigilloRetry == EspositoreSigilloRetryMax)
                            throw;

                        Task.Delay(EspositoreSigilloRetryTimeout).Wait();
                    }
                }

                RaiseMsg(Color.Black, "Carta porta usb: " + sc.nSlot.ToString() + "  Thread: " + ClientThread.Name, 0);

                string sigillo = "";
                uint counter = 0;

                // Computes the sale sigillo. On false the method returns before registering.
                if (!scLib.ComputeSigilloFastML(OraSigillo, (uint)PrezzoInteroSigillo, 
                                                ref sigillo, ref counter, sc.SerialNumber,
                                                ref errorMessage, ref errorCode, sc.nSlot))
                {
                    RaiseMsg(Color.Red, "ComputeSigilloFastML Fallita: " + errorMessage, 0);
                    return false;
                }

                // The reader goes back right after the computation, and again in finally.
                scLib.PutReaderInQueue(sc, ref errorMessage, ref errorCode);

                // Passes the sigillo and card data to requestManager. The uint counter is cast to
                // int, and the result is not checked.
                requestManager.ParseSigillo(sigillo, sc.smartCard.CfTitolare, sc.CodiceSistema,
                                            sc.SerialNumber, (int)counter,
                                           ref errorMessage, ref errorCode);

                string generity_message = "";
                // Registers the sale with type "V", and the four flags report each log's result.
                if (requestManager.SellRefound(operation_code, "V",
                                               ref DB_conn_ok, ref logDBok, ref logLTAok, ref isTextLogOk,
                                               ref errorMessage, ref errorCode))
                {
                    requestManager.setResponse(operation_code, ref generity_message,
                                               ref errorMessage, ref errorCode);

                    RaiseMsg(Color.Black, "Registrazione della vendita effettuata correttamente", 0);


                    // Success with a failed isTextLogOk stops the server, but the reply and
                    // confirmation wait still follow.
                    if (!isTextLogOk)
                    {
                        RaiseMsg(Color.Red, "Impossibile registrare i dati in Smart Vendite, il server si fermerà", 0);
                        SynchronousSocketListener.stopServer();
                    }
                }
                else
                {
                    // A failed registration sends nothing to the client. It writes the recovery
                    // lines under getIdVend, stops the server and returns false.
                    RaiseMsg(Color.Black, "Errore nella registrazione della vendita: " + errorMessage, 0);
                    AppLogger.Recover("Errore nella registrazione della vendita: " + errorMessage, requestManager.getIdVend());
                    AppLogger.Recover("DATA_emi: " + OraSigillo.ToString() + "  PREZZO: " + PrezzoInteroSigillo.ToString() + "  SIGILLO:" + sigillo + "  SN:" + sc.SerialNumber + "  COUNTER:" + counter.ToString(), requestManager.getIdVend());
                    SynchronousSocketListener.stopServer();
                    return false;
                }
                // Sends the reply, and a write failure only fills errorMessage.
                sendClientMessage(generity_message, ref errorMessage, ref errorCode);
                RaiseMsg(Color.Black, "#######################################################", 0);
                RaiseMsg(Color.Black, String.Format("Stringa di risposta inviata al client: {0}", generity_message), 0);
                RaiseMsg(Color.Black, "#######################################################", 0);

                // JSON copy only when SerializeData is set.
                if (ServerBehaviors.SerializeData)
                    requestManager.SaveJsonTicket();

                /* read Ticket Response Client*/
                string data = "";

                // Waits for a confirmation that ParseResponse accepts. Any other outcome leads to
                // the cancellation below.
                try
                {
                    RaiseMsg(Color.Black, "In attesa della risposta del client...", 0);

                    bool isConnected = false;                    
                    // Timeout taken from ServerBehaviors, as in the other wait loops.
                    int timeOut = ServerBehaviors.SocketTimeoutSeconds;
                    Stopwatch stopwatchList = new Stopwatch();
                    stopwatchList.Start();

                    // Polls without a sleep between passes.
                    while (ContinueProcess)
                    {
                        if (isClientConnected(tcpClient, ref isConnected, ref errorMessage, ref errorCode))
                            if (!isConnected)
                            {
                                RaiseMsg(Color.Black, "...TCP CLIENT now disconnected...", 0);
                                stopwatchList.Stop();
                                break;
                            }

                        // Whole-second timeout, strictly greater than timeOut.
                        if (stopwatchList.Elapsed.Seconds > timeOut)
                        {
                            RaiseMsg(Color.Black, "Timeout in attesa dei dati di risposta dal client..." + stopwatchList.Elapsed.Seconds.ToString(), 0);
                            stopwatchList.Stop();
                            break;
                        }

                        // Data arrival stops the idle timer.
                        if (networkStream.DataAvailable)
                        {
                            stopwatchList.Stop();
                            RaiseMsg(Color.Black, "Nuovi dati in arrivo dal client...", 0);

                            if (GetClientMessage(ref data, ref errorMessage, ref errorCode))
                            {
                                if (!String.IsNullOrEmpty(data))
                                {
                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                    RaiseMsg(Color.Black, String.Format("Stringa di risposta ricevuta dal client: {0}", generity_message), 0);
                                    RaiseMsg(Color.Black, "#######################################################", 0);

                                    // An accepted confirmation ends the sale with true.
                                    if (requestManager.ParseResponse(data, ref errorMessage, ref errorCode))
                                    {
                                        return true;
                                    }

                                    // An unparsable reply leads straight to the cancellation.
                                    break;
                                }
                            }
                        }
                    }
                }
                catch (Exception e)
                {
                    // Errors while waiting are logged, and then the cancellation runs.
                    RaiseMsg(Color.Red, "XXX:  " + e.Message, 0);
                }




                // Cancellation phase for a sale that was not confirmed.
                RaiseMsg(Color.Chocolate, "******************************************************", 0);
                RaiseMsg(Color.Chocolate, ".............   ANNULLAMENTO BIGLIETTO   .............", 0);
                RaiseMsg(Color.Chocolate, "******************************************************", 0);

                /* get data from response input_object client */
                if (requestManager.getTexRefoundData(ref errorMessage, ref errorCode) && errorMessage == "")
                {
                }


                // getTexRefoundData's empty if above does not change the flow. A new time is then
                // read for the cancellation sigillo.
                DateTime OraSigilloAnn = DateTime.Now;
                if (!requestManager.GetOraEmissioneSigillo(ref OraSigilloAnn, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get ora emissione sigillo Annullamento fallita: " + errorMessage, 0);
                    return false;
                }


                // The variable is reused for the cancellation amount.
                PrezzoInteroSigillo = 0;
                if (!requestManager.GetImportoTotale(ref PrezzoInteroSigillo, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get importo totale Annullamento fallita: " + errorMessage, 0);
                    return false;
                }

                RaiseMsg(Color.Black, "Carta porta usb Thread Annullamento", 0);

                // A new reader is borrowed for the cancellation and may sit in a different slot.
                sc = new SmartCardReader();

                // The cancellation gets its own five attempts.
                EspositoreSigilloRetry = 0;
                while (true)
                {
                    try
                    {
                        EspositoreSigilloRetry++;
                        if (scLib.GetReaderFromQueue(ref sc, ref errorMessage, ref errorCode))
                        {
                            break;
                        }
                        else
                        {
                            if (EspositoreSigilloRetry == EspositoreSigilloRetryMax)
                            {
                                errorMessage = "Richiesta di un lettore dalla coda non riuscita";
                                RaiseMsg(Color.Black, "Richiesta di un lettore dalla coda non riuscita", 0);
                                return false;
                            }

                            Task.Delay(EspositoreSigilloRetryTimeout).Wait();
                        }
                    }
                    catch (Exception e)
                    {
                        // Here the fifth exception is logged and returns false instead of being
                        // rethrown.
                        if (EspositoreSigilloRetry == EspositoreSigilloRetryMax)
                        {
                            RaiseMsg(Color.Black, "Richiesta di un lettore dalla coda non riuscita: " + e.Message, 0);
                            return false;
                        }
                        Task.Delay(EspositoreSigilloRetryTimeout).Wait();
                    }
                }


                // Cleared so the cancellation's outputs come only from the second computation.
                sigillo = "";
                counter = 0;

                // Cancellation sigillo for OraSigilloAnn and the cancellation amount.
                if (!scLib.ComputeSigilloFastML(OraSigilloAnn, (uint)PrezzoInteroSigillo, 
                                                ref sigillo, ref counter, sc.SerialNumber, 
                                                ref errorMessage, ref errorCode, sc.nSlot))
                {
                    RaiseMsg(Color.Black, "ComputeSigilloFastML per Annullamento fallita: " + errorMessage, 0);
                    return false;
                }

                // Returns the cancellation reader immediately. The finally block passes it again.
                scLib.PutReaderInQueue(sc, ref errorMessage, ref errorCode);

                requestManager.ParseSigillo(sigillo, sc.smartCard.CfTitolare, sc.CodiceSistema,
                                            sc.SerialNumber, (int)counter,
                                           ref errorMessage, ref errorCode);

                // Receives OraSigilloAnn. Both parse calls run before the registration.
                requestManager.ParseSigilloAnnullamentoLTA(sigillo, sc.smartCard.CfTitolare, sc.CodiceSistema,
                                                           sc.SerialNumber, (int)counter, OraSigilloAnn,
                                                          ref errorMessage, ref errorCode);


                // Reset so that the finally check reflects only the cancellation's registration.
                DB_conn_ok = true;
                logDBok = true;
                isTextLogOk = true;
                logLTAok = true;

                // Cancellation registration with type "A".
                if (requestManager.SellRefound(operation_code, "A", 
                                               ref DB_conn_ok, ref logDBok, ref logLTAok, ref isTextLogOk,
                                               ref errorMessage, ref errorCode))
                {
                    if (ServerBehaviors.SerializeData)
                        requestManager.SaveJsonTicket();

                    // As in SellTicket, false here makes the TEX_SALE case log its emission-error
                    // line.
                    return false; 
                }
                else
                {
                    // On a failed cancellation registration the JSON is still written, and control
                    // reaches the final return after finally.
                    if (ServerBehaviors.SerializeData)
                        requestManager.SaveJsonTicket();
                }
            }
            catch (Exception e)
            {
                // Exceptions from the steps above become errorMessage and false.
                errorMessage = e.Message;
                return false;
            }
            finally
            {
                // Stops the server when a false flag meets its configured switch, with the same
                // pairing as SellTicket.
                if ((!DB_conn_ok && ServerBehaviors.StopOnDBLogError) ||
                    (!logDBok && ServerBehaviors.StopOnLTALogError) ||
                    (!logLTAok && ServerBehaviors.StopOnTextLogError))
                {
                    AppLogger.LogMessage("mes");
                    SynchronousSocketListener.stopServer();
                }

                // Passes sc to the queue on every exit path.
                scLib.PutReaderInQueue(sc, ref errorMessage, ref errorCode);
            }

            // Reached only when the cancellation registration returned false.
            return true;


        }

        /// <summary>
        /// Cancellation for TEX_REFOUND, with the same steps as RefoundTicket: one sigillo,
        /// ParseSigillo and ParseSigilloAnnullamentoLTA with the same OraSigillo, a type "A"
        /// registration whose reply is sent in either case, then a confirmation wait after which
        /// the method returns true.
        /// </summary>
        private bool RefoundTex(int operation_code, ref string errorMessage, ref int errorCode)
        {
            // Updated only by SellRefound and checked in finally.
            bool logDBok = true;
            bool DB_conn_ok = true;
            bool isTextLogOk = true;
            bool logLTAok = true;
            SmartCardReader sc = new SmartCardReader();
            try
            {
                // Rejection here returns false before a reader is taken, and the caller then sends
                // a "001" reply.
                if (!requestManager.ValidateOraEmissioneSigillo(ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Validazione ora emissione sigillo fallita: " + errorMessage, 0);
                    return false;
                }

                // The single emission time, used for the sigillo and the LTA parse call.
                DateTime OraSigillo = DateTime.Now;

                if (!requestManager.GetOraEmissioneSigillo(ref OraSigillo, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get ora emissione sigillo fallita: " + errorMessage, 0);
                    return false;
                }

                int PrezzoInteroSigillo = 0;

                if (!requestManager.GetImportoTotale(ref PrezzoInteroSigillo, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get Importo Totale fallita: " + errorMessage, 0);
                    return false;
                }

                // Replaced by the reader that GetReaderFromQueue hands out.
                sc = new SmartCardReader();

                int EspositoreSigilloRetryMax = 5;
                int EspositoreSigilloRetryTimeout = 100;
                int EspositoreSigilloRetry = 0;

                while (true)
                {
                    try
                    {
                        EspositoreSigilloRetry++;
                        // Five attempts, 100 ms apart, the same as the other sigillo paths.
                        if (scLib.GetReaderFromQueue(ref sc, ref errorMessage, ref errorCode))
                        {
                            break;
                        }
                        else
                        {
                            if (EspositoreSigilloRetry == EspositoreSigilloRetryMax)
                            {
                                errorMessage = "Richiesta di un lettore dalla coda non riuscita";
                                RaiseMsg(Color.Black, "Richiesta di un lettore dalla coda non riuscita", 0);
                                return false;
                            }

                            Task.Delay(EspositoreSigilloRetryTimeout).Wait();
                        }
                    }
                    catch (System.Exception)
                    {
                        // The fifth exception reaches the outer catch and becomes a false result.
                        if (EspositoreSigilloRetry == EspositoreSigilloRetryMax)
                            throw;

                        Task.Delay(EspositoreSigilloRetryTimeout).Wait();
                    }
                }

                // Logs the borrowed reader's slot.
                RaiseMsg(Color.Black, "Carta porta usb: " + sc.nSlot.ToString() + "  Thread: " + ClientThread.Name, 0);

                string sigillo = "";
                uint counter = 0;

                // On false the method returns without registering anything.
                if (!scLib.ComputeSigilloFastML(OraSigillo, (uint)PrezzoInteroSigillo,
                                                ref sigillo, ref counter, sc.SerialNumber,
                                                ref errorMessage, ref errorCode, sc.nSlot))
                {
                    RaiseMsg(Color.Red, "ComputeSigilloFastML Fallita: " + errorMessage, 0);
                    return false;
                }

                // Reader returned right after the computation, and again in finally.
                scLib.PutReaderInQueue(sc, ref errorMessage, ref errorCode);

                requestManager.ParseSigillo(sigillo, sc.smartCard.CfTitolare, sc.CodiceSistema,
                                            sc.SerialNumber, (int)counter,
                                           ref errorMessage, ref errorCode);

                // Receives OraSigillo, because only one sigillo is computed here. Its result is
                // not checked.
                requestManager.ParseSigilloAnnullamentoLTA(sigillo, sc.smartCard.CfTitolare, sc.CodiceSistema,
                                                           sc.SerialNumber, (int)counter, OraSigillo,
                                                          ref errorMessage, ref errorCode);




                string generity_message = "";
                // Both branches build the reply, so the client is answered after success or
                // failure.
                if (requestManager.SellRefound(operation_code, "A",
                                               ref DB_conn_ok, ref logDBok, ref logLTAok, ref isTextLogOk,
                                               ref errorMessage, ref errorCode))
                {
                    requestManager.setResponse(operation_code, ref generity_message,
                                               ref errorMessage, ref errorCode);

                    RaiseMsg(Color.Black, "Registrazione dell'annullamento effettuato correttamente", 0);
                }
                else
                {
                    // The failure reply is built without a "001" status of its own.
                    requestManager.setResponse(operation_code, ref generity_message,
                                               ref errorMessage, ref errorCode);

                    RaiseMsg(Color.Black, "Errore nella registrazione dell'annullamento", 0);
                }


                // Sends the built reply. Write errors only fill errorMessage.
                sendClientMessage(generity_message, ref errorMessage, ref errorCode);
                RaiseMsg(Color.Black, "#######################################################", 0);
                RaiseMsg(Color.Black, String.Format("Stringa di risposta inviata al client: {0}", generity_message), 0);
                RaiseMsg(Color.Black, "#######################################################", 0);

                // JSON copy after the reply, when SerializeData is set.
                if (ServerBehaviors.SerializeData)
                    requestManager.SaveJsonTicket();

                /* read Ticket Response Client*/
                string data = "";

                // The client's answer only decides where true is returned from.
                try
                {
                    RaiseMsg(Color.Black, "In attesa della risposta del client...", 0);

                    bool isConnected = false;                   
                    int timeOut = ServerBehaviors.SocketTimeoutSeconds;
                    Stopwatch stopwatchList = new Stopwatch();
                    stopwatchList.Start();

                    // Polls while ContinueProcess is true, without pausing.
                    while (ContinueProcess)
                    {
                        if (isClientConnected(tcpClient, ref isConnected, ref errorMessage, ref errorCode))
                            if (!isConnected)
                            {
                                RaiseMsg(Color.Black, "...TCP CLIENT now disconnected...", 0);
                                stopwatchList.Stop();
                                break;
                            }

                        // Whole-second timeout check.
                        if (stopwatchList.Elapsed.Seconds > timeOut)
                        {
                            RaiseMsg(Color.Black, "Timeout in attesa dei dati di risposta dal client..." + stopwatchList.Elapsed.Seconds.ToString(), 0);
                            stopwatchList.Stop();
                            break;
                        }

                        if (networkStream.DataAvailable)
                        {
                            stopwatchList.Stop();
                            RaiseMsg(Color.Black, "Nuovi dati in arrivo dal client...", 0);

                            if (GetClientMessage(ref data, ref errorMessage, ref errorCode))
                            {
                                if (!String.IsNullOrEmpty(data))
                                {
                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                    RaiseMsg(Color.Black, String.Format("Stringa di risposta ricevuta dal client: {0}", generity_message), 0);
                                    RaiseMsg(Color.Black, "#######################################################", 0);

                                    // A parsed answer returns true at once.
                                    if (requestManager.ParseResponse(data, ref errorMessage, ref errorCode))
                                    {
                                        return true;
                                    }

                                    // An unparsable answer ends the wait, and the method returns
                                    // true at its end.
                                    break;
                                }
                            }
                        }
                    }
                }
                catch (Exception e)
                {
                    // Errors while waiting are logged and otherwise ignored.
                    RaiseMsg(Color.Red, "XXX:  " + e.Message, 0);
                }


            }
            catch (Exception e)
            {
                // Exceptions before the wait become errorMessage and false.
                errorMessage = e.Message;
                return false;
            }
            finally
            {
                // Same test as RefoundTicket, which clears the listener's ContinueReclaim and
                // ContinueListening flags.
                if ((!DB_conn_ok && ServerBehaviors.StopOnDBLogError) ||
                    (!logDBok && ServerBehaviors.StopOnLTALogError) ||
                    (!logLTAok && ServerBehaviors.StopOnTextLogError))
                {
                    SynchronousSocketListener.ContinueReclaim = false;
                    SynchronousSocketListener.ContinueListening = false;
                }

                // Passes sc back to the queue on every exit.
                scLib.PutReaderInQueue(sc, ref errorMessage, ref errorCode);
            }

            // Reached when the wait ends without a parsed answer.
            return true;

        }

        /// <summary>
        /// Two-phase flow for CARNET_SALE, matching SellTicket. Its cancellation reads data through
        /// getCarnetRefoundData and calls only ParseSigillo, not ParseSigilloAnnullamentoLTA. Its
        /// received-reply log line prints the client's data.
        /// </summary>
        private bool SellCarnet(int operation_code, ref string errorMessage, ref int errorCode)
        {
            // Start true and are reset before the second registration.
            bool logDBok = true;
            bool DB_conn_ok = true;
            bool isTextLogOk = true;
            bool logLTAok = true;
            SmartCardReader sc = new SmartCardReader();
            try
            {
                // Rejection here returns false before any reader is taken.
                if (!requestManager.ValidateOraEmissioneSigillo(ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Validazione ora emissione sigillo fallita: " + errorMessage, 0);
                    return false;
                }

                DateTime OraSigillo = DateTime.Now;

                if (!requestManager.GetOraEmissioneSigillo(ref OraSigillo, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get ora emissione sigillo fallita: " + errorMessage, 0);
                    return false;
                }

                int PrezzoInteroSigillo = 0;

                if (!requestManager.GetImportoTotale(ref PrezzoInteroSigillo, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get Importo Totale fallita: " + errorMessage, 0);
                    return false;
                }

                // Replaced by the reader from the queue.
                sc = new SmartCardReader();

                int EspositoreSigilloRetryMax = 5;
                int EspositoreSigilloRetryTimeout = 100;
                int EspositoreSigilloRetry = 0;

                while (true)
                {
                    try
                    {
                        EspositoreSigilloRetry++;
                        // Up to five attempts, 100 ms apart.
                        if (scLib.GetReaderFromQueue(ref sc, ref errorMessage, ref errorCode))
                        {
                            break;
                        }
                        else
                        {
                            if (EspositoreSigilloRetry == EspositoreSigilloRetryMax)
                            {
                                errorMessage = "Richiesta di un lettore dalla coda non riuscita";
                                RaiseMsg(Color.Black, "Richiesta di un lettore dalla coda non riuscita", 0);
                                return false;
                            }

                            Task.Delay(EspositoreSigilloRetryTimeout).Wait();
                        }
                    }
                    catch (System.Exception)
                    {
                        // The fifth exception is rethrown to the outer catch.
                        if (EspositoreSigilloRetry == EspositoreSigilloRetryMax)
                            throw;

                        Task.Delay(EspositoreSigilloRetryTimeout).Wait();
                    }
                }

                RaiseMsg(Color.Black, "Carta porta usb: " + sc.nSlot.ToString() + "  Thread: " + ClientThread.Name, 0);

                string sigillo = "";
                uint counter = 0;

                // Sale sigillo. On false the method returns before registration.
                if (!scLib.ComputeSigilloFastML(OraSigillo, (uint)PrezzoInteroSigillo, 
                                                ref sigillo, ref counter, sc.SerialNumber,
                                                ref errorMessage, ref errorCode, sc.nSlot))
                {
                    RaiseMsg(Color.Red, "ComputeSigilloFastML Fallita: " + errorMessage, 0);
                    return false;
                }

                // Reader returned right after the computation, and again in finally.
                scLib.PutReaderInQueue(sc, ref errorMessage, ref errorCode);

                // The uint counter is cast to int, and the result of the call is not checked.
                requestManager.ParseSigillo(sigillo, sc.smartCard.CfTitolare, sc.CodiceSistema,
                                            sc.SerialNumber, (int)counter,
                                           ref errorMessage, ref errorCode);

                string generity_message = "";
                // Sale registration with type "V".
                if (requestManager.SellRefound(operation_code, "V",
                                               ref DB_conn_ok, ref logDBok, ref logLTAok, ref isTextLogOk,
                                               ref errorMessage, ref errorCode))
                {
                    requestManager.setResponse(operation_code, ref generity_message,
                                               ref errorMessage, ref errorCode);

                    RaiseMsg(Color.Black, "Registrazione della vendita effettuata correttamente", 0);


                    // A failed isTextLogOk stops the server, but this sale still replies and
                    // waits.
                    if (!isTextLogOk)
                    {
                        RaiseMsg(Color.Red, "Impossibile registrare i dati in Smart Vendite, il server si fermerà", 0);
                        SynchronousSocketListener.stopServer();
                    }
                }
                else
                {
                    // On failure the recovery lines go to AppLogger under getIdVend, the server is
                    // stopped, false is returned and no reply is sent.
                    RaiseMsg(Color.Black, "Errore nella registrazione della vendita: " + errorMessage, 0);
                    AppLogger.Recover("Errore nella registrazione della vendita: " + errorMessage, requestManager.getIdVend());
                    AppLogger.Recover("DATA_emi: " + OraSigillo.ToString() + "  PREZZO: " + PrezzoInteroSigillo.ToString() + "  SIGILLO:" + sigillo + "  SN:" + sc.SerialNumber + "  COUNTER:" + counter.ToString(), requestManager.getIdVend());
                    SynchronousSocketListener.stopServer();
                    return false;
                }
                // Sends the reply. Write errors only fill errorMessage.
                sendClientMessage(generity_message, ref errorMessage, ref errorCode);
                RaiseMsg(Color.Black, "#######################################################", 0);
                RaiseMsg(Color.Black, String.Format("Stringa di risposta inviata al client: {0}", generity_message), 0);
                RaiseMsg(Color.Black, "#######################################################", 0);

                // JSON copy only when SerializeData is set.
                if (ServerBehaviors.SerializeData)
                    requestManager.SaveJsonTicket();

                /* read Ticket Response Client*/
                string data = "";

                // Waits for a confirmation. Anything other than an accepted one leads to the
                // cancellation.
                try
                {
                    RaiseMsg(Color.Black, "In attesa della risposta del client...", 0);

                    bool isConnected = false;                    
                    int timeOut = ServerBehaviors.SocketTimeoutSeconds;
                    Stopwatch stopwatchList = new Stopwatch();
                    stopwatchList.Start();

                    // Polls without pausing while ContinueProcess is true.
                    while (ContinueProcess)
                    {
                        if (isClientConnected(tcpClient, ref isConnected, ref errorMessage, ref errorCode))
                            if (!isConnected)
                            {
                                RaiseMsg(Color.Black, "...TCP CLIENT now disconnected...", 0);
                                stopwatchList.Stop();
                                break;
                            }

                        if (stopwatchList.Elapsed.Seconds > timeOut)
                        {
                            RaiseMsg(Color.Black, "Timeout in attesa dei dati di risposta dal client..." + stopwatchList.Elapsed.Seconds.ToString(), 0);
                            stopwatchList.Stop();
                            break;
                        }

                        if (networkStream.DataAvailable)
                        {
                            stopwatchList.Stop();
                            RaiseMsg(Color.Black, "Nuovi dati in arrivo dal client...", 0);

                            if (GetClientMessage(ref data, ref errorMessage, ref errorCode))
                            {
                                if (!String.IsNullOrEmpty(data))
                                {
                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                    // This log line prints the received data, where some of the
                                    // other wait loops print the sent reply.
                                    RaiseMsg(Color.Black, String.Format("Stringa di risposta ricevuta dal client: {0}", data), 0);
                                    RaiseMsg(Color.Black, "#######################################################", 0);

                                    // An accepted confirmation returns true.
                                    if (requestManager.ParseResponse(data, ref errorMessage, ref errorCode))
                                    {
                                        return true;
                                    }

                                    // An unparsable reply goes to the cancellation.
                                    break;
                                }
                            }
                        }
                    }
                }
                catch (Exception e)
                {
                    // Errors while waiting are logged, and then the cancellation runs.
                    RaiseMsg(Color.Red, "XXX:  " + e.Message, 0);
                }




                // Cancellation phase for an unconfirmed sale.
                RaiseMsg(Color.Chocolate, "******************************************************", 0);
                RaiseMsg(Color.Chocolate, ".............   ANNULLAMENTO BIGLIETTO   .............", 0);
                RaiseMsg(Color.Chocolate, "******************************************************", 0);

                /* get data from response input_object client */
                if (requestManager.getCarnetRefoundData(ref errorMessage, ref errorCode) && errorMessage == "")
                {
                }


                // getCarnetRefoundData's outcome above does not change the flow. A new time is
                // read for the cancellation.
                DateTime OraSigilloAnn = DateTime.Now;
                if (!requestManager.GetOraEmissioneSigillo(ref OraSigilloAnn, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get ora emissione sigillo Annullamento fallita: " + errorMessage, 0);
                    return false;
                }


                // Reused for the cancellation amount.
                PrezzoInteroSigillo = 0;
                if (!requestManager.GetImportoTotale(ref PrezzoInteroSigillo, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get importo totale Annullamento fallita: " + errorMessage, 0);
                    return false;
                }

                RaiseMsg(Color.Black, "Carta porta usb Thread Annullamento", 0);

                // Borrows a fresh reader for the cancellation.
                sc = new SmartCardReader();

                // Own count of five attempts for the cancellation.
                EspositoreSigilloRetry = 0;
                while (true)
                {
                    try
                    {
                        EspositoreSigilloRetry++;
                        if (scLib.GetReaderFromQueue(ref sc, ref errorMessage, ref errorCode))
                        {
                            break;
                        }
                        else
                        {
                            if (EspositoreSigilloRetry == EspositoreSigilloRetryMax)
                            {
                                errorMessage = "Richiesta di un lettore dalla coda non riuscita";
                                RaiseMsg(Color.Black, "Richiesta di un lettore dalla coda non riuscita", 0);
                                return false;
                            }

                            Task.Delay(EspositoreSigilloRetryTimeout).Wait();
                        }
                    }
                    catch (Exception e)
                    {
                        // The fifth exception here is logged and returns false rather than being
                        // rethrown.
                        if (EspositoreSigilloRetry == EspositoreSigilloRetryMax)
                        {
                            RaiseMsg(Color.Black, "Richiesta di un lettore dalla coda non riuscita: " + e.Message, 0);
                            return false;
                        }
                        Task.Delay(EspositoreSigilloRetryTimeout).Wait();
                    }
                }


                sigillo = "";
                counter = 0;

                // Cancellation sigillo for OraSigilloAnn.
                if (!scLib.ComputeSigilloFastML(OraSigilloAnn, (uint)PrezzoInteroSigillo, 
                                                ref sigillo, ref counter, sc.SerialNumber, 
                                                ref errorMessage, ref errorCode, sc.nSlot))
                {
                    RaiseMsg(Color.Black, "ComputeSigilloFastML per Annullamento fallita: " + errorMessage, 0);
                    return false;
                }

                // Returns the cancellation reader at once.
                scLib.PutReaderInQueue(sc, ref errorMessage, ref errorCode);

                // Only ParseSigillo runs for this cancellation, with no LTA parse call.
                requestManager.ParseSigillo(sigillo, sc.smartCard.CfTitolare, sc.CodiceSistema,
                                            sc.SerialNumber, (int)counter,
                                           ref errorMessage, ref errorCode);


                // Reset so that only the cancellation's registration affects the finally check.
                DB_conn_ok = true;
                logDBok = true;
                isTextLogOk = true;
                logLTAok = true;

                // Cancellation registration with type "A".
                if (requestManager.SellRefound(operation_code, "A", 
                                               ref DB_conn_ok, ref logDBok, ref logLTAok, ref isTextLogOk,
                                               ref errorMessage, ref errorCode))
                {
                    if (ServerBehaviors.SerializeData)
                        requestManager.SaveJsonTicket();

                    // False makes the CARNET_SALE case log its emission-error line.
                    return false; //trucco per bypassare i log Annullati
                }
                else
                {
                    // On a failed cancellation registration the JSON is still written, and control
                    // reaches the final return after finally.
                    if (ServerBehaviors.SerializeData)
                        requestManager.SaveJsonTicket();
                }
            }
            catch (Exception e)
            {
                // Exceptions become errorMessage and false.
                errorMessage = e.Message;
                return false;
            }
            finally
            {
                // Stops the server when a false flag meets its switch, with the same pairing as
                // SellTicket.
                if ((!DB_conn_ok && ServerBehaviors.StopOnDBLogError) ||
                    (!logDBok && ServerBehaviors.StopOnLTALogError) ||
                    (!logLTAok && ServerBehaviors.StopOnTextLogError))
                {
                    AppLogger.LogMessage("mes");
                    SynchronousSocketListener.stopServer();
                }

                // Passes sc to the queue on every exit path.
                scLib.PutReaderInQueue(sc, ref errorMessage, ref errorCode);
            }

            // Reached only when the cancellation registration returned false.
            return true;

        }

        /// <summary>
        /// Cancellation for CARNET_REFOUND. The type "A" registration runs after ParseSigillo
        /// alone. Then, when isAbbonamentoTF reports true, ParseSigilloAnnullamentoLTA and
        /// SellRefoundTF register a further "A" record. The reply built before that step is the one
        /// the client receives, and the method ends with true after the confirmation wait, as
        /// RefoundTicket does.
        /// </summary>
        private bool RefoundCarnet(int operation_code, ref string errorMessage, ref int errorCode)
        {
            bool logDBok = true;
            bool DB_conn_ok = true;
            bool isTextLogOk = true;
            bool logLTAok = true;
            SmartCardReader sc = new SmartCardReader();
            try
            {
                // Rejection here returns false before a reader is taken.
                if (!requestManager.ValidateOraEmissioneSigillo(ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Validazione ora emissione sigillo fallita: " + errorMessage, 0);
                    return false;
                }

                DateTime OraSigillo = DateTime.Now;

                if (!requestManager.GetOraEmissioneSigillo(ref OraSigillo, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get ora emissione sigillo fallita: " + errorMessage, 0);
                    return false;
                }


                int PrezzoInteroSigillo = 0;

                if (!requestManager.GetImportoTotale(ref PrezzoInteroSigillo, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get Importo Totale fallita: " + errorMessage, 0);
                    return false;
                }

                // Replaced by the borrowed reader.
                sc = new SmartCardReader();

                int EspositoreSigilloRetryMax = 5;
                int EspositoreSigilloRetryTimeout = 100;
                int EspositoreSigilloRetry = 0;

                while (true)
                {
                    try
                    {
                        EspositoreSigilloRetry++;
                        // Five attempts, 100 ms apart.
                        if (scLib.GetReaderFromQueue(ref sc, ref errorMessage, ref errorCode))
                        {
                            break;
                        }
                        else
                        {
                            if (EspositoreSigilloRetry == EspositoreSigilloRetryMax)
                            {
                                errorMessage = "Richiesta di un lettore dalla coda non riuscita";
                                RaiseMsg(Color.Black, "Richiesta di un lettore dalla coda non riuscita", 0);
                                return false;
                            }

                            Task.Delay(EspositoreSigilloRetryTimeout).Wait();
                        }
                    }
                    catch (System.Exception)
                    {
                        // The fifth exception goes to the outer catch.
                        if (EspositoreSigilloRetry == EspositoreSigilloRetryMax)
                            throw;

                        Task.Delay(EspositoreSigilloRetryTimeout).Wait();
                    }
                }

                RaiseMsg(Color.Black, "Carta porta usb: " + sc.nSlot.ToString() + "  Thread: " + ClientThread.Name, 0);

                string sigillo = "";
                uint counter = 0;

                // The only sigillo of this path, used by both registrations below.
                if (!scLib.ComputeSigilloFastML(OraSigillo, (uint)PrezzoInteroSigillo, 
                                                ref sigillo, ref counter, sc.SerialNumber,
                                                ref errorMessage, ref errorCode, sc.nSlot))
                {
                    RaiseMsg(Color.Red, "ComputeSigilloFastML Fallita: " + errorMessage, 0);
                    return false;
                }

                // Reader returned right after the computation. The sigillo and card data stay in
                // local variables for the second registration.
                scLib.PutReaderInQueue(sc, ref errorMessage, ref errorCode);

                // Passes the sigillo data before the first registration. The counter is cast from
                // uint to int.
                requestManager.ParseSigillo(sigillo, sc.smartCard.CfTitolare, sc.CodiceSistema,
                                            sc.SerialNumber, (int)counter,
                                           ref errorMessage, ref errorCode);

                string generity_message = "";
                // First registration with type "A". The reply is built in both branches.
                if (requestManager.SellRefound(operation_code, "A",
                                               ref DB_conn_ok, ref logDBok, ref logLTAok, ref isTextLogOk,
                                               ref errorMessage, ref errorCode))
                {
                    requestManager.setResponse(operation_code, ref generity_message,
                                               ref errorMessage, ref errorCode);

                    RaiseMsg(Color.Black, "Registrazione dell'annullamento effettuato correttamente", 0);
                }
                else
                {
                    // The failure branch still builds a reply. No "001" status is set here.
                    requestManager.setResponse(operation_code, ref generity_message,
                                               ref errorMessage, ref errorCode);

                    RaiseMsg(Color.Black, "Errore nella registrazione dell'annullamento", 0);
                }


                // The & operator evaluates both sides: the call runs first and sets isAbbTF
                // through ref, then the flag is read. The block runs only if the call returned
                // true and set the flag.
                bool isAbbTF = false;
                if (requestManager.isAbbonamentoTF(ref isAbbTF, 
                                                   ref errorMessage, ref errorCode)
                    & isAbbTF)
                {
                    // The LTA parse runs only on this path, with the same sigillo, counter and
                    // OraSigillo as the first registration.
                    requestManager.ParseSigilloAnnullamentoLTA(sigillo, sc.smartCard.CfTitolare, sc.CodiceSistema,
                                                               sc.SerialNumber, (int)counter, OraSigillo,
                                                              ref errorMessage, ref errorCode);

                    // SellRefoundTF's result is not checked, but it updates the four flags, so a
                    // failure here can still trigger the stop in finally.
                    requestManager.SellRefoundTF(operation_code, "A",
                                                 ref DB_conn_ok, ref logDBok, ref logLTAok, ref isTextLogOk,
                                                 ref errorMessage, ref errorCode);
                }


                // Sends the reply that was built after the first registration.
                sendClientMessage(generity_message, ref errorMessage, ref errorCode);
                RaiseMsg(Color.Black, "#######################################################", 0);
                RaiseMsg(Color.Black, String.Format("Stringa di risposta inviata al client: {0}", generity_message), 0);
                RaiseMsg(Color.Black, "#######################################################", 0);

                // JSON copy after the reply, when SerializeData is set.
                if (ServerBehaviors.SerializeData)
                    requestManager.SaveJsonTicket();

                /* read Ticket Response Client*/
                string data = "";

                // The client's answer decides only whether true is returned inside the loop or at
                // the end.
                try
                {
                    RaiseMsg(Color.Black, "In attesa della risposta del client...", 0);

                    bool isConnected = false;
                    int timeOut = ServerBehaviors.SocketTimeoutSeconds;
                    Stopwatch stopwatchList = new Stopwatch();
                    stopwatchList.Start();

                    // Polls without pausing while ContinueProcess is true.
                    while (ContinueProcess)
                    {
                        if (isClientConnected(tcpClient, ref isConnected, ref errorMessage, ref errorCode))
                            if (!isConnected)
                            {
                                RaiseMsg(Color.Black, "...TCP CLIENT now disconnected...", 0);
                                stopwatchList.Stop();
                                break;
                            }

                        if (stopwatchList.Elapsed.Seconds > timeOut)
                        {
                            RaiseMsg(Color.Black, "Timeout in attesa dei dati di risposta dal client..." + stopwatchList.Elapsed.Seconds.ToString(), 0);
                            stopwatchList.Stop();
                            break;
                        }

                        if (networkStream.DataAvailable)
                        {
                            stopwatchList.Stop();
                            RaiseMsg(Color.Black, "Nuovi dati in arrivo dal client...", 0);

                            if (GetClientMessage(ref data, ref errorMessage, ref errorCode))
                            {
                                if (!String.IsNullOrEmpty(data))
                                {
                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                    RaiseMsg(Color.Black, String.Format("Stringa di risposta ricevuta dal client: {0}", generity_message), 0);
                                    RaiseMsg(Color.Black, "#######################################################", 0);

                                    // A parsed answer returns true at once.
                                    if (requestManager.ParseResponse(data, ref errorMessage, ref errorCode))
                                    {
                                        return true;
                                    }

                                    // An unparsable answer ends the wait, and the method then
                                    // returns true.
                                    break;
                                }
                            }
                        }
                    }
                }
                catch (Exception e)
                {
                    // Errors while waiting are logged only.
                    RaiseMsg(Color.Red, "XXX:  " + e.Message, 0);
                }

            }
            catch (Exception e)
            {
                // Exceptions before the wait become errorMessage and false.
                errorMessage = e.Message;
                return false;
            }
            finally
            {
                // Clears the listener's ContinueReclaim and ContinueListening when a false flag
                // meets its switch. The flags may come from SellRefoundTF.
                if ((!DB_conn_ok && ServerBehaviors.StopOnDBLogError) ||
                    (!logDBok && ServerBehaviors.StopOnLTALogError) ||
                    (!logLTAok && ServerBehaviors.StopOnTextLogError))
                {
                    SynchronousSocketListener.ContinueReclaim = false;
                    SynchronousSocketListener.ContinueListening = false;
                }

                // Passes sc back to the queue on every exit.
                scLib.PutReaderInQueue(sc, ref errorMessage, ref errorCode);
            }

            // Reached when the wait ends without a parsed answer.
            return true;

        }

        /// <summary>
        /// Two-phase flow for VOUCHER_SALE, matching SellCarnet: the cancellation uses
        /// getVoucherRefoundData and only ParseSigillo, and the received-reply log prints the
        /// client's data.
        /// </summary>
        private bool SellVoucher(int operation_code, ref string errorMessage, ref int errorCode)
        {
            bool logDBok = true;
            bool DB_conn_ok = true;
            bool isTextLogOk = true;
            bool logLTAok = true;
            SmartCardReader sc = new SmartCardReader();
            try
            {
                // Rejection here returns false before a reader is taken.
                if (!requestManager.ValidateOraEmissioneSigillo(ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Validazione ora emissione sigillo fallita: " + errorMessage, 0);
                    return false;
                }

                DateTime OraSigillo = DateTime.Now;

                if (!requestManager.GetOraEmissioneSigillo(ref OraSigillo, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get ora emissione sigillo fallita: " + errorMessage, 0);
                    return false;
                }

                int PrezzoInteroSigillo = 0;

                if (!requestManager.GetImportoTotale(ref PrezzoInteroSigillo, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get Importo Totale fallita: " + errorMessage, 0);
                    return false;
                }

                // Replaced by the queue's reader.
                sc = new SmartCardReader();

                int EspositoreSigilloRetryMax = 5;
                int EspositoreSigilloRetryTimeout = 100;
                int EspositoreSigilloRetry = 0;

                while (true)
                {
                    try
                    {
                        EspositoreSigilloRetry++;
                        // Up to five attempts, 100 ms apart.
                        if (scLib.GetReaderFromQueue(ref sc, ref errorMessage, ref errorCode))
                        {
                            break;
                        }
                        else
                        {
                            if (EspositoreSigilloRetry == EspositoreSigilloRetryMax)
                            {
                                errorMessage = "Richiesta di un lettore dalla coda non riuscita";
                                RaiseMsg(Color.Black, "Richiesta di un lettore dalla coda non riuscita", 0);
                                return false;
                            }

                            Task.Delay(EspositoreSigilloRetryTimeout).Wait();
                        }
                    }
                    catch (System.Exception)
                    {
                        // The fifth exception is rethrown to the outer catch.
                        if (EspositoreSigilloRetry == EspositoreSigilloRetryMax)
                            throw;

                        Task.Delay(EspositoreSigilloRetryTimeout).Wait();
                    }
                }

                RaiseMsg(Color.Black, "Carta porta usb: " + sc.nSlot.ToString() + "  Thread: " + ClientThread.Name, 0);

                string sigillo = "";
                uint counter = 0;

                // Sale sigillo. On false the method returns before registration.
                if (!scLib.ComputeSigilloFastML(OraSigillo, (uint)PrezzoInteroSigillo, 
                                                ref sigillo, ref counter, sc.SerialNumber,
                                                ref errorMessage, ref errorCode, sc.nSlot))
                {
                    RaiseMsg(Color.Red, "ComputeSigilloFastML Fallita: " + errorMessage, 0);
                    return false;
                }

                // Reader returned early, and again in finally.
                scLib.PutReaderInQueue(sc, ref errorMessage, ref errorCode);

                requestManager.ParseSigillo(sigillo, sc.smartCard.CfTitolare, sc.CodiceSistema,
                                            sc.SerialNumber, (int)counter,
                                           ref errorMessage, ref errorCode);

                string generity_message = "";
                // Sale registration with type "V".
                if (requestManager.SellRefound(operation_code, "V",
                                               ref DB_conn_ok, ref logDBok, ref logLTAok, ref isTextLogOk,
                                               ref errorMessage, ref errorCode))
                {
                    requestManager.setResponse(operation_code, ref generity_message,
                                               ref errorMessage, ref errorCode);

                    RaiseMsg(Color.Black, "Registrazione della vendita effettuata correttamente", 0);


                    // A failed isTextLogOk stops the server, while the sale continues to reply and
                    // wait.
                    if (!isTextLogOk)
                    {
                        RaiseMsg(Color.Red, "Impossibile registrare i dati in Smart Vendite, il server si fermerà", 0);
                        SynchronousSocketListener.stopServer();
                    }
                }
                else
                {
                    // On failure the recovery lines are written, the server is stopped, false is
                    // returned, and no reply is sent.
                    RaiseMsg(Color.Black, "Errore nella registrazione della vendita: " + errorMessage, 0);
                    AppLogger.Recover("Errore nella registrazione della vendita: " + errorMessage, requestManager.getIdVend());
                    AppLogger.Recover("DATA_emi: " + OraSigillo.ToString() + "  PREZZO: " + PrezzoInteroSigillo.ToString() + "  SIGILLO:" + sigillo + "  SN:" + sc.SerialNumber + "  COUNTER:" + counter.ToString(), requestManager.getIdVend());
                    SynchronousSocketListener.stopServer();
                    return false;
                }
                // Sends the reply. Write errors only fill errorMessage.
                sendClientMessage(generity_message, ref errorMessage, ref errorCode);
                RaiseMsg(Color.Black, "#######################################################", 0);
                RaiseMsg(Color.Black, String.Format("Stringa di risposta inviata al client: {0}", generity_message), 0);
                RaiseMsg(Color.Black, "#######################################################", 0);

                // JSON copy only when SerializeData is set.
                if (ServerBehaviors.SerializeData)
                    requestManager.SaveJsonTicket();

                /* read Ticket Response Client*/
                string data = "";

                // Waits for a confirmation. Anything other than an accepted one leads to the
                // cancellation.
                try
                {
                    RaiseMsg(Color.Black, "In attesa della risposta del client...", 0);

                    bool isConnected = false;                    
                    int timeOut = ServerBehaviors.SocketTimeoutSeconds;
                    Stopwatch stopwatchList = new Stopwatch();
                    stopwatchList.Start();

                    while (ContinueProcess)
                    {
                        if (isClientConnected(tcpClient, ref isConnected, ref errorMessage, ref errorCode))
                            if (!isConnected)
                            {
                                RaiseMsg(Color.Black, "...TCP CLIENT now disconnected...", 0);
                                stopwatchList.Stop();
                                break;
                            }

                        if (stopwatchList.Elapsed.Seconds > timeOut)
                        {
                            RaiseMsg(Color.Black, "Timeout in attesa dei dati di risposta dal client..." + stopwatchList.Elapsed.Seconds.ToString(), 0);
                            stopwatchList.Stop();
                            break;
                        }

                        if (networkStream.DataAvailable)
                        {
                            stopwatchList.Stop();
                            RaiseMsg(Color.Black, "Nuovi dati in arrivo dal client...", 0);

                            if (GetClientMessage(ref data, ref errorMessage, ref errorCode))
                            {
                                if (!String.IsNullOrEmpty(data))
                                {
                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                    // Logs the received data itself.
                                    RaiseMsg(Color.Black, String.Format("Stringa di risposta ricevuta dal client: {0}", data), 0);
                                    RaiseMsg(Color.Black, "#######################################################", 0);

                                    // An accepted confirmation returns true.
                                    if (requestManager.ParseResponse(data, ref errorMessage, ref errorCode))
                                    {
                                        return true;
                                    }

                                    break;
                                }
                            }
                        }
                    }
                }
                catch (Exception e)
                {
                    // Errors while waiting are logged, and then the cancellation runs.
                    RaiseMsg(Color.Red, "XXX:  " + e.Message, 0);
                }




                // Cancellation phase for an unconfirmed voucher sale.
                RaiseMsg(Color.Chocolate, "******************************************************", 0);
                RaiseMsg(Color.Chocolate, ".............   ANNULLAMENTO BIGLIETTO   .............", 0);
                RaiseMsg(Color.Chocolate, "******************************************************", 0);

                /* get data from response input_object client */
                if (requestManager.getVoucherRefoundData(ref errorMessage, ref errorCode) && errorMessage == "")
                {
                }


                // getVoucherRefoundData's outcome does not change the flow. A new time is read for
                // the cancellation sigillo.
                DateTime OraSigilloAnn = DateTime.Now;
                if (!requestManager.GetOraEmissioneSigillo(ref OraSigilloAnn, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get ora emissione sigillo Annullamento fallita: " + errorMessage, 0);
                    return false;
                }


                PrezzoInteroSigillo = 0;
                if (!requestManager.GetImportoTotale(ref PrezzoInteroSigillo, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get importo totale Annullamento fallita: " + errorMessage, 0);
                    return false;
                }

                RaiseMsg(Color.Black, "Carta porta usb Thread Annullamento", 0);

                // A fresh reader is borrowed for the cancellation.
                sc = new SmartCardReader();

                // Own count of five attempts.
                EspositoreSigilloRetry = 0;
                while (true)
                {
                    try
                    {
                        EspositoreSigilloRetry++;
                        if (scLib.GetReaderFromQueue(ref sc, ref errorMessage, ref errorCode))
                        {
                            break;
                        }
                        else
                        {
                            if (EspositoreSigilloRetry == EspositoreSigilloRetryMax)
                            {
                                errorMessage = "Richiesta di un lettore dalla coda non riuscita";
                                RaiseMsg(Color.Black, "Richiesta di un lettore dalla coda non riuscita", 0);
                                return false;
                            }

                            Task.Delay(EspositoreSigilloRetryTimeout).Wait();
                        }
                    }
                    catch (Exception e)
                    {
                        // The fifth exception here is logged and returns false.
                        if (EspositoreSigilloRetry == EspositoreSigilloRetryMax)
                        {
                            RaiseMsg(Color.Black, "Richiesta di un lettore dalla coda non riuscita: " + e.Message, 0);
                            return false;
                        }
                        Task.Delay(EspositoreSigilloRetryTimeout).Wait();
                    }
                }


                sigillo = "";
                counter = 0;

                // Cancellation sigillo for OraSigilloAnn.
                if (!scLib.ComputeSigilloFastML(OraSigilloAnn, (uint)PrezzoInteroSigillo, 
                                                ref sigillo, ref counter, sc.SerialNumber,
                                                ref errorMessage, ref errorCode, sc.nSlot))
                {
                    RaiseMsg(Color.Black, "ComputeSigilloFastML per Annullamento fallita: " + errorMessage, 0);
                    return false;
                }

                // Returns the cancellation reader immediately.
                scLib.PutReaderInQueue(sc, ref errorMessage, ref errorCode);

                // Only ParseSigillo runs for this cancellation.
                requestManager.ParseSigillo(sigillo, sc.smartCard.CfTitolare, sc.CodiceSistema,
                                            sc.SerialNumber, (int)counter,
                                           ref errorMessage, ref errorCode);


                // Reset so that only the cancellation affects the finally check.
                DB_conn_ok = true;
                logDBok = true;
                isTextLogOk = true;
                logLTAok = true;

                // Cancellation registration with type "A".
                if (requestManager.SellRefound(operation_code, "A",
                                               ref DB_conn_ok, ref logDBok, ref logLTAok, ref isTextLogOk,
                                               ref errorMessage, ref errorCode))
                {
                    if (ServerBehaviors.SerializeData)
                        requestManager.SaveJsonTicket();

                    // False makes the VOUCHER_SALE case log its emission-error line.
                    return false; 
                }
                else
                {
                    // On a failed cancellation registration the JSON is still written, and control
                    // reaches the final return after finally.
                    if (ServerBehaviors.SerializeData)
                        requestManager.SaveJsonTicket();
                }
            }
            catch (Exception e)
            {
                // Exceptions become errorMessage and false.
                errorMessage = e.Message;
                return false;
            }
            finally
            {
                // Stops the server when a false flag meets its switch, with the same pairing as
                // SellTicket.
                if ((!DB_conn_ok && ServerBehaviors.StopOnDBLogError) ||
                    (!logDBok && ServerBehaviors.StopOnLTALogError) ||
                    (!logLTAok && ServerBehaviors.StopOnTextLogError))
                {
                    AppLogger.LogMessage("mes");
                    SynchronousSocketListener.stopServer();
                }

                // Passes sc to the queue on every exit path.
                scLib.PutReaderInQueue(sc, ref errorMessage, ref errorCode);
            }

            // Reached only when the cancellation registration returned false.
            return true;

        }

        /// <summary>
        /// Cancellation for VOUCHER_REFOUND, built like RefoundCarnet: type "A" registration after
        /// ParseSigillo, a reply built in either case, then the isAbbonamentoTF check that may add
        /// an LTA parse and a SellRefoundTF registration, then the reply, the confirmation wait and
        /// a true result.
        /// </summary>
        private bool RefoundVoucher(int operation_code, ref string errorMessage, ref int errorCode)
        {
            bool logDBok = true;
            bool DB_conn_ok = true;
            bool isTextLogOk = true;
            bool logLTAok = true;
            SmartCardReader sc = new SmartCardReader();
            try
            {
                // Rejection here returns false before a reader is taken.
                if (!requestManager.ValidateOraEmissioneSigillo(ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Validazione ora emissione sigillo fallita: " + errorMessage, 0);
                    return false;
                }

                DateTime OraSigillo = DateTime.Now;

                if (!requestManager.GetOraEmissioneSigillo(ref OraSigillo, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get ora emissione sigillo fallita: " + errorMessage, 0);
                    return false;
                }

                int PrezzoInteroSigillo = 0;

                if (!requestManager.GetImportoTotale(ref PrezzoInteroSigillo, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get Importo Totale fallita: " + errorMessage, 0);
                    return false;
                }

                // Replaced by the borrowed reader.
                sc = new SmartCardReader();

                int EspositoreSigilloRetryMax = 5;
                int EspositoreSigilloRetryTimeout = 100;
                int EspositoreSigilloRetry = 0;

                while (true)
                {
                    try
                    {
                        EspositoreSigilloRetry++;
                        // Five attempts, 100 ms apart.
                        if (scLib.GetReaderFromQueue(ref sc, ref errorMessage, ref errorCode))
                        {
                            break;
                        }
                        else
                        {
                            if (EspositoreSigilloRetry == EspositoreSigilloRetryMax)
                            {
                                errorMessage = "Richiesta di un lettore dalla coda non riuscita";
                                RaiseMsg(Color.Black, "Richiesta di un lettore dalla coda non riuscita", 0);
                                return false;
                            }

                            Task.Delay(EspositoreSigilloRetryTimeout).Wait();
                        }
                    }
                    catch (System.Exception)
                    {
                        // The fifth exception goes to the outer catch.
                        if (EspositoreSigilloRetry == EspositoreSigilloRetryMax)
                            throw;

                        Task.Delay(EspositoreSigilloRetryTimeout).Wait();
                    }
                }

                RaiseMsg(Color.Black, "Carta porta usb: " + sc.nSlot.ToString() + "  Thread: " + ClientThread.Name, 0);

                string sigillo = "";
                uint counter = 0;

                // Single sigillo, used for both possible registrations.
                if (!scLib.ComputeSigilloFastML(OraSigillo, (uint)PrezzoInteroSigillo, 
                                                ref sigillo, ref counter, sc.SerialNumber,
                                                ref errorMessage, ref errorCode, sc.nSlot))
                {
                    RaiseMsg(Color.Red, "ComputeSigilloFastML Fallita: " + errorMessage, 0);
                    return false;
                }

                // Reader returned right after the computation.
                scLib.PutReaderInQueue(sc, ref errorMessage, ref errorCode);

                // Passes the sigillo data before the first registration. The counter is cast to
                // int.
                requestManager.ParseSigillo(sigillo, sc.smartCard.CfTitolare, sc.CodiceSistema,
                                            sc.SerialNumber, (int)counter,
                                           ref errorMessage, ref errorCode);




                string generity_message = "";
                // First registration with type "A". The reply is built in both branches.
                if (requestManager.SellRefound(operation_code, "A",
                                               ref DB_conn_ok, ref logDBok, ref logLTAok, ref isTextLogOk,
                                               ref errorMessage, ref errorCode))
                {
                    requestManager.setResponse(operation_code, ref generity_message,
                                               ref errorMessage, ref errorCode);

                    RaiseMsg(Color.Black, "Registrazione dell'annullamento effettuato correttamente", 0);
                }
                else
                {
                    // The failure branch builds a reply without setting a "001" status.
                    requestManager.setResponse(operation_code, ref generity_message,
                                               ref errorMessage, ref errorCode);

                    RaiseMsg(Color.Black, "Errore nella registrazione dell'annullamento", 0);
                }


                // The call runs first and sets isAbbTF through ref, then the non-short-circuit &
                // reads the flag.
                bool isAbbTF = false;
                if (requestManager.isAbbonamentoTF(ref isAbbTF,
                                                   ref errorMessage, ref errorCode)
                    & isAbbTF)
                {
                    // Runs only when the check succeeded and the flag is true, reusing the same
                    // sigillo and OraSigillo.
                    requestManager.ParseSigilloAnnullamentoLTA(sigillo, sc.smartCard.CfTitolare, sc.CodiceSistema,
                                                               sc.SerialNumber, (int)counter, OraSigillo,
                                                              ref errorMessage, ref errorCode);

                    // The result is not checked. Its flags feed the stop test in finally.
                    requestManager.SellRefoundTF(operation_code, "A",
                                                 ref DB_conn_ok, ref logDBok, ref logLTAok, ref isTextLogOk,
                                                 ref errorMessage, ref errorCode);
                }


                // Sends the reply that was built after the first registration.
                sendClientMessage(generity_message, ref errorMessage, ref errorCode);
                RaiseMsg(Color.Black, "#######################################################", 0);
                RaiseMsg(Color.Black, String.Format("Stringa di risposta inviata al client: {0}", generity_message), 0);
                RaiseMsg(Color.Black, "#######################################################", 0);

                // JSON copy after the reply, when enabled.
                if (ServerBehaviors.SerializeData)
                    requestManager.SaveJsonTicket();

                /* read Ticket Response Client*/
                string data = "";

                // The answer only decides where true is returned from.
                try
                {
                    RaiseMsg(Color.Black, "In attesa della risposta del client...", 0);

                    bool isConnected = false;                      
                    int timeOut = ServerBehaviors.SocketTimeoutSeconds;
                    Stopwatch stopwatchList = new Stopwatch();
                    stopwatchList.Start();

                    // Polls without pausing.
                    while (ContinueProcess)
                    {
                        if (isClientConnected(tcpClient, ref isConnected, ref errorMessage, ref errorCode))
                            if (!isConnected)
                            {
                                RaiseMsg(Color.Black, "...TCP CLIENT now disconnected...", 0);
                                stopwatchList.Stop();
                                break;
                            }

                        if (stopwatchList.Elapsed.Seconds > timeOut)
                        {
                            RaiseMsg(Color.Black, "Timeout in attesa dei dati di risposta dal client..." + stopwatchList.Elapsed.Seconds.ToString(), 0);
                            stopwatchList.Stop();
                            break;
                        }

                        if (networkStream.DataAvailable)
                        {
                            stopwatchList.Stop();
                            RaiseMsg(Color.Black, "Nuovi dati in arrivo dal client...", 0);

                            if (GetClientMessage(ref data, ref errorMessage, ref errorCode))
                            {
                                if (!String.IsNullOrEmpty(data))
                                {
                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                    RaiseMsg(Color.Black, String.Format("Stringa di risposta ricevuta dal client: {0}", generity_message), 0);
                                    RaiseMsg(Color.Black, "#######################################################", 0);

                                    // A parsed answer returns true at once.
                                    if (requestManager.ParseResponse(data, ref errorMessage, ref errorCode))
                                    {
                                        return true;
                                    }

                                    // An unparsable answer ends the wait, and the method then
                                    // returns true.
                                    break;
                                }
                            }
                        }
                    }
                }
                catch (Exception e)
                {
                    // Errors while waiting are logged only.
                    RaiseMsg(Color.Red, "XXX:  " + e.Message, 0);
                }

            }
            catch (Exception e)
            {
                // Exceptions before the wait become errorMessage and false.
                errorMessage = e.Message;
                return false;
            }
            finally
            {
                // Clears the listener's ContinueReclaim and ContinueListening when a false flag
                // meets its switch.
                if ((!DB_conn_ok && ServerBehaviors.StopOnDBLogError) ||
                    (!logDBok && ServerBehaviors.StopOnLTALogError) ||
                    (!logLTAok && ServerBehaviors.StopOnTextLogError))
                {
                    SynchronousSocketListener.ContinueReclaim = false;
                    SynchronousSocketListener.ContinueListening = false;
                }

                // Passes sc back to the queue on every exit.
                scLib.PutReaderInQueue(sc, ref errorMessage, ref errorCode);
            }

            // Reached when the wait ends without a parsed answer.
            return true;

        }

        /// <summary>
        /// Two-phase flow for INVOICE_SALE, matching SellTex: the cancellation reads data through
        /// getInvoiceRefoundData and runs both ParseSigillo and ParseSigilloAnnullamentoLTA before
        /// its type "A" registration.
        /// </summary>
        private bool SellInvoice(int operation_code, ref string errorMessage, ref int errorCode)
        {
            bool logDBok = true;
            bool DB_conn_ok = true;
            bool isTextLogOk = true;
            bool logLTAok = true;
            SmartCardReader sc = new SmartCardReader();
            try
            {
                // Rejection here returns false before a reader is taken.
                if (!requestManager.ValidateOraEmissioneSigillo(ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Validazione ora emissione sigillo fallita: " + errorMessage, 0);
                    return false;
                }

                DateTime OraSigillo = DateTime.Now;

                if (!requestManager.GetOraEmissioneSigillo(ref OraSigillo, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get ora emissione sigillo fallita: " + errorMessage, 0);
                    return false;
                }

                int PrezzoInteroSigillo = 0;

                if (!requestManager.GetImportoTotale(ref PrezzoInteroSigillo, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get Importo Totale fallita: " + errorMessage, 0);
                    return false;
                }

                // Replaced by the queue's reader.
                sc = new SmartCardReader();

                int EspositoreSigilloRetryMax = 5;
                int EspositoreSigilloRetryTimeout = 100;
                int EspositoreSigilloRetry = 0;

                while (true)
                {
                    try
                    {
                        EspositoreSigilloRetry++;
                        // Up to five attempts, 100 ms apart.
                        if (scLib.GetReaderFromQueue(ref sc, ref errorMessage, ref errorCode))
                        {
                            break;
                        }
                        else
                        {
                            if (EspositoreSigilloRetry == EspositoreSigilloRetryMax)
                            {
                                errorMessage = "Richiesta di un lettore dalla coda non riuscita";
                                RaiseMsg(Color.Black, "Richiesta di un lettore dalla coda non riuscita", 0);
                                return false;
                            }

                            Task.Delay(EspositoreSigilloRetryTimeout).Wait();
                        }
                    }
                    catch (System.Exception)
                    {
                        // The fifth exception is rethrown to the outer catch.
                        if (EspositoreSigilloRetry == EspositoreSigilloRetryMax)
                            throw;

                        Task.Delay(EspositoreSigilloRetryTimeout).Wait();
                    }
                }

                RaiseMsg(Color.Black, "Carta porta usb: " + sc.nSlot.ToString() + "  Thread: " + ClientThread.Name, 0);

                string sigillo = "";
                uint counter = 0;

                // Sale sigillo. On false the method returns before registration.
                if (!scLib.ComputeSigilloFastML(OraSigillo, (uint)PrezzoInteroSigillo, 
                                                ref sigillo, ref counter, sc.SerialNumber,
                                                ref errorMessage, ref errorCode, sc.nSlot))
                {
                    RaiseMsg(Color.Red, "ComputeSigilloFastML Fallita: " + errorMessage, 0);
                    return false;
                }

                // Reader returned early, and again in finally.
                scLib.PutReaderInQueue(sc, ref errorMessage, ref errorCode);

                // Passes the sigillo data. The counter is cast to int, and the result is not
                // checked.
                requestManager.ParseSigillo(sigillo, sc.smartCard.CfTitolare, sc.CodiceSistema,
                                            sc.SerialNumber, (int)counter,
                                            ref errorMessage, ref errorCode);

                string generity_message = "";
                // Sale registration with type "V".
                if (requestManager.SellRefound(operation_code, "V",
                                               ref DB_conn_ok, ref logDBok, ref logLTAok, ref isTextLogOk,
                                               ref errorMessage, ref errorCode))
                {
                    requestManager.setResponse(operation_code, ref generity_message,
                                               ref errorMessage, ref errorCode);

                    RaiseMsg(Color.Black, "Registrazione della vendita effettuata correttamente", 0);


                    // A failed isTextLogOk stops the server, and the sale still replies and waits.
                    if (!isTextLogOk)
                    {
                        RaiseMsg(Color.Red, "Impossibile registrare i dati in Smart Vendite, il server si fermerà", 0);
                        SynchronousSocketListener.stopServer();
                    }
                }
                else
                {
                    // On failure the recovery lines are written, the server is stopped, false is
                    // returned, and no reply is sent.
                    RaiseMsg(Color.Black, "Errore nella registrazione della vendita: " + errorMessage, 0);
                    AppLogger.Recover("Errore nella registrazione della vendita: " + errorMessage, requestManager.getIdVend());
                    AppLogger.Recover("DATA_emi: " + OraSigillo.ToString() + "  PREZZO: " + PrezzoInteroSigillo.ToString() + "  SIGILLO:" + sigillo + "  SN:" + sc.SerialNumber + "  COUNTER:" + counter.ToString(), requestManager.getIdVend());
                    SynchronousSocketListener.stopServer();
                    return false;
                }
                // Sends the reply. Write errors only fill errorMessage.
                sendClientMessage(generity_message, ref errorMessage, ref errorCode);
                RaiseMsg(Color.Black, "#######################################################", 0);
                RaiseMsg(Color.Black, String.Format("Stringa di risposta inviata al client: {0}", generity_message), 0);
                RaiseMsg(Color.Black, "#######################################################", 0);

                // JSON copy only when SerializeData is set.
                if (ServerBehaviors.SerializeData)
                    requestManager.SaveJsonTicket();

                /* read Ticket Response Client*/
                string data = "";

                // Waits for a confirmation. Anything other than an accepted one leads to the
                // cancellation.
                try
                {
                    RaiseMsg(Color.Black, "In attesa della risposta del client...", 0);

                    bool isConnected = false;                      
                    int timeOut = ServerBehaviors.SocketTimeoutSeconds;
                    Stopwatch stopwatchList = new Stopwatch();
                    stopwatchList.Start();

                    // Polls without pausing while ContinueProcess is true.
                    while (ContinueProcess)
                    {
                        if (isClientConnected(tcpClient, ref isConnected, ref errorMessage, ref errorCode))
                            if (!isConnected)
                            {
                                RaiseMsg(Color.Black, "...TCP CLIENT now disconnected...", 0);
                                stopwatchList.Stop();
                                break;
                            }

                        if (stopwatchList.Elapsed.Seconds > timeOut)
                        {
                            RaiseMsg(Color.Black, "Timeout in attesa dei dati di risposta dal client..." + stopwatchList.Elapsed.Seconds.ToString(), 0);
                            stopwatchList.Stop();
                            break;
                        }

                        if (networkStream.DataAvailable)
                        {
                            stopwatchList.Stop();
                            RaiseMsg(Color.Black, "Nuovi dati in arrivo dal client...", 0);

                            if (GetClientMessage(ref data, ref errorMessage, ref errorCode))
                            {
                                if (!String.IsNullOrEmpty(data))
                                {
                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                    // Logs the received data itself.
                                    RaiseMsg(Color.Black, String.Format("Stringa di risposta ricevuta dal client: {0}", data), 0);
                                    RaiseMsg(Color.Black, "#######################################################", 0);

                                    // An accepted confirmation returns true.
                                    if (requestManager.ParseResponse(data, ref errorMessage, ref errorCode))
                                    {
                                        return true;
                                    }

                                    break;
                                }
                            }
                        }
                    }
                }
                catch (Exception e)
                {
                    RaiseMsg(Color.Red, "XXX:  " + e.Message, 0);
                }




                // Cancellation phase for an unconfirmed invoice sale.
                RaiseMsg(Color.Chocolate, "******************************************************", 0);
                RaiseMsg(Color.Chocolate, ".............   ANNULLAMENTO BIGLIETTO   .............", 0);
                RaiseMsg(Color.Chocolate, "******************************************************", 0);

                /* get data from response input_object client */
                if (requestManager.getInvoiceRefoundData(ref errorMessage, ref errorCode) && errorMessage == "")
                {
                }


                // getInvoiceRefoundData's outcome does not change the flow. A new time is read for
                // the cancellation sigillo.
                DateTime OraSigilloAnn = DateTime.Now;
                if (!requestManager.GetOraEmissioneSigillo(ref OraSigilloAnn, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get ora emissione sigillo Annullamento fallita: " + errorMessage, 0);
                    return false;
                }


                // Reused for the cancellation amount.
                PrezzoInteroSigillo = 0;

                if (!requestManager.GetImportoTotale(ref PrezzoInteroSigillo, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get importo totale Annullamento fallita: " + errorMessage, 0);
                    return false;
                }

                RaiseMsg(Color.Black, "Carta porta usb Thread Annullamento", 0);

                // A fresh reader is borrowed for the cancellation.
                sc = new SmartCardReader();

                // Own count of five attempts.
                EspositoreSigilloRetry = 0;
                while (true)
                {
                    try
                    {
                        EspositoreSigilloRetry++;

                        if (scLib.GetReaderFromQueue(ref sc, ref errorMessage, ref errorCode))
                        {
                            break;
                        }
                        else
                        {
                            if (EspositoreSigilloRetry == EspositoreSigilloRetryMax)
                            {
                                errorMessage = "Richiesta di un lettore dalla coda non riuscita";
                                RaiseMsg(Color.Black, "Richiesta di un lettore dalla coda non riuscita", 0);
                                return false;
                            }

                            Task.Delay(EspositoreSigilloRetryTimeout).Wait();
                        }
                    }
                    catch (Exception e)
                    {
                        // The fifth exception here is logged and returns false.
                        if (EspositoreSigilloRetry == EspositoreSigilloRetryMax)
                        {
                            RaiseMsg(Color.Black, "Richiesta di un lettore dalla coda non riuscita: " + e.Message, 0);
                            return false;
                        }
                        Task.Delay(EspositoreSigilloRetryTimeout).Wait();
                    }
                }


                sigillo = "";
                counter = 0;

                // Cancellation sigillo for OraSigilloAnn.
                if (!scLib.ComputeSigilloFastML(OraSigilloAnn, (uint)PrezzoInteroSigillo, 
                                                ref sigillo, ref counter, sc.SerialNumber,
                                                ref errorMessage, ref errorCode, sc.nSlot))
                {
                    RaiseMsg(Color.Black, "ComputeSigilloFastML per Annullamento fallita: " + errorMessage, 0);
                    return false;
                }

                // Returns the cancellation reader immediately.
                scLib.PutReaderInQueue(sc, ref errorMessage, ref errorCode);

                // First of the two parse calls for the cancellation.
                requestManager.ParseSigillo(sigillo, sc.smartCard.CfTitolare, sc.CodiceSistema,
                                            sc.SerialNumber, (int)counter,
                                            ref errorMessage, ref errorCode);

                // Second parse call, with OraSigilloAnn, before the registration.
                requestManager.ParseSigilloAnnullamentoLTA(sigillo, sc.smartCard.CfTitolare, sc.CodiceSistema,
                                                           sc.SerialNumber, (int)counter, OraSigilloAnn,
                                                           ref errorMessage, ref errorCode);


                // Reset so that only the cancellation affects the finally check.
                DB_conn_ok = true;
                logDBok = true;
                isTextLogOk = true;
                logLTAok = true;

                // Cancellation registration with type "A".
                if (requestManager.SellRefound(operation_code, "A",
                                               ref DB_conn_ok, ref logDBok, ref logLTAok, ref isTextLogOk,
                                               ref errorMessage, ref errorCode))
                {
                    if (ServerBehaviors.SerializeData)
                        requestManager.SaveJsonTicket();

                    // False makes the INVOICE_SALE case log its emission-error line.
                    return false; 
                }
                else
                {
                    // On a failed cancellation registration the JSON is still written, and control
                    // reaches the final return after finally.
                    if (ServerBehaviors.SerializeData)
                        requestManager.SaveJsonTicket();
                }
            }
            catch (Exception e)
            {
                // Exceptions become errorMessage and false.
                errorMessage = e.Message;
                return false;
            }
            finally
            {
                // Stops the server when a false flag meets its switch, with the same pairing as
                // SellTicket.
                if ((!DB_conn_ok && ServerBehaviors.StopOnDBLogError) ||
                    (!logDBok && ServerBehaviors.StopOnLTALogError) ||
                    (!logLTAok && ServerBehaviors.StopOnTextLogError))
                {
                    AppLogger.LogMessage("mes");
                    SynchronousSocketListener.stopServer();
                }

                // Passes sc to the queue on every exit path.
                scLib.PutReaderInQueue(sc, ref errorMessage, ref errorCode);
            }

            // Reached only when the cancellation registration returned false.
            return true;

        }

        /// <summary>
        /// Cancellation with the RefoundCarnet structure, except that ParseSigilloAnnullamentoLTA
        /// also runs before the first registration. When isAbbonamentoTF reports true, it is called
        /// a second time before SellRefoundTF. The method ends with true after the confirmation
        /// wait.
        /// </summary>
        private bool RefoundInvoice(int operation_code, ref string errorMessage, ref int errorCode)
        {
            bool logDBok = true;
            bool DB_conn_ok = true;
            bool isTextLogOk = true;
            bool logLTAok = true;
            SmartCardReader sc = new SmartCardReader();
            try
            {
                // Rejection here returns false before a reader is taken.
                if (!requestManager.ValidateOraEmissioneSigillo(ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Validazione ora emissione sigillo fallita: " + errorMessage, 0);
                    return false;
                }

                DateTime OraSigillo = DateTime.Now;

                if (!requestManager.GetOraEmissioneSigillo(ref OraSigillo, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get ora emissione sigillo fallita: " + errorMessage, 0);
                    return false;
                }


                int PrezzoInteroSigillo = 0;

                if (!requestManager.GetImportoTotale(ref PrezzoInteroSigillo, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get Importo Totale fallita: " + errorMessage, 0);
                    return false;
                }

                // Replaced by the borrowed reader.
                sc = new SmartCardReader();

                int EspositoreSigilloRetryMax = 5;
                int EspositoreSigilloRetryTimeout = 100;
                int EspositoreSigilloRetry = 0;

                while (true)
                {
                    try
                    {
                        EspositoreSigilloRetry++;
                        // Five attempts, 100 ms apart.
                        if (scLib.GetReaderFromQueue(ref sc, ref errorMessage, ref errorCode))
                        {
                            break;
                        }
                        else
                        {
                            if (EspositoreSigilloRetry == EspositoreSigilloRetryMax)
                            {
                                errorMessage = "Richiesta di un lettore dalla coda non riuscita";
                                RaiseMsg(Color.Black, "Richiesta di un lettore dalla coda non riuscita", 0);
                                return false;
                            }

                            Task.Delay(EspositoreSigilloRetryTimeout).Wait();
                        }
                    }
                    catch (System.Exception)
                    {
                        // The fifth exception goes to the outer catch.
                        if (EspositoreSigilloRetry == EspositoreSigilloRetryMax)
                            throw;

                        Task.Delay(EspositoreSigilloRetryTimeout).Wait();
                    }
                }

                RaiseMsg(Color.Black, "Carta porta usb: " + sc.nSlot.ToString() + "  Thread: " + ClientThread.Name, 0);

                string sigillo = "";
                uint counter = 0;

                // Single sigillo for both possible registrations.
                if (!scLib.ComputeSigilloFastML(OraSigillo, (uint)PrezzoInteroSigillo, 
                                                ref sigillo, ref counter, sc.SerialNumber,
                                                ref errorMessage, ref errorCode, sc.nSlot))
                {
                    RaiseMsg(Color.Red, "ComputeSigilloFastML Fallita: " + errorMessage, 0);
                    return false;
                }

                // Reader returned right after the computation.
                scLib.PutReaderInQueue(sc, ref errorMessage, ref errorCode);

                // Passes the sigillo data. The counter is cast to int.
                requestManager.ParseSigillo(sigillo, sc.smartCard.CfTitolare, sc.CodiceSistema,
                                            sc.SerialNumber, (int)counter,
                                            ref errorMessage, ref errorCode);

                // LTA parse with OraSigillo before the first registration.
                requestManager.ParseSigilloAnnullamentoLTA(sigillo, sc.smartCard.CfTitolare, sc.CodiceSistema,
                                                           sc.SerialNumber, (int)counter, OraSigillo,
                                                         ref errorMessage, ref errorCode);



                string generity_message = "";
                // First registration with type "A". The reply is built in both branches.
                if (requestManager.SellRefound(operation_code, "A",
                                               ref DB_conn_ok, ref logDBok, ref logLTAok, ref isTextLogOk,
                                               ref errorMessage, ref errorCode))
                {
                    requestManager.setResponse(operation_code, ref generity_message,
                                               ref errorMessage, ref errorCode);

                    RaiseMsg(Color.Black, "Registrazione dell'annullamento effettuato correttamente", 0);
                }
                else
                {
                    // The failure branch builds a reply without a "001" status.
                    requestManager.setResponse(operation_code, ref generity_message,
                                               ref errorMessage, ref errorCode);

                    RaiseMsg(Color.Black, "Errore nella registrazione dell'annullamento", 0);
                }


                // The call runs first and sets isAbbTF through ref, then the non-short-circuit &
                // reads it.
                bool isAbbTF = false;
                if (requestManager.isAbbonamentoTF(ref isAbbTF,
                                                   ref errorMessage, ref errorCode)
                    & isAbbTF)
                {
                    // Repeats the LTA parse with the same arguments as the earlier call, just
                    // before SellRefoundTF.
                    requestManager.ParseSigilloAnnullamentoLTA(sigillo, sc.smartCard.CfTitolare, sc.CodiceSistema,
                                                               sc.SerialNumber, (int)counter, OraSigillo,
                                                              ref errorMessage, ref errorCode);

                    // The result is not checked. Its flags feed the finally test.
                    requestManager.SellRefoundTF(operation_code, "A",
                                                 ref DB_conn_ok, ref logDBok, ref logLTAok, ref isTextLogOk,
                                                 ref errorMessage, ref errorCode);
                }


                // Sends the reply that was built after the first registration.
                sendClientMessage(generity_message, ref errorMessage, ref errorCode);
                RaiseMsg(Color.Black, "#######################################################", 0);
                RaiseMsg(Color.Black, String.Format("Stringa di risposta inviata al client: {0}", generity_message), 0);
                RaiseMsg(Color.Black, "#######################################################", 0);

                // JSON copy after the reply, when enabled.
                if (ServerBehaviors.SerializeData)
                    requestManager.SaveJsonTicket();

                /* read Ticket Response Client*/
                string data = "";

                // The answer only decides where true is returned from.
                try
                {
                    RaiseMsg(Color.Black, "In attesa della risposta del client...", 0);

                    bool isConnected = false;                    
                    int timeOut = ServerBehaviors.SocketTimeoutSeconds;
                    Stopwatch stopwatchList = new Stopwatch();
                    stopwatchList.Start();

                    // Polls without pausing.
                    while (ContinueProcess)
                    {
                        if (isClientConnected(tcpClient, ref isConnected, ref errorMessage, ref errorCode))
                            if (!isConnected)
                            {
                                RaiseMsg(Color.Black, "...TCP CLIENT now disconnected...", 0);
                                stopwatchList.Stop();
                                break;
                            }

                        if (stopwatchList.Elapsed.Seconds > timeOut)
                        {
                            RaiseMsg(Color.Black, "Timeout in attesa dei dati di risposta dal client..." + stopwatchList.Elapsed.Seconds.ToString(), 0);
                            stopwatchList.Stop();
                            break;
                        }

                        if (networkStream.DataAvailable)
                        {
                            stopwatchList.Stop();
                            RaiseMsg(Color.Black, "Nuovi dati in arrivo dal client...", 0);

                            if (GetClientMessage(ref data, ref errorMessage, ref errorCode))
                            {
                                if (!String.IsNullOrEmpty(data))
                                {
                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                    RaiseMsg(Color.Black, String.Format("Stringa di risposta ricevuta dal client: {0}", generity_message), 0);
                                    RaiseMsg(Color.Black, "#######################################################", 0);

                                    // A parsed answer returns true at once.
                                    if (requestManager.ParseResponse(data, ref errorMessage, ref errorCode))
                                    {
                                        return true;
                                    }

                                    // An unparsable answer ends the wait, and the method returns
                                    // true.
                                    break;
                                }
                            }
                        }
                    }
                }
                catch (Exception e)
                {
                    // Errors while waiting are logged only.
                    RaiseMsg(Color.Red, "XXX:  " + e.Message, 0);
                }

            }
            catch (Exception e)
            {
                // Exceptions before the wait become errorMessage and false.
                errorMessage = e.Message;
                return false;
            }
            finally
            {
                // Clears the listener's ContinueReclaim and ContinueListening when a false flag
                // meets its switch.
                if ((!DB_conn_ok && ServerBehaviors.StopOnDBLogError) ||
                    (!logDBok && ServerBehaviors.StopOnLTALogError) ||
                    (!logLTAok && ServerBehaviors.StopOnTextLogError))
                {
                    SynchronousSocketListener.ContinueReclaim = false;
                    SynchronousSocketListener.ContinueListening = false;
                }

                // Passes sc back to the queue on every exit.
                scLib.PutReaderInQueue(sc, ref errorMessage, ref errorCode);
            }

            // Reached when the wait ends without a parsed answer.
            return true;
        }

        /// <summary>
        /// Registers TEX_TF_SALE without a reader or sigillo. After the same three requestManager
        /// checks it calls SellRefoundTF with type "V", replies, and waits for confirmation. A
        /// failed registration stops the server and returns false. Otherwise the result is true
        /// whether or not a confirmation arrives, and there is no cancellation phase.
        /// </summary>
        private bool SellTexTF(int operation_code, ref string errorMessage, ref int errorCode)
        {
            bool logDBok = true;
            bool DB_conn_ok = true;
            bool isTextLogOk = true;
            bool logLTAok = true;
            SmartCardReader sc = new SmartCardReader();
            try
            {
                // Rejection here returns false, and the caller only logs it.
                if (!requestManager.ValidateOraEmissioneSigillo(ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Validazione ora emissione sigillo fallita: " + errorMessage, 0);
                    return false;
                }

                DateTime OraSigillo = DateTime.Now;

                // The time is read and checked, but nothing in this method passes it on
                // afterwards.
                if (!requestManager.GetOraEmissioneSigillo(ref OraSigillo, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get ora emissione sigillo fallita: " + errorMessage, 0);
                    return false;
                }

                int PrezzoInteroSigillo = 0;

                // The amount is read and checked in the same way, and only its success decides
                // whether the method goes on.
                if (!requestManager.GetImportoTotale(ref PrezzoInteroSigillo, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get Importo Totale fallita: " + errorMessage, 0);
                    return false;
                }



                string generity_message = "";
                // Registration through SellRefoundTF with type "V". Its flags are not examined
                // afterwards, because the finally block is empty.
                if (requestManager.SellRefoundTF(operation_code, "V",
                                                 ref DB_conn_ok, ref logDBok, 
                                                 ref logLTAok, ref isTextLogOk,
                                                 ref errorMessage, ref errorCode))
                {
                    requestManager.setResponse(operation_code, ref generity_message,
                                               ref errorMessage, ref errorCode);

                    RaiseMsg(Color.Black, "Registrazione del biglietto turno fisso effettuata correttamente", 0);
                }
                else
                {
                    // On failure the recovery line is written under getIdVend, the server is
                    // stopped, and no reply is sent.
                    RaiseMsg(Color.Black, "Errore nella registrazione del biglietto turno fisso: " + errorMessage, 0);
                    AppLogger.Recover("Errore nella registrazione del biglietto turno fisso: " + errorMessage, requestManager.getIdVend());
                    SynchronousSocketListener.stopServer();
                    return false;
                }
                // Sends the reply. Write errors only fill errorMessage.
                sendClientMessage(generity_message, ref errorMessage, ref errorCode);
                RaiseMsg(Color.Black, "#######################################################", 0);
                RaiseMsg(Color.Black, String.Format("Stringa di risposta inviata al client: {0}", generity_message), 0);
                RaiseMsg(Color.Black, "#######################################################", 0);

                // JSON copy only when SerializeData is set.
                if (ServerBehaviors.SerializeData)
                    requestManager.SaveJsonTicket();

                /* read Ticket Response Client*/
                string data = "";

                // The client's answer only decides where true is returned from.
                try
                {
                    RaiseMsg(Color.Black, "In attesa della risposta del client...", 0);

                    bool isConnected = false;                  
                    int timeOut = ServerBehaviors.SocketTimeoutSeconds;
                    Stopwatch stopwatchList = new Stopwatch();
                    stopwatchList.Start();

                    // Polls without pausing while ContinueProcess is true.
                    while (ContinueProcess)
                    {
                        if (isClientConnected(tcpClient, ref isConnected, ref errorMessage, ref errorCode))
                            if (!isConnected)
                            {
                                RaiseMsg(Color.Black, "...TCP CLIENT now disconnected...", 0);
                                stopwatchList.Stop();
                                break;
                            }

                        if (stopwatchList.Elapsed.Seconds > timeOut)
                        {
                            RaiseMsg(Color.Black, "Timeout in attesa dei dati di risposta dal client..." + stopwatchList.Elapsed.Seconds.ToString(), 0);
                            stopwatchList.Stop();
                            break;
                        }

                        if (networkStream.DataAvailable)
                        {
                            stopwatchList.Stop();
                            RaiseMsg(Color.Black, "Nuovi dati in arrivo dal client...", 0);

                            if (GetClientMessage(ref data, ref errorMessage, ref errorCode))
                            {
                                if (!String.IsNullOrEmpty(data))
                                {
                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                    RaiseMsg(Color.Black, String.Format("Stringa di risposta ricevuta dal client: {0}", generity_message), 0);
                                    RaiseMsg(Color.Black, "#######################################################", 0);

                                    // A parsed answer returns true at once.
                                    if (requestManager.ParseResponse(data, ref errorMessage, ref errorCode))
                                    {
                                        return true;
                                    }

                                    // An unparsable answer ends the wait, and the method returns
                                    // true.
                                    break;
                                }
                            }
                        }
                    }
                }
                catch (Exception e)
                {
                    // Errors while waiting are logged only.
                    RaiseMsg(Color.Red, "XXX:  " + e.Message, 0);
                }

            }
            catch (Exception e)
            {
                // Exceptions before the wait become errorMessage and false.
                errorMessage = e.Message;
                return false;
            }
            finally
            {
                
            }

            // Reached when the wait ends without a parsed answer.
            return true;
        }

        /// <summary>
        /// Same steps as RefoundTex: one sigillo, ParseSigillo and ParseSigilloAnnullamentoLTA with
        /// OraSigillo, a type "A" registration whose reply is sent in either case, a confirmation
        /// wait, and true at the end. Its finally block clears the listener's ContinueReclaim and
        /// ContinueListening flags.
        /// </summary>
        private bool _RefoundTex(int operation_code, ref string errorMessage, ref int errorCode)
        {
            bool logDBok = true;
            bool DB_conn_ok = true;
            bool isTextLogOk = true;
            bool logLTAok = true;
            SmartCardReader sc = new SmartCardReader();
            try
            {
                // Rejection here returns false before a reader is taken.
                if (!requestManager.ValidateOraEmissioneSigillo(ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Validazione ora emissione sigillo fallita: " + errorMessage, 0);
                    return false;
                }

                DateTime OraSigillo = DateTime.Now;

                if (!requestManager.GetOraEmissioneSigillo(ref OraSigillo, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get ora emissione sigillo fallita: " + errorMessage, 0);
                    return false;
                }


                int PrezzoInteroSigillo = 0;

                if (!requestManager.GetImportoTotale(ref PrezzoInteroSigillo, ref errorMessage, ref errorCode))
                {
                    RaiseMsg(Color.Black, "Get Importo Totale fallita: " + errorMessage, 0);
                    return false;
                }

                // Replaced by the borrowed reader.
                sc = new SmartCardReader();

                int EspositoreSigilloRetryMax = 5;
                int EspositoreSigilloRetryTimeout = 100;
                int EspositoreSigilloRetry = 0;

                while (true)
                {
                    try
                    {
                        EspositoreSigilloRetry++;
                        // Five attempts, 100 ms apart.
                        if (scLib.GetReaderFromQueue(ref sc, ref errorMessage, ref errorCode))
                        {
                            break;
                        }
                        else
                        {
                            if (EspositoreSigilloRetry == EspositoreSigilloRetryMax)
                            {
                                errorMessage = "Richiesta di un lettore dalla coda non riuscita";
                                RaiseMsg(Color.Black, "Richiesta di un lettore dalla coda non riuscita", 0);
                                return false;
                            }

                            Task.Delay(EspositoreSigilloRetryTimeout).Wait();
                        }
                    }
                    catch (System.Exception)
                    {
                        // The fifth exception goes to the outer catch.
                        if (EspositoreSigilloRetry == EspositoreSigilloRetryMax)
                            throw;

                        Task.Delay(EspositoreSigilloRetryTimeout).Wait();
                    }
                }

                RaiseMsg(Color.Black, "Carta porta usb: " + sc.nSlot.ToString() + "  Thread: " + ClientThread.Name, 0);

                string sigillo = "";
                uint counter = 0;

                // Single sigillo for the cancellation.
                if (!scLib.ComputeSigilloFastML(OraSigillo, (uint)PrezzoInteroSigillo,
                                                ref sigillo, ref counter, sc.SerialNumber,
                                                ref errorMessage, ref errorCode, sc.nSlot))
                {
                    RaiseMsg(Color.Red, "ComputeSigilloFastML Fallita: " + errorMessage, 0);
                    return false;
                }

                // Reader returned right after the computation, and again in finally.
                scLib.PutReaderInQueue(sc, ref errorMessage, ref errorCode);

                requestManager.ParseSigillo(sigillo, sc.smartCard.CfTitolare, sc.CodiceSistema,
                                            sc.SerialNumber, (int)counter,
                                           ref errorMessage, ref errorCode);

                // LTA parse with the same OraSigillo used for the sigillo.
                requestManager.ParseSigilloAnnullamentoLTA(sigillo, sc.smartCard.CfTitolare, sc.CodiceSistema,
                                                           sc.SerialNumber, (int)counter, OraSigillo,
                                                          ref errorMessage, ref errorCode);




                string generity_message = "";
                // Type "A" registration. Both branches build a reply.
                if (requestManager.SellRefound(operation_code, "A",
                                               ref DB_conn_ok, ref logDBok, ref logLTAok, ref isTextLogOk,
                                               ref errorMessage, ref errorCode))
                {
                    requestManager.setResponse(operation_code, ref generity_message,
                                               ref errorMessage, ref errorCode);

                    RaiseMsg(Color.Black, "Registrazione dell'annullamento effettuato correttamente", 0);
                }
                else
                {
                    // The failure branch builds a reply without a "001" status.
                    requestManager.setResponse(operation_code, ref generity_message,
                                               ref errorMessage, ref errorCode);

                    RaiseMsg(Color.Black, "Errore nella registrazione dell'annullamento", 0);
                }


                // Sends the built reply. Write errors only fill errorMessage.
                sendClientMessage(generity_message, ref errorMessage, ref errorCode);
                RaiseMsg(Color.Black, "#######################################################", 0);
                RaiseMsg(Color.Black, String.Format("Stringa di risposta inviata al client: {0}", generity_message), 0);
                RaiseMsg(Color.Black, "#######################################################", 0);

                // JSON copy after the reply, when enabled.
                if (ServerBehaviors.SerializeData)
                    requestManager.SaveJsonTicket();

                /* read Ticket Response Client*/
                string data = "";

                // The answer only decides where true is returned from.
                try
                {
                    RaiseMsg(Color.Black, "In attesa della risposta del client...", 0);

                    bool isConnected = false;                   
                    int timeOut = ServerBehaviors.SocketTimeoutSeconds;
                    Stopwatch stopwatchList = new Stopwatch();
                    stopwatchList.Start();

                    // Polls without pausing.
                    while (ContinueProcess)
                    {
                        if (isClientConnected(tcpClient, ref isConnected, ref errorMessage, ref errorCode))
                            if (!isConnected)
                            {
                                RaiseMsg(Color.Black, "...TCP CLIENT now disconnected...", 0);
                                stopwatchList.Stop();
                                break;
                            }

                        if (stopwatchList.Elapsed.Seconds > timeOut)
                        {
                            RaiseMsg(Color.Black, "Timeout in attesa dei dati di risposta dal client..." + stopwatchList.Elapsed.Seconds.ToString(), 0);
                            stopwatchList.Stop();
                            break;
                        }

                        if (networkStream.DataAvailable)
                        {
                            stopwatchList.Stop();
                            RaiseMsg(Color.Black, "Nuovi dati in arrivo dal client...", 0);

                            if (GetClientMessage(ref data, ref errorMessage, ref errorCode))
                            {
                                if (!String.IsNullOrEmpty(data))
                                {
                                    RaiseMsg(Color.Black, "#######################################################", 0);
                                    RaiseMsg(Color.Black, String.Format("Stringa di risposta ricevuta dal client: {0}", generity_message), 0);
                                    RaiseMsg(Color.Black, "#######################################################", 0);

                                    // A parsed answer returns true at once.
                                    if (requestManager.ParseResponse(data, ref errorMessage, ref errorCode))
                                    {
                                        return true;
                                    }

                                    // An unparsable answer ends the wait, and the method returns
                                    // true.
                                    break;
                                }
                            }
                        }
                    }
                }
                catch (Exception e)
                {
                    // Errors while waiting are logged only.
                    RaiseMsg(Color.Red, "XXX:  " + e.Message, 0);
                }


            }
            catch (Exception e)
            {
                // Exceptions before the wait become errorMessage and false.
                errorMessage = e.Message;
                return false;
            }
            finally
            {
                // Clears the listener's ContinueReclaim and ContinueListening when a false flag
                // meets its switch.
                if ((!DB_conn_ok && ServerBehaviors.StopOnDBLogError) ||
                    (!logDBok && ServerBehaviors.StopOnLTALogError) ||
                    (!logLTAok && ServerBehaviors.StopOnTextLogError))
                {
                    SynchronousSocketListener.ContinueReclaim = false;
                    SynchronousSocketListener.ContinueListening = false;
                }

                // Passes sc back to the queue on every exit.
                scLib.PutReaderInQueue(sc, ref errorMessage, ref errorCode);
            }

            // Reached when the wait ends without a parsed answer.
            return true;
        }

        /// <summary>
        /// Card presence check for SERVER_CHECK and SERVER_CHECK_WITH_SMART_CARD.
        /// IsThereAtLeastOneCardIn is tried at most twice, 100 ms apart. On success the reader slot
        /// goes into the reply through the setResponse overload that takes nSlot, and the reply is
        /// sent from here. On failure nothing is sent here, and the caller builds and sends the
        /// "001" reply.
        /// </summary>
        private bool ExistCardInReader(int operation_code, ref string errorMessage, ref int errorCode)
        {
            SmartCardReader sc = new SmartCardReader();
            // Filled by IsThereAtLeastOneCardIn. A non-empty value is shown in red but does not
            // change the result.
            string presetMessage = "";
            try
            {
                sc = new SmartCardReader();

                // Only two attempts: the first failure waits 100 ms and the second returns false,
                // so the check gives up after about 100 ms of waiting.
                int EspositoreSigilloRetryMax = 2;
                int EspositoreSigilloRetryTimeout = 100;
                int EspositoreSigilloRetry = 0;

                while (true)
                {
                    try
                    {
                        EspositoreSigilloRetry++;
                        // On success sc is filled by ref with the reader that was found, and its
                        // slot is used below.
                        if (scLib.IsThereAtLeastOneCardIn(ref sc, true, ref presetMessage,
                                                          ref errorMessage, ref errorCode))
                        {
                            if (presetMessage != "")
                                RaiseMsg(Color.Red, "--> --> -->  " + presetMessage, 0);
                            break;
                        }
                        else
                        {
                            // The second false result sets a fixed errorMessage and returns false.
                            if (EspositoreSigilloRetry == EspositoreSigilloRetryMax)
                            {
                                errorMessage = "Check If Exist Card In Reader fallita";
                                RaiseMsg(Color.Black, "Check If Exist Card In Reader fallita", 0);
                                return false;
                            }

                            Task.Delay(EspositoreSigilloRetryTimeout).Wait();
                        }
                    }
                    catch (System.Exception)
                    {
                        // The second exception is rethrown, and the catch below turns it into
                        // errorMessage and false.
                        if (EspositoreSigilloRetry == EspositoreSigilloRetryMax)
                            throw;

                        Task.Delay(EspositoreSigilloRetryTimeout).Wait();
                    }
                }

                // Logs the slot of the reader that holds a card.
                RaiseMsg(Color.Black, "Carta porta usb: " + sc.nSlot.ToString() + "  Thread: " + ClientThread.Name, 0);

                string generity_message = "";
                // This overload also takes sc.nSlot, so the reply carries the slot that was found.
                requestManager.setResponse(operation_code, ref generity_message, sc.nSlot,
                                           ref errorMessage, ref errorCode);

                RaiseMsg(Color.Black, "Check lettore e smart card  effettuato correttamente", 0);
                RaiseMsg(Color.Black, "#######################################################", 0);
                RaiseMsg(Color.Black, String.Format("Stringa di risposta inviata al client: {0}", generity_message), 0);
                RaiseMsg(Color.Black, "#######################################################", 0);

                // The reply is sent only on the success path. Write errors only fill errorMessage.
                sendClientMessage(generity_message, ref errorMessage, ref errorCode);
            }
            catch (Exception e)
            {
                // Exceptions from the retries, from setResponse or from the send become
                // errorMessage and false.
                errorMessage = e.Message;
                return false;
            }
            finally
            {

            }

            return true;
        }

        /// <summary>
        /// Reopens each connection on its own terms: connCinema through openConnectionCinema and
        /// connWtic through openConnectionFiscale, each only when null or ConnectionState.Closed. A
        /// connection in any other state, such as Broken, is left as it is. The first exception
        /// ends the work, so if the first open throws, the second connection is not checked.
        /// err_code is never set.
        /// </summary>
        public bool CheckAndRestoreDBConnection(int operation_code, 
                                                ref string err_message, ref int err_code)
        {
            try
            {
                // The null test comes first, so State is read only on an existing connection.
                if (oracleLib.connCinema == null ||
                    oracleLib.connCinema.State.Equals(ConnectionState.Closed))
                    oracleLib.openConnectionCinema();

                if (oracleLib.connWtic == null ||
                    oracleLib.connWtic.State.Equals(ConnectionState.Closed))
                    oracleLib.openConnectionFiscale();
            }
            catch (System.Exception ex)
            {
                // Only the message is reported. The caller logs it and answers with a "001" reply.
                err_message = ex.Message;
                return false;
            }

            return true;
        }

        public bool checkSmartCardIsOn(ref string err_message, ref int err_code)
        {
            try
            {
            }
            catch (System.Exception)
            {
            }

            return true;
        }

        private bool TestSmartCardReset(int operation_code, ref string errorMessage, ref int errorCode)
        {
            return true;
        }

        /// <summary>
        /// Calls scLib.ReleaseReader up to five times, 100 ms apart, using the same retry rules as
        /// reader acquisition in the sale methods. On success it replies with the slot of the
        /// reader that sc now describes. The reader is not passed to PutReaderInQueue here.
        /// </summary>
        private bool RequestReader(int operation_code, ref string errorMessage, ref int errorCode)
        {
            SmartCardReader sc = new SmartCardReader();

            try
            {
                // ReleaseReader fills this by ref on success.
                sc = new SmartCardReader();

                // Five attempts: four failures wait 100 ms each, and the fifth returns false.
                int EspositoreSigilloRetryMax = 5;
                int EspositoreSigilloRetryTimeout = 100;
                int EspositoreSigilloRetry = 0;

                while (true)
                {
                    try
                    {
                        EspositoreSigilloRetry++;
                        // A true result ends the retry loop, and sc then describes the affected
                        // reader.
                        if (scLib.ReleaseReader(ref sc, ref errorMessage, ref errorCode))
                        {
                            break;
                        }
                        else
                        {
                            // The fifth false result sets a fixed errorMessage and returns false,
                            // and the caller sends the "001" reply.
                            if (EspositoreSigilloRetry == EspositoreSigilloRetryMax)
                            {
                                errorMessage = "ReleaseReader From Queue fallita";
                                RaiseMsg(Color.Black, "ReleaseReader From Queue fallita", 0);
                                return false;
                            }

                            Task.Delay(EspositoreSigilloRetryTimeout).Wait();
                        }
                    }
                    catch (System.Exception)
                    {
                        // The fifth exception is rethrown to the catch below.
                        if (EspositoreSigilloRetry == EspositoreSigilloRetryMax)
                            throw;

                        Task.Delay(EspositoreSigilloRetryTimeout).Wait();
                    }
                }

                // Logs the affected slot and the thread name.
                RaiseMsg(Color.Black, "Carta porta usb: " + sc.nSlot.ToString() + "  Thread: " + ClientThread.Name, 0);

                string generity_message = "";
                // The reply includes sc.nSlot through the slot-taking setResponse overload.
                requestManager.setResponse(operation_code, ref generity_message, sc.nSlot,
                                           ref errorMessage, ref errorCode);

                RaiseMsg(Color.Black, "Rilascio del lettore effettuato correttamente", 0);
                RaiseMsg(Color.Black, "#######################################################", 0);
                RaiseMsg(Color.Black, String.Format("Stringa di risposta inviata al client: {0}", generity_message), 0);
                RaiseMsg(Color.Black, "#######################################################", 0);

                // Sent only on success. Write errors only fill errorMessage.
                sendClientMessage(generity_message, ref errorMessage, ref errorCode);
            }
            catch (Exception e)
            {
                // Exceptions become errorMessage and false.
                errorMessage = e.Message;
                return false;
            }
            finally
            {

            }

            return true;
        }

        /// <summary>
        /// Counterpart of RequestReader that calls scLib.HookReader, with the same five attempts at
        /// 100 ms spacing. On success it replies with the slot of the reader in sc, and on failure
        /// the caller sends the "001" reply.
        /// </summary>
        private bool ReleaseReader(int operation_code, ref string errorMessage, ref int errorCode)
        {
            SmartCardReader sc = new SmartCardReader();

            try
            {
                // HookReader fills this by ref on success.
                sc = new SmartCardReader();

                // Same limits as RequestReader: up to five attempts, about 400 ms of waiting at
                // most.
                int EspositoreSigilloRetryMax = 5;
                int EspositoreSigilloRetryTimeout = 100;
                int EspositoreSigilloRetry = 0;

                while (true)
                {
                    try
                    {
                        EspositoreSigilloRetry++;
                        // A true result ends the retry loop.
                        if (scLib.HookReader(ref sc, ref errorMessage, ref errorCode))
                        {
                            break;
                        }
                        else
                        {
                            // The fifth false result sets a fixed errorMessage and returns false.
                            if (EspositoreSigilloRetry == EspositoreSigilloRetryMax)
                            {
                                errorMessage = "HookReader Into Queue fallita";
                                RaiseMsg(Color.Black, "HookReader Into Queue fallita", 0);
                                return false;
                            }

                            Task.Delay(EspositoreSigilloRetryTimeout).Wait();
                        }
                    }
                    catch (System.Exception)
                    {
                        // The fifth exception is rethrown to the catch below.
                        if (EspositoreSigilloRetry == EspositoreSigilloRetryMax)
                            throw;

                        Task.Delay(EspositoreSigilloRetryTimeout).Wait();
                    }
                }

                // Logs the hooked slot and the thread name.
                RaiseMsg(Color.Black, "Carta porta usb: " + sc.nSlot.ToString() + "  Thread: " + ClientThread.Name, 0);

                string generity_message = "";
                // The reply carries sc.nSlot.
                requestManager.setResponse(operation_code, ref generity_message, sc.nSlot,
                                           ref errorMessage, ref errorCode);

                RaiseMsg(Color.Black, "Riaggancio del lettore effettuato correttamente", 0);
                RaiseMsg(Color.Black, "#######################################################", 0);
                RaiseMsg(Color.Black, String.Format("Stringa di risposta inviata al client: {0}", generity_message), 0);
                RaiseMsg(Color.Black, "#######################################################", 0);

                // Sent only on success. Write errors only fill errorMessage.
                sendClientMessage(generity_message, ref errorMessage, ref errorCode);
            }
            catch (Exception e)
            {
                // Exceptions become errorMessage and false.
                errorMessage = e.Message;
                return false;
            }
            finally
            {

            }

            return true;
        }

        /// <summary>
        /// Reports liveness through isConnected and returns false only if the check threw. The
        /// Connected properties reflect the last I/O operation, so the method also polls: Poll(0,
        /// SelectRead) is true when data is waiting or the peer has closed, and a one-byte Peek
        /// tells the two apart, with 0 bytes meaning closed. Peek leaves the byte in the buffer for
        /// the next read.
        /// </summary>
        private bool isClientConnected(TcpClient _tcpClient, ref bool isConnected,
                                       ref string errorMessage, ref int errorCode)
        {
            try
            {
                // Every link has to be present and connected. A null client or socket sets
                // isConnected to false without touching the socket.
                if (_tcpClient != null && _tcpClient.Client != null && _tcpClient.Connected && _tcpClient.Client.Connected)
                {
                    // Assumed connected until the poll shows otherwise. When Poll returns false
                    // (no data, no close), this value stands.
                    isConnected = true;

                    /* pear the client */
                    if (_tcpClient.Client.Poll(0, SelectMode.SelectRead)) //Returns true if connection is closed
                    {
                        // One byte is enough to tell data from a closed connection.
                        byte[] buff = new byte[1];
                        if (_tcpClient.Client.Receive(buff, SocketFlags.Peek) == 0) //Will return 0 when connection is closed                            
                        {
                            isConnected = false;
                        }
                        else
                        {
                            // Data is waiting, so the connection is alive and the byte stays
                            // queued for GetClientMessage.
                            isConnected = true;
                        }
                    }
                }
                else
                    isConnected = false;
            }
            catch (Exception e)
            {
                // Only the message is reported. isConnected keeps whatever value it had before the
                // exception.
                errorMessage = e.Message;
                return false;
            }

            return true;
        }

        /// <summary>
        /// Writes the text as ASCII in one Write, so characters outside ASCII are sent as '?'. No
        /// delimiter or length prefix is added. Failures only set errorMessage: callers get no
        /// return value, and errorCode is left unchanged.
        /// </summary>
        private void sendClientMessage(string message, ref string errorMessage, ref int errorCode)
        {
            try
            {
                // An empty message produces a zero-length write.
                byte[] bytes = System.Text.Encoding.ASCII.GetBytes(message);
                networkStream.Write(bytes, 0, bytes.Length);
            }
            catch (Exception e)
            {
                errorMessage = e.Message;
            }
        }

        /// <summary>
        /// Performs one Read of at most ReceiveBufferSize - 1 bytes, decodes them as ASCII and
        /// removes every CR and LF, not only trailing ones. Example: bytes for "AB\r\nC\n" give
        /// "ABC". A message longer than one read is split across calls. When no data is waiting,
        /// message keeps its previous value and the method still returns true.
        /// </summary>
        private bool GetClientMessage(ref string message,
                                      ref string errorMessage, ref int errorCode)
        {
            string data = "";
            try
            {
                /* read data from client */
                byte[] bytes = new Byte[tcpClient.ReceiveBufferSize];

                // Checked again here, so the Read below runs only when bytes are buffered.
                if (networkStream.DataAvailable)
                {
                    RaiseMsg(Color.Black, ".... lettura dati dal client...", 0);

                    // Reads at most one byte less than the buffer size. With a ReceiveBufferSize
                    // of 8192, for example, at most 8191 bytes are taken per call.
                    int dataRead = networkStream.Read(bytes, 0, (tcpClient.ReceiveBufferSize - 1));

                    // A zero-byte read leaves message unchanged.
                    if (dataRead > 0)
                    {
                        // Bytes above 127 decode as '?' under ASCII decoding.
                        data = System.Text.Encoding.ASCII.GetString(bytes, 0, dataRead);
                        message = data.Replace("\r", string.Empty).Replace("\n", string.Empty);
                    }
                }
            }
            catch (Exception e)
            {
                // A failed read reports false, and ProcessRequest then skips processing for that
                // pass.
                errorMessage = e.Message;
                return false;
            }

            return true;
        }

        /// <summary>
        /// Sends a request and waits for a reply that requestManager.ParseResponse can parse. It
        /// returns false only on an exception, and true after a parsed reply, an unparsable reply,
        /// a detected close, or ContinueProcess turning false. The loop has no time limit of its
        /// own.
        /// </summary>
        private bool sendReceiveTcpMessage(string message, ref string response,
                                           ref string errorMessage, ref int errorCode)
        {
            String data = "";
            try
            {
                // The request is encoded as ASCII, so characters outside ASCII are sent as '?'.
                byte[] byteRequest = System.Text.Encoding.ASCII.GetBytes(message);

                // Write request to the NetworkStream.
                networkStream.Write(byteRequest, 0, byteRequest.Length);

                RaiseMsg(Color.Black, "Processing Request...", 0);


                // Keeps polling while ContinueProcess is true, without pausing between passes.
                while (ContinueProcess)
                {
                    // New buffer of ReceiveBufferSize bytes each pass, and at most one byte less
                    // is read into it.
                    byte[] bytes = new Byte[tcpClient.ReceiveBufferSize];

                    /* prima parte */
                    if (tcpClient != null && tcpClient.Client != null && tcpClient.Connected && tcpClient.Client.Connected)
                    {
                        // Same poll-and-peek test as isClientConnected. A peeked byte means data
                        // is waiting and the pass continues.
                        if (tcpClient.Client.Poll(0, SelectMode.SelectRead)) //Returns true if connection is closed
                        {

                            byte[] buff = new byte[1];
                            if (tcpClient.Client.Receive(buff, SocketFlags.Peek) == 0) //Will return 0 when connection is closed
                            {

                                RaiseMsg(Color.Black, "...TCP CLIENT now disconnected...", 0);
                                // A detected close ends the loop, and the method returns true
                                // below.
                                break;
                            }
                            else
                                RaiseMsg(Color.Black, "...TCP CLIENT already connected...", 0);
                        }

                    }

                    // Reads only when bytes are buffered, so the loop does not block on Read.
                    if (networkStream.DataAvailable)
                    {
                        RaiseMsg(Color.Black, "Nuovi dati in arrivo dal client...", 0);

                        // One read per reply. A reply larger than the buffer is handled only in
                        // part.
                        int dataRead = networkStream.Read(bytes, 0, (tcpClient.ReceiveBufferSize - 1));

                        if (dataRead > 0)
                        {
                            data = System.Text.Encoding.ASCII.GetString(bytes, 0, dataRead);
                            // Every CR and LF is removed before parsing, as in GetClientMessage.
                            data = data.Replace("\r", string.Empty).Replace("\n", string.Empty);

                            // A reply that ParseResponse accepts returns true at once.
                            if (requestManager.ParseResponse(data, ref errorMessage, ref errorCode))
                            {
                                return true;
                            }

                            // An unparsable reply ends the loop, and the method still returns
                            // true.
                            break;
                        }
                    }



                }

                return true;
            }
            catch (Exception e)
            {
                // Write, read or parse exceptions become errorMessage and false.
                errorMessage = e.Message;
                return false;
            }
        }
    }
}
