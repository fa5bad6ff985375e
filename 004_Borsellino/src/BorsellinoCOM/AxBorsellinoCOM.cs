/*
 * Wraps the static card driver clsDriverTessera for COM clients and returns each result as an
 * upper-case "TRUE" or "FALSE" string. Driver events record the card in oTessera, and two 500 ms
 * timers retry until the card is free and the host has set BoxIsReady, then open the card window
 * on its own thread. A sale runs against a copy of that card: IniziaEmissione opens the session,
 * VerificaAddebito and AddebitaBiglietto/AddebitaPagamento check and charge it, and FineEmissione
 * or LiberaTessera close it. A socket listener on port 11000 links this instance with others
 * sharing the reader. SetApplicationFocusId and RestoreApplicationFocusId send focus requests to
 * them, and CreateResponse builds replies in the same message formats, so polling stays with the
 * application that holds focus.
 */
using System;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using Priradex.Data;
using Borsellino;
using System.Threading;
using System.Runtime.InteropServices;
using System.Security.Permissions;
using System.Reflection;

namespace BorsellinoCOM
{
    /// <summary>
    /// AutoDual makes COM generate a dual class interface, so clients can bind to these members
    /// early or through IDispatch.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual), ComVisible(true)]
    public class AxBorsellinoCOM : IAxBorsellinoCOM
    {
        /// <summary>
        /// The logger is named after this class and is configured in the constructor from a .config
        /// file placed next to the loaded module.
        /// </summary>
        private static readonly log4net.ILog log = log4net.LogManager.GetLogger(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType);

        /// <summary>
        /// Card last accepted from a driver TesseraChanged event, or null when no card is held. The
        /// getters below read it, each with its own order of preference against the session copy.
        /// </summary>
        private clsTessera oTessera = null;
        /// <summary>
        /// Copy of oTessera made when a debit session starts. While it is non-null a session is
        /// open: TesseraInUso reports "TRUE" and the charge methods work on it. FineEmissione and
        /// LiberaTessera set it back to null.
        /// </summary>
        private clsTessera oTesseraEmissione = null;
        /// <summary>
        /// Snapshot of the session card taken by FineEmissione, so the host can still read the last
        /// session after it ends. Each new session start resets it to null.
        /// </summary>
        private clsTessera oTesseraUltimaEmissione = null;
        /// <summary>
        /// Card window while its thread runs. ShowForm opens a new window only while this is null,
        /// and OpenForm's finally block clears it once the window is gone.
        /// </summary>
        private frmSingolaTessera oFormTessera = null;
        private frmTransparentBack oFormBackTessera = null;

        /// <summary>
        /// Restarted every 500 ms while the driver reports the card in use. When use ends, it opens
        /// the window for the held card.
        /// </summary>
        private System.Timers.Timer oTimeUsingTessera;
        /// <summary>
        /// Handlers are kept in fields so ChiudiBorsellino can detach the very delegate instances
        /// that were attached.
        /// </summary>
        private System.Timers.ElapsedEventHandler oHandlerTimerUsingTessera;
        /// <summary>
        /// Retries every 500 ms to open the window for an inserted card until the host sets
        /// BoxIsReady to "TRUE". It stops once the card is gone or the window has been requested.
        /// </summary>
        private System.Timers.Timer oTimeTesseraInsertedBoxNotReady;
        private System.Timers.ElapsedEventHandler oHandlerTimeTesseraInsertedBoxNotReady;

        /// <summary>
        /// The same delegate instance is removed and re-added around each ShowForm call, and
        /// removed for good in ChiudiBorsellino.
        /// </summary>
        private TesseraChangedEventHandler oTesseraChangeHandler;
        private UsingTesseraChangedEventHandler oUsingTesseraChangeHandler;
        private ErrorLinkTesseraEventHandler oErrorLinkTesseraEventHandler;

        /// <summary>
        /// Set only through the BoxIsReady property. It decides whether a card event opens the
        /// window now or starts the retry timer.
        /// </summary>
        private bool lBoxIsReady = false;

        /// <summary>
        /// Chained in the constructor: the implemented server feeds the generic one, which feeds
        /// the listener. The implemented server also gets this object and the listener back.
        /// </summary>
        private ClasseServerBorsellinoImplemented oServerImplemented;
        private ClasseServerGenericBorsellino oServerGeneric;
        private ClasseListenerBorsellino oServerListener;

        /// <summary>
        /// Raised with "TRUE" when a card is held and "FALSE" otherwise, just before the card
        /// window is requested.
        /// </summary>
        public delegate void DelegateTesseraPresentChange(string Present);
        public event DelegateTesseraPresentChange TesseraPresentChange;

        /// <summary>
        /// The driver members are static and shared by the whole process, so the constructor first
        /// resets them before hooking the driver events, creating the timers and starting the
        /// socket listener.
        /// </summary>
        public AxBorsellinoCOM()
        {
            try
            {
                // Reads "<module file>.config", so Borsellino.dll reads Borsellino.dll.config. Any
                // failure is ignored and construction goes on without that logging setup.
                log4net.Config.XmlConfigurator.Configure(new System.IO.FileInfo(System.Reflection.Assembly.GetExecutingAssembly().GetLoadedModules()[0].FullyQualifiedName + ".config"));
            }
            catch { }
            log.Debug("AxBorsellinoCOM COSTRUTTORE inizio");
            // Visual styles must be enabled before this component creates any form, or its windows
            // draw in the classic style.
            Application.EnableVisualStyles();
            // Clears card state that an earlier instance in the same process may have left in the
            // static driver.
            clsDriverTessera.CanUseTessera = true;
            // Default local user. SetLocalUser can replace it later.
            clsDriverTessera.LocalOracleUser = "CINEMA";
            clsDriverTessera.FixedTessera = null;
            clsDriverTessera.TesseraPrecedente = null;
            clsDriverTessera.Tessera = null;

            oTesseraChangeHandler = new TesseraChangedEventHandler(this.AxBorsellinoCOMclsDriverTessera_TesseraChanged);
            oUsingTesseraChangeHandler = new UsingTesseraChangedEventHandler(this.clsDriverTessera_UsingTesseraChanged);
            oErrorLinkTesseraEventHandler = new ErrorLinkTesseraEventHandler(AxBorsellinoCOMclsDriveTessera_ErrorLinkTessera);
            // From here on, driver card events reach this instance. Card changes are handled by
            // AxBorsellinoCOMclsDriverTessera_TesseraChanged.
            clsDriverTessera.TesseraChanged += oTesseraChangeHandler;
            clsDriverTessera.UsingTesseraChanged += this.oUsingTesseraChangeHandler;
            clsDriverTessera.ErrorLinkTessera += oErrorLinkTesseraEventHandler;

            // Both timers start stopped. System.Timers.Timer raises Elapsed on thread-pool
            // threads, so those handlers run on different threads from the COM calls while using
            // the same fields.
            oTimeUsingTessera = new System.Timers.Timer(500);
            oHandlerTimerUsingTessera = new System.Timers.ElapsedEventHandler(this.oTimerUsingTessera_Elapsed);
            oTimeUsingTessera.Elapsed += oHandlerTimerUsingTessera;

            oTimeTesseraInsertedBoxNotReady = new System.Timers.Timer(500);
            oHandlerTimeTesseraInsertedBoxNotReady = new System.Timers.ElapsedEventHandler(this.oTimeTesseraInsertedBoxNotReady_Elapsed);
            oTimeTesseraInsertedBoxNotReady.Elapsed += oHandlerTimeTesseraInsertedBoxNotReady;

            this.oServerImplemented = new ClasseServerBorsellinoImplemented(this);
            this.oServerGeneric = new ClasseServerGenericBorsellino(this.oServerImplemented);
            this.oServerListener = new ClasseListenerBorsellino(this.oServerGeneric);

            // The implemented server gets the listener after all three objects exist, because the
            // listener is built last from the generic server.
            this.oServerImplemented.SetServerAndListenObjects(this.oServerListener);
            this.oServerListener.MessageToInterfaceFromServer += new ClasseListenerBorsellino.EventHandlerMessageToInterfaceFromServer(oServerListener_MessageToInterfaceFromServer);
            // Opens the listener on port 11000, the channel other instances use to send the focus
            // and OPEN_FORM messages.
            this.oServerListener.InitListener(11000);

            log.Debug("AxBorsellinoCOM COSTRUTTORE fine");
        }
        /// <summary>
        /// Stores the user in the driver without checking it and always returns "TRUE".
        /// </summary>
        public string SetLocalUser(string LocalUser)
        {
            clsDriverTessera.LocalOracleUser = LocalUser;
            return "TRUE";
        }
        private void oServerListener_MessageToInterfaceFromServer(string Text)
        {
            log.Debug("oServerListener_MessageToInterfaceFromServer ==> " + Text);
        }
        /// <summary>
        /// Runs when the driver reports a link error. It logs the exception and shows its full
        /// text, with stack trace, in a message dialog.
        /// </summary>
        private void AxBorsellinoCOMclsDriveTessera_ErrorLinkTessera(Exception exLinkTessera)
        {
            log.Error("AxBorsellinoCOMclsDriveTessera_ErrorLinkTessera", exLinkTessera);
            frmMessage.ShowDialog("Errore Borsellino\r\n" + exLinkTessera.ToString(), "Errore", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
        }
        /// <summary>
        /// bool.ToString gives "True" or "False", and ToUpper turns that into the "TRUE"/"FALSE"
        /// form used everywhere in the COM interface. Nothing is raised when there are no
        /// subscribers.
        /// </summary>
        private void TesseraPresentRaiseEvent()
        {
            if (TesseraPresentChange != null)
            {
                string cPresent = (oTessera != null).ToString().Trim().ToUpper();
                TesseraPresentChange(cPresent);
            }

        }

        /// <summary>
        /// Handles three cases: no card held before, a different card (compared by IdTessera), or
        /// the same card again. A removed card clears the in-use flag and stops the retry timer. A
        /// present card opens the window at once if the box is ready, otherwise it starts the retry
        /// timer. Example: card "A" is held and card "B" arrives while the box is not ready;
        /// oTessera becomes "B", the in-use flag clears, and the retry timer starts.
        /// </summary>
        private void AxBorsellinoCOMclsDriverTessera_TesseraChanged(clsTessera Tessera)
        {
            log.Debug("AxBorsellinoCOM TesseraChanged");
            if (this.oTessera == null)
            {
                if (Tessera == null)
                {
                    log.Debug("AxBorsellinoCOM TesseraChanged TESSERA = NULL");
                    // With no card present, the driver's in-use flag is cleared and any pending
                    // retry is cancelled.
                    clsDriverTessera.UsingTessera = false;
                    this.oTimeTesseraInsertedBoxNotReady.Stop();
                }
                else
                {
                    // The card is stored before the readiness check, so the retry timer finds it
                    // if the box is not ready yet.
                    this.oTessera = Tessera;
                    if (this.lBoxIsReady)
                    {
                        log.Debug("AxBorsellinoCOM TesseraChanged InterfacciaIsReadey = true, TESSERA = " + Tessera.ToString());
                        this.oTimeTesseraInsertedBoxNotReady.Stop();
                        // The handler is detached while the event is raised and the window
                        // requested, so a card change during that time does not re-enter this
                        // method. ShowForm returns as soon as the window thread has started.
                        clsDriverTessera.TesseraChanged -= oTesseraChangeHandler;
                        this.TesseraPresentRaiseEvent();
                        this.ShowForm();
                        clsDriverTessera.TesseraChanged += oTesseraChangeHandler;
                        // Re-reads the driver's current card, picking up any change made while the
                        // handler was detached; that change would not have been delivered as an
                        // event.
                        this.oTessera = clsDriverTessera.Tessera;
                    }
                    else
                    {
                        log.Debug("AxBorsellinoCOM TesseraChanged InterfacciaIsReadey = False, TESSERA = " + Tessera.ToString());
                        // The retry timer keeps trying every 500 ms until BoxIsReady turns true or
                        // the card goes away.
                        this.oTimeTesseraInsertedBoxNotReady.Start();
                    }
                }
            }
            else
            {
                // A card was already held, so the new report is compared against it.
                log.Debug("AxBorsellinoCOM TesseraChanged TESSERA PRECEDENTE NON NULLA = " + this.oTessera.ToString());
                if (Tessera == null)
                {
                    log.Debug("AxBorsellinoCOM TesseraChanged TESSERA = NULL");
                    clsDriverTessera.UsingTessera = false;
                    this.oTimeTesseraInsertedBoxNotReady.Stop();
                    // Tessera is null in this branch, so this clears the held card.
                    this.oTessera = Tessera;
                }
                else if (this.oTessera.IdTessera != Tessera.IdTessera)
                {
                    log.Debug("AxBorsellinoCOM TesseraChanged TESSERA CAMBIATA");
                    clsDriverTessera.UsingTessera = false;

                    this.oTessera = Tessera;

                    if (this.lBoxIsReady)
                    {
                        log.Debug("AxBorsellinoCOM TesseraChanged BoxIsReady = true, TESSERA = " + Tessera.ToString());
                        this.oTimeTesseraInsertedBoxNotReady.Stop();
                        clsDriverTessera.TesseraChanged -= oTesseraChangeHandler;
                        this.TesseraPresentRaiseEvent();
                        this.ShowForm();
                        clsDriverTessera.TesseraChanged += oTesseraChangeHandler;
                        this.oTessera = clsDriverTessera.Tessera;
                    }
                    else
                    {
                        log.Debug("AxBorsellinoCOM TesseraChanged BoxIsReady = false, TESSERA = " + Tessera.ToString());
                        this.oTimeTesseraInsertedBoxNotReady.Start();
                    }
                }
                else
                {
                    // Same card reported again: the in-use flag is kept, but the window is still
                    // requested.
                    if (this.lBoxIsReady)
                    {
                        log.Debug("AxBorsellinoCOM TesseraChanged BoxIsReady = true, STESSA TESSERA " + Tessera.ToString());
                        this.oTimeTesseraInsertedBoxNotReady.Stop();
                        clsDriverTessera.TesseraChanged -= oTesseraChangeHandler;
                        this.TesseraPresentRaiseEvent();
                        this.ShowForm();
                        clsDriverTessera.TesseraChanged += oTesseraChangeHandler;
                        this.oTessera = clsDriverTessera.Tessera;
                    }
                    else
                    {
                        log.Debug("AxBorsellinoCOM TesseraChanged BoxIsReady = false, STESSA TESSERA " + Tessera.ToString());
                        this.oTimeTesseraInsertedBoxNotReady.Start();
                    }
                }
            }
        }

        /// <summary>
        /// The in-use timer runs only while the driver says the card is in use. Its Elapsed handler
        /// checks the flag again on every tick.
        /// </summary>
        private void clsDriverTessera_UsingTesseraChanged(Boolean UsingTessera)
        {
            log.Debug("AxBorsellinoCOM UsingTesseraChanged = " + UsingTessera.ToString());
            if (UsingTessera)
            {
                this.oTimeUsingTessera.Start();
            }
            else
            {
                this.oTimeUsingTessera.Stop();
            }
        }

        /// <summary>
        /// Stops first so ticks do not overlap, then restarts while the card is still in use, which
        /// makes a 500 ms polling loop. Once use ends, it opens the window for the held card, or
        /// hands over to the box-not-ready timer. Example: in use at 0.5 s, so it restarts; free at
        /// 1.0 s with the box ready, so ShowForm runs.
        /// </summary>
        private void oTimerUsingTessera_Elapsed(Object sender, System.Timers.ElapsedEventArgs e)
        {
            this.oTimeUsingTessera.Stop();
            if (!clsDriverTessera.UsingTessera)
            {
                log.Debug("AxBorsellinoCOM oTimerUsingTessera_Elapsed clsDriverTessera.UsingTessera = FALSE");
                if (this.oTessera != null)
                {
                    log.Debug("AxBorsellinoCOM oTimerUsingTessera_Elapsed this.oTessera != null");
                    if (this.lBoxIsReady)
                    {
                        log.Debug("AxBorsellinoCOM oTimerUsingTessera_Elapsed ShowForm");
                        clsDriverTessera.TesseraChanged -= oTesseraChangeHandler;

                        this.ShowForm();

                        clsDriverTessera.TesseraChanged += oTesseraChangeHandler;
                        this.oTessera = clsDriverTessera.Tessera;
                    }
                    else
                    {
                        log.Debug("AxBorsellinoCOM oTimerUsingTessera_Elapsed this.oTimeTesseraInsertedBoxNotReady.Start()");
                        this.oTimeTesseraInsertedBoxNotReady.Start();
                    }
                }
                else
                {
                    log.Debug("AxBorsellinoCOM oTimerUsingTessera_Elapsed this.oTessera == null");
                    log.Debug("AxBorsellinoCOM oTimerUsingTessera_Elapsed this.oTimeTesseraInsertedBoxNotReady.Stop()");
                    // No card is held any more, so there is nothing left to retry.
                    this.oTimeTesseraInsertedBoxNotReady.Stop();
                }
            }
            else
            {
                oTimeUsingTessera.Start();
            }
        }

        /// <summary>
        /// Stops the timer, then opens the window if the card is still held and the box is ready.
        /// It restarts itself while the box is not ready. When the card has gone, it stays stopped,
        /// which ends the retry loop.
        /// </summary>
        private void oTimeTesseraInsertedBoxNotReady_Elapsed(Object sender, System.Timers.ElapsedEventArgs e)
        {
            this.oTimeTesseraInsertedBoxNotReady.Stop();
            if (this.oTessera != null)
            {
                if (this.lBoxIsReady)
                {
                    log.Debug("AxBorsellinoCOM oTimeTesseraInsertedBoxNotReady_Elapsed ShowForm");
                    clsDriverTessera.TesseraChanged -= oTesseraChangeHandler;

                    this.ShowForm();

                    clsDriverTessera.TesseraChanged += oTesseraChangeHandler;
                    this.oTessera = clsDriverTessera.Tessera;
                }
                else
                {
                    this.oTimeTesseraInsertedBoxNotReady.Start();
                }
            }
        }

        /// <summary>
        /// Opens the card window only if none is open. The window runs on a new thread, so this
        /// method returns at once and the caller never waits for the dialog.
        /// </summary>
        private void ShowForm()
        {
            log.Debug("AxBorsellinoCOM.ShowForm INIZIO");
            if (oFormTessera == null)
            {
                // OpenForm runs on this thread, and the modal dialog's message loop lives there
                // until the window closes.
                ThreadStart APPL_START = new ThreadStart(this.OpenForm);
                Thread InstallThread = new Thread(APPL_START);
                InstallThread.Start();

            }
            log.Debug("AxBorsellinoCOM.ShowForm FINE");
        }

        /// <summary>
        /// Builds the card window and titles it with the application holding focus, if one is
        /// known. In that case the other instances also get an OPEN_FORM message. It then waits in
        /// ShowDialog. Errors are only logged, and the finally block always clears oFormTessera so
        /// a later ShowForm can open a new window.
        /// </summary>
        private void OpenForm()
        {
            try
            {
                oFormTessera = new frmSingolaTessera();
                oFormTessera.TopMost = true;
                // An empty or blank focus description means no owning application is known, so the
                // window gets the plain title and no OPEN_FORM message is sent.
                if (clsDriverTessera.ApplicationDescriptionFocusId.Trim() != "")
                {
                    oFormTessera.Text = "Tessera Borsellino: in uso a " + clsDriverTessera.ApplicationDescriptionFocusId;
                    oFormTessera.SetDescAppId(clsDriverTessera.ApplicationDescriptionFocusId);
                    ComunicateToOthersOpenForm(clsDriverTessera.ApplicationDescriptionFocusId);
                }
                else
                {
                    oFormTessera.Text = "Tessera Borsellino";
                    oFormTessera.SetDescAppId("");
                }
                // ShowDialog blocks this thread until the window closes, either by the user or
                // through CloseFromExtern.
                oFormTessera.ShowDialog();
                oFormTessera.Close();
                oFormTessera.Dispose();
            }
            catch (Exception exShowForm)
            {
                log.Error("clsBorsellinoCOM.ShowForm ERROR exShowForm", exShowForm);
            }
            finally
            {
                oFormTessera = null;
            }
        }

        /// <summary>
        /// Closes the card window from outside, but only while it exists and is visible.
        /// </summary>
        private void oFormBackTessera_MouseClick(Object sender, MouseEventArgs e)
        {
                log.Debug("oFormBackTessera_MouseClick INIZIO");
            if ((oFormTessera != null) && (oFormTessera.Visible))
            {
                oFormTessera.CloseFromExtern();
            }
                log.Debug("oFormBackTessera_MouseClick FINE");
        }

        /// <summary>
        /// Returns the driver's last error text. IsUsable also shows this text in the progress
        /// window when it fails.
        /// </summary>
        [ComVisible(true)]
        public string LastError
        {
            get
            {
                return clsDriverTessera.ErrorBorsellino;
            }
        }

        /// <summary>
        /// Starts the driver for the operator, then waits up to about 5 seconds for a chip reader,
        /// checking every 500 ms. The result is "TRUE" only if a reader was found. A non-numeric
        /// IdOperatore makes int.Parse throw; the exception is caught and the result is "FALSE".
        /// The call blocks its caller for the whole wait, plus 3 s more on failure.
        /// </summary>
        [ComVisible(true)]
        public string IsUsable(string IdOperatore)
        {
            log.Debug("AxBorsellinoCOM IsUsable START");
            // A 1-of-1 progress form works as a busy message. DoEvents lets it paint before the
            // blocking initialisation starts.
            clsProgressMessenger.ProgressMessageForm().MaxValue = 1;
            clsProgressMessenger.ProgressMessageForm().Counter = 1;
            clsProgressMessenger.SetMessage("Inizializzazione Borsellino...");
            clsProgressMessenger.SetOpacity(0.9);
            clsProgressMessenger.Show();
            Application.DoEvents();

            string SResult = "";
            try
            {
                if (clsDriverTessera.InitDriver(null, int.Parse(IdOperatore)))
                {
                    log.Debug("AxBorsellinoCOM IsUsable InitDriver TRUE");
                    clsDriverTessera.InitFiscalPrinter();

                    // Polling is turned on before the wait, because the loop below only sleeps and
                    // checks ChipReader.
                    clsDriverTessera.PollingCard = true;
                    System.DateTime Now = DateTime.Now;
                    TimeSpan Delta = DateTime.Now - Now;
                    // Example: the reader appears at 1.2 s. The checks at 0, 0.5 and 1.0 s see
                    // null, and the check at 1.5 s exits with "TRUE". If the reader never appears,
                    // the loop gives up once 5 s have passed.
                    while ((clsDriverTessera.ChipReader == null) && (Delta.TotalSeconds < 5))
                    {
                        System.Threading.Thread.Sleep(500);
                        Delta = DateTime.Now - Now;
                    }
                    if (clsDriverTessera.ChipReader == null)
                    {
                        SResult = "FALSE";
                    }
                    else
                    {
                        SResult = "TRUE";
                    }
                }
                else
                {
                    log.Debug("AxBorsellinoCOM IsUsable InitDriver FALSE");
                    SResult = "FALSE";
                }
            }
            catch (Exception exInit)
            {
                log.Error("AxBorsellinoCOM IsUsable ERROR", exInit);
                SResult = "FALSE";
            }
            // On failure, the driver's error text stays on screen for 3 seconds so it can be read
            // before the progress window closes.
            if (SResult == "FALSE")
            {
                clsProgressMessenger.SetMessage(clsDriverTessera.ErrorBorsellino);
                System.Threading.Thread.Sleep(3000);
            }
            clsProgressMessenger.CloseMessage();
            log.Debug("AxBorsellinoCOM IsUsable return " + SResult);
            return SResult;
        }

        /// <summary>
        /// The setter accepts "TRUE" in any case and with surrounding spaces; any other text sets
        /// false. The getter returns "TRUE" or "FALSE".
        /// </summary>
        [ComVisible(true)]
        public string BoxIsReady
        {
            set
            {
                log.Debug("AxBorsellinoCOM SET BoxIsReady = " + value);
                lBoxIsReady = (value.Trim().ToUpper() == "TRUE");
            }
            get
            {
                return this.lBoxIsReady.ToString().ToUpper();
            }
        }

        /// <summary>
        /// Card snapshot from the last completed session. It is null from IniziaEmissione until the
        /// next FineEmissione.
        /// </summary>
        public clsTessera TesseraUltimaEmissione
        {
            get
            {
                return this.oTesseraUltimaEmissione;
            }
            set
            {
                this.oTesseraUltimaEmissione = value;
            }
        }

        /// <summary>
        /// While the driver reports the card in use, the live card is preferred and the session
        /// copy is the fallback. Otherwise only the session copy counts, so an open session still
        /// reports its card after use has ended. Returns "" when no card applies.
        /// </summary>
        [ComVisible(true)]
        public string IdTessera
        {
            get
            {
                if (clsDriverTessera.UsingTessera)
                {
                    if (oTessera != null)
                    {
                        return oTessera.IdTessera;
                    }
                    else if (oTesseraEmissione != null)
                    {
                        return oTesseraEmissione.IdTessera;
                    }
                    else
                    {
                        return "";
                    }
                }
                else
                {
                    if (oTesseraEmissione != null)
                    {
                        return oTesseraEmissione.IdTessera;
                    }
                    else
                    {
                        return "";
                    }
                }
            }
            set
            {

            }
        }

        /// <summary>
        /// Picks the card by the same rules as IdTessera and returns "" when no card applies.
        /// </summary>
        [ComVisible(true)]
        public string IdTipo
        {
            get
            {
                if (clsDriverTessera.UsingTessera)
                {
                    if (oTessera != null)
                    {
                        return oTessera.IdTipo.ToString();
                    }
                    else if (oTesseraEmissione != null)
                    {
                        return oTesseraEmissione.IdTipo.ToString();
                    }
                    else
                    {
                        return "";
                    }
                }
                else
                {
                    if (oTesseraEmissione != null)
                    {
                        return oTesseraEmissione.IdTipo.ToString();
                    }
                    else
                    {
                        return "";
                    }
                }
            }
            set
            {

            }
        }

        /// <summary>
        /// Prefers the session copy over the live card, the reverse of tipoiva and InEmissione.
        /// Returns "0" when there is neither.
        /// </summary>
        [ComVisible(true)]
        public string Saldo
        {
            get
            {
                if (oTesseraEmissione != null)
                {
                    return oTesseraEmissione.Saldo.ToString();
                }
                else
                    if (oTessera != null)
                    {
                        return oTessera.Saldo.ToString();
                    }
                    else
                    {
                        return "0";
                    }
            }
            set
            {
            }
        }

        /// <summary>
        /// Prefers the live card, then the session copy, and falls back to "N" when there is
        /// neither.
        /// </summary>
        [ComVisible(true)]
        public string tipoiva
        {
            get
            {
                if (oTessera != null)
                {
                    return oTessera.TipoIVA;
                }
                else if (oTesseraEmissione != null)
                {
                    return oTesseraEmissione.TipoIVA;
                }
                else
                {
                    return "N";
                }
            }
            set
            {
            }
        }

        /// <summary>
        /// An open session counts as in use whatever the driver flag says. Without a session, the
        /// driver flag decides.
        /// </summary>
        [ComVisible(true)]
        public string TesseraInUso
        {
            get
            {
                if (this.oTesseraEmissione != null)
                {
                    return "TRUE";
                }
                else
                {
                    return clsDriverTessera.UsingTessera.ToString().ToUpper().Trim();
                }
            }
        }

        /// <summary>
        /// Opens a debit session. Counter, the number of charges expected, becomes the progress
        /// maximum; non-numeric text makes int.Parse throw after both session fields have already
        /// been cleared. The session runs on a new clsTessera built from the live card, so later
        /// card events that replace oTessera do not change it. Returns "TRUE" only when a card is
        /// held and its connection check passes.
        /// </summary>
        [ComVisible(true)]
        public string IniziaEmissione(string Counter)
        {
            oTesseraEmissione = null;
            oTesseraUltimaEmissione = null;
            log.Debug("AxBorsellinoCOM IniziaEmissione");
            clsProgressMessenger.ProgressMessageForm().MaxValue = int.Parse(Counter);
            clsProgressMessenger.ProgressMessageForm().Counter = 0;
            clsProgressMessenger.SetOpacity(0.9);
            if (this.oTessera != null)
            {
                // With no card held, oTesseraEmissione stays null and the method returns "FALSE"
                // below.
                this.oTesseraEmissione = new clsTessera(this.oTessera);
            }
            if (this.oTesseraEmissione != null)
            {
                clsProgressMessenger.SetMessage("Tessera " + this.oTesseraEmissione.IdTessera + " Utilizzo...");
            }
            else
            {
                clsProgressMessenger.SetMessage("Utilizzo...");
            }
            // The progress window opens at the top-left corner and stays open for the whole
            // session. FineEmissione closes it.
            clsProgressMessenger.Show(new Point(1, 1));
            Application.DoEvents();
            if (this.oTesseraEmissione != null)
            {
                // On a failed connection check the session copy stays set, so TesseraInUso reports
                // "TRUE" until FineEmissione or LiberaTessera is called.
                if (this.oTesseraEmissione.CheckConnessioneBorsellino())
                {
                    this.oTesseraEmissione.InizioEmissione(clsDriverTessera.IdNegozio);
                    log.Debug("AxBorsellinoCOM IniziaEmissione TRUE");
                    return "TRUE";
                }
                else
                {
                    log.Debug("AxBorsellinoCOM IniziaEmissione FALSE");
                    return "FALSE";
                }
            }
            else
            {
                log.Debug("AxBorsellinoCOM IniziaEmissione FALSE");
                return "FALSE";
            }
        }

        /// <summary>
        /// Closes the progress window and ends the session on the card copy. The card's
        /// FineEmissione runs whether or not the connection check passes; the result only reports
        /// that check. An exception is swallowed and leaves whatever result was reached, which is
        /// "" if it came before any assignment.
        /// </summary>
        [ComVisible(true)]
        public string FineEmissione()
        {
            string sResult = "";
            log.Debug("AxBorsellinoCOM FineEmissione");

            clsProgressMessenger.CloseMessage();
            try
            {
                if (this.oTesseraEmissione != null)
                {
                    if (this.oTesseraEmissione.CheckConnessioneBorsellino())
                    {
                        this.oTesseraEmissione.FineEmissione();
                        log.Debug("AxBorsellinoCOM FineEmissione TRUE");
                        sResult = "TRUE";
                    }
                    else
                    {
                        this.oTesseraEmissione.FineEmissione();
                        log.Debug("AxBorsellinoCOM FineEmissione FALSE");
                        sResult = "FALSE";
                    }
                }
                else
                {
                    log.Debug("AxBorsellinoCOM FineEmissione FALSE");
                    sResult = "FALSE";
                }
            }
            catch { }
            // The snapshot is taken before the session field is cleared, so TesseraUltimaEmissione
            // still has the card after the session ends.
            if (this.oTesseraEmissione != null)
            {
                oTesseraUltimaEmissione = new clsTessera(this.oTesseraEmissione);
            }
            else
            {
                oTesseraEmissione = null;
            }
            oTesseraEmissione = null;

            return sResult;
        }

        /// <summary>
        /// Reads the flag from the live card first, then from the session copy. Without a card, or
        /// on any exception, it returns "FALSE".
        /// </summary>
        [ComVisible(true)]
        public string InEmissione
        {
            get
            {
                Boolean bInEmissione = false;
                try
                {
                    if (oTessera != null)
                    {
                        bInEmissione = oTessera.InEmissione;
                    }
                    else if (oTesseraEmissione != null)
                    {
                        bInEmissione = oTesseraEmissione.InEmissione;
                    }
                }
                catch { }

                return bInEmissione.ToString().ToUpper().Trim();
            }
        }

        /// <summary>
        /// Only checks whether the balance covers an amount given in cents; nothing is charged. The
        /// session copy is used when a session is open, otherwise the live card. Example: "1250"
        /// becomes 12.50, so a balance of 12.00 gives "FALSE" and 12.50 gives "TRUE". Non-numeric
        /// text, no card, or a failed connection check all give "FALSE".
        /// </summary>
        [ComVisible(true)]
        public string VerificaAddebito(string Importo)
        {
            log.Debug("AxBorsellinoCOM VerificaAddebito Parametro in centesimi Importo = " + Importo);
            Boolean Result = false;
            clsTessera oTesseraToUse = this.oTessera;
            if (this.oTesseraEmissione != null)
            {
                oTesseraToUse = this.oTesseraEmissione;
            }
            if (oTesseraToUse != null)
            {
                decimal dImporto = 0;
                try
                {
                    // TryParse does not throw on bad text; it returns false and leaves dImporto at
                    // 0.
                    Result = decimal.TryParse(Importo, out dImporto);
                    dImporto = dImporto / 100;
                }
                catch
                {
                    Result = false;
                }
                if (!Result)
                {
                    log.Debug("AxBorsellinoCOM VerificaAddebito parametro Importo passato NON NUMERICO");
                }
                if (Result)
                {
                    Result = oTesseraToUse.CheckConnessioneBorsellino();
                    if (Result)
                    {
                        Result = oTesseraToUse.Saldo >= dImporto;
                        log.Debug("AxBorsellinoCOM VerificaAddebito Saldo Tessera " + oTesseraToUse.Saldo.ToString());
                        log.Debug("AxBorsellinoCOM VerificaAddebito " + Result.ToString().ToUpper());
                    }
                    else
                    {
                        log.Debug("AxBorsellinoCOM VerificaAddebito (MANCATA CONNESSIONE)" + Result.ToString().ToUpper());
                    }
                }
            }
            else
            {
                log.Debug("AxBorsellinoCOM VerificaAddebito NESSUNA TESSERA PRESENTE.");
            }
            log.Debug("AxBorsellinoCOM VerificaAddebito return " + Result.ToString().ToUpper());
            return Result.ToString().ToUpper();
        }

        /// <summary>
        /// Charges a ticket to the session card. It moves the progress counter one step, capped at
        /// the session maximum: with a maximum of 3, calls one to three show 1, 2, 3 and a fourth
        /// stays at 3. It needs an open session, an open database connection for TnsName and a
        /// passing card check, in that order, before VenditaBiglietto runs. A non-numeric IdVend
        /// makes int.Parse throw.
        /// </summary>
        [ComVisible(true)]
        public string AddebitaBiglietto(string TnsName, string IdVend)
        {
            log.Debug("AxBorsellinoCOM AddebitaBiglietto IdVend = " + IdVend);
            Boolean Result = false;
            if (this.oTesseraEmissione != null)
            {
                clsProgressMessenger.SetMessage("Tessera " + this.oTesseraEmissione.IdTessera + " Addebito...");
            }
            else
            {
                clsProgressMessenger.SetMessage("Addebito...");
            }
            if (clsProgressMessenger.ProgressMessageForm().Counter < clsProgressMessenger.ProgressMessageForm().MaxValue)
            {
                clsProgressMessenger.ProgressMessageForm().Counter = clsProgressMessenger.ProgressMessageForm().Counter + 1;
            }
            else
            {
                clsProgressMessenger.ProgressMessageForm().Counter = clsProgressMessenger.ProgressMessageForm().MaxValue;
            }
            if (this.oTesseraEmissione != null)
            {
                IConnection XConn = clsConnector.GetConnectionExternal("cinema", "cinema", TnsName);
                // A connection counts only when it is non-null and in the Open state. Anything
                // else gives "FALSE" without touching the card.
                Result = (XConn != null) && (XConn.State == ConnectionState.Open);
                log.Debug("AxBorsellinoCOM AddebitaBiglietto Connessione " + Result.ToString().ToUpper());
                if (Result)
                {
                    Result = this.oTesseraEmissione.CheckConnessioneBorsellino();
                    if (Result)
                    {
                        Result = this.oTesseraEmissione.VenditaBiglietto(XConn, int.Parse(IdVend), clsDriverTessera.IdNegozio);
                        log.Debug("AxBorsellinoCOM AddebitaBiglietto VenditaBiglietto " + Result.ToString().ToUpper());
                    }
                    else
                    {
                        log.Debug("AxBorsellinoCOM AddebitaBiglietto VenditaBiglietto (MANCATA CONNESSIONE)" + Result.ToString().ToUpper());
                    }
                }
            }
            log.Debug("AxBorsellinoCOM AddebitaBiglietto return " + Result.ToString().ToUpper());
            return Result.ToString().ToUpper();
        }

        /// <summary>
        /// Same as IniziaEmissione, but it first stores the transaction id in the driver and opens
        /// the session with InizioEmissioneEvolution.
        /// </summary>
        public string IniziaEmissioneEvolution(string Counter, long nIdTransaction)
        {
            oTesseraEmissione = null;
            oTesseraUltimaEmissione = null;
            log.Debug("AxBorsellinoCOM IniziaEmissioneEvolution");
            clsDriverTessera.LocalIdTransaction = nIdTransaction;

            clsProgressMessenger.ProgressMessageForm().MaxValue = int.Parse(Counter);
            clsProgressMessenger.ProgressMessageForm().Counter = 0;
            clsProgressMessenger.SetOpacity(0.9);
            if (this.oTessera != null)
            {
                this.oTesseraEmissione = new clsTessera(this.oTessera);
            }
            if (this.oTesseraEmissione != null)
            {
                clsProgressMessenger.SetMessage("Tessera " + this.oTesseraEmissione.IdTessera + " Utilizzo...");
            }
            else
            {
                clsProgressMessenger.SetMessage("Utilizzo...");
            }
            clsProgressMessenger.Show(new Point(1, 1));
            Application.DoEvents();
            if (this.oTesseraEmissione != null)
            {
                if (this.oTesseraEmissione.CheckConnessioneBorsellino())
                {
                    this.oTesseraEmissione.InizioEmissioneEvolution(clsDriverTessera.IdNegozio);
                    log.Debug("AxBorsellinoCOM IniziaEmissioneEvolution TRUE");
                    return "TRUE";
                }
                else
                {
                    log.Debug("AxBorsellinoCOM IniziaEmissioneEvolution FALSE (MANCATA CONNESSIONE)");
                    return "FALSE";
                }
            }
            else
            {
                log.Debug("AxBorsellinoCOM IniziaEmissioneEvolution FALSE");
                return "FALSE";
            }
        }

        /// <summary>
        /// Mirrors FineEmissione, ending the session with FineEmissioneEvolution; the result rules
        /// and the snapshot into TesseraUltimaEmissione are the same.
        /// </summary>
        public string FineEmissioneEvolution()
        {
            string sResult = "";
            log.Debug("AxBorsellinoCOM FineEmissioneEvolution");

            clsProgressMessenger.CloseMessage();
            try
            {
                if (this.oTesseraEmissione != null)
                {
                    if (this.oTesseraEmissione.CheckConnessioneBorsellino())
                    {
                        this.oTesseraEmissione.FineEmissioneEvolution();
                        log.Debug("AxBorsellinoCOM FineEmissione TRUE");
                        sResult = "TRUE";
                    }
                    else
                    {
                        this.oTesseraEmissione.FineEmissioneEvolution();
                        log.Debug("AxBorsellinoCOM FineEmissione FALSE (MANCATA CONNESSIONE)");
                        sResult = "FALSE";
                    }
                }
                else
                {
                    log.Debug("AxBorsellinoCOM FineEmissione FALSE");
                    sResult = "FALSE";
                }
            }
            catch { }
            if (this.oTesseraEmissione != null)
            {
                oTesseraUltimaEmissione = new clsTessera(this.oTesseraEmissione);
            }
            else
            {
                oTesseraEmissione = null;
            }
            oTesseraEmissione = null;

            return sResult;
        }

        /// <summary>
        /// Charges a payment to the session card with the same progress-counter rule as
        /// AddebitaBiglietto. Unlike AddebitaBiglietto, the card connection is checked before the
        /// database connection is opened. PagaScontrino then runs with IdPag parsed as an int.
        /// </summary>
        public string AddebitaPagamento(string TnsName, string IdPag)
        {
            log.Debug("AxBorsellinoCOM AddebitaPagamento IdPag = " + IdPag);
            Boolean Result = false;
            if (this.oTesseraEmissione != null)
            {
                clsProgressMessenger.SetMessage("Tessera " + oTesseraEmissione.IdTessera + " Addebito...");
            }
            else
            {
                clsProgressMessenger.SetMessage("Addebito...");
            }
            if (clsProgressMessenger.ProgressMessageForm().Counter < clsProgressMessenger.ProgressMessageForm().MaxValue)
            {
                clsProgressMessenger.ProgressMessageForm().Counter = clsProgressMessenger.ProgressMessageForm().Counter + 1;
            }
            else
            {
                clsProgressMessenger.ProgressMessageForm().Counter = clsProgressMessenger.ProgressMessageForm().MaxValue;
            }
            if (this.oTesseraEmissione != null)
            {
                Result = this.oTesseraEmissione.CheckConnessioneBorsellino();
                if (Result)
                {
                    IConnection Conn = clsConnector.GetConnectionExternal("evolution", "evolution", TnsName);
                    Result = (Conn != null) && (Conn.State == ConnectionState.Open);
                    log.Debug("AxBorsellinoCOM AddebitaPagamento Connessione " + Result.ToString().ToUpper());
                    if (Result)
                    {
                        Result = this.oTesseraEmissione.PagaScontrino(Conn, int.Parse(IdPag));
                        log.Debug("AxBorsellinoCOM AddebitaPagamento VenditaEvolution " + Result.ToString().ToUpper());
                    }
                }
                else
                {
                    log.Debug("AxBorsellinoCOM AddebitaPagamento VenditaEvolution " + Result.ToString().ToUpper() + " (MANCATA CONNESSIONE)");
                }
            }
            log.Debug("AxBorsellinoCOM AddebitaPagamento return " + Result.ToString().ToUpper());
            return Result.ToString().ToUpper();
        }




        /// <summary>
        /// Ends any session without a snapshot, unlike FineEmissione, and drops both the held card
        /// and the driver's card. TesseraUltimaEmissione is left as it was. Always returns "TRUE".
        /// </summary>
        [ComVisible(true)]
        public string LiberaTessera()
        {
            log.Debug("AxBorsellinoCOM LiberaTessera");
            oTesseraEmissione = null;
            clsDriverTessera.UsingTessera = false;

            clsProgressMessenger.CloseMessage();

            this.oTessera = null;
            clsDriverTessera.Tessera = null;
            return "TRUE";
        }

        /// <summary>
        /// Shutdown: stops both timers and detaches their handlers and the card-change handler, so
        /// no window is opened during shutdown. It then clears the driver card state, closes the
        /// driver, stops the listener and closes any card window. Errors are only logged, and the
        /// result is always "TRUE".
        /// </summary>
        [ComVisible(true)]
        public string ChiudiBorsellino()
        {
            log.Debug("AxBorsellinoCOM ChiudiBorsellino");
            clsProgressMessenger.ProgressMessageForm().MaxValue = 1;
            clsProgressMessenger.ProgressMessageForm().Counter = 1;
            clsProgressMessenger.SetMessage("Chiusura Borsellino...");
            clsProgressMessenger.SetOpacity(0.9);
            clsProgressMessenger.Show();
            Application.DoEvents();
            try
            {
                this.oTimeUsingTessera.Stop();
                this.oTimeUsingTessera.Elapsed -= oHandlerTimerUsingTessera;
                this.oHandlerTimerUsingTessera = null;

                this.oTimeTesseraInsertedBoxNotReady.Stop();
                this.oTimeTesseraInsertedBoxNotReady.Elapsed -= oHandlerTimeTesseraInsertedBoxNotReady;
                this.oHandlerTimeTesseraInsertedBoxNotReady = null;

                clsDriverTessera.TesseraChanged -= oTesseraChangeHandler;

                // Reverses the constructor's CanUseTessera setting.
                clsDriverTessera.CanUseTessera = false;
                clsDriverTessera.FixedTessera = null;
                clsDriverTessera.TesseraPrecedente = null;
                clsDriverTessera.Tessera = null;
                clsDriverTessera.PollingCard = true;
                this.oTessera = null;

                // The driver is closed only after its static card state has been cleared above.
                clsDriverTessera.CloseDriver(true);

                if (oServerListener != null)
                {
                    oServerListener.Close();
                }
                // The card window still open closes with the wallet: its thread would outlive the program.
                frmSingolaTessera oForm = oFormTessera;
                if (oForm != null)
                {
                    oForm.CloseFromExtern();
                }
                System.GC.Collect();

            }
            catch (Exception e)
            {
                log.Debug("AxBorsellinoCOM ChiudiBorsellino exChiudiBorsellino", e);
            }
            clsProgressMessenger.CloseMessage();
            log.Debug("AxBorsellinoCOM ChiudiBorsellino FINE");
            return "TRUE";
        }

        /// <summary>
        /// This instance's identity, stored in the driver. CreateResponse compares incoming focus
        /// ids against it.
        /// </summary>
        public string ApplicationId
        {
            get
            {
                log.Debug("AxBorsellinoCOM GET ApplicationId = " + clsDriverTessera.ApplicationId);
                return clsDriverTessera.ApplicationId;
            }
            set
            {
                log.Debug("AxBorsellinoCOM SET ApplicationId = " + value);
                clsDriverTessera.ApplicationId = value;
            }
        }

        /// <summary>
        /// Text shown in the card window title. OpenForm also sends it to the other instances in
        /// OPEN_FORM.
        /// </summary>
        public string ApplicationDescriptionFocusId
        {
            get
            {
                log.Debug("AxBorsellinoCOM GET ApplicationDescriptionFocusId = " + clsDriverTessera.ApplicationDescriptionFocusId);
                return clsDriverTessera.ApplicationDescriptionFocusId;
            }
            set
            {
                log.Debug("AxBorsellinoCOM SET ApplicationDescriptionFocusId = " + value);
                clsDriverTessera.ApplicationDescriptionFocusId = value;
            }
        }

        /// <summary>
        /// Id of the application that currently owns the reader. SetApplicationFocusId,
        /// RestoreApplicationFocusId and CreateResponse change it.
        /// </summary>
        public string ApplicationFocusId
        {
            get
            {
                log.Debug("AxBorsellinoCOM GET ApplicationFocusId = " + clsDriverTessera.ApplicationFocusId);
                return clsDriverTessera.ApplicationFocusId;
            }
            set
            {
                log.Debug("AxBorsellinoCOM SET ApplicationFocusId = " + value);
                clsDriverTessera.ApplicationFocusId = value;
            }
        }

        /// <summary>
        /// "TRUE" in any case turns driver polling on; any other text turns it off.
        /// </summary>
        public string Polling
        {
            set
            {
                log.Debug("AxBorsellinoCOM SET Polling = " + value);
                clsDriverTessera.PollingCard = (value.Trim().ToUpper() == "TRUE");
            }
            get
            {
                log.Debug("AxBorsellinoCOM GET Polling = " + clsDriverTessera.PollingCard.ToString().ToUpper());
                return clsDriverTessera.PollingCard.ToString().ToUpper();
            }
        }

        /// <summary>
        /// Maps to the driver's manual-reading flag with the same "TRUE" parsing as Polling.
        /// </summary>
        [ComVisible(true)]
        public string InLetturaManuale
        {
            get
            {
                return clsDriverTessera.InLetturaTesseraManuale.ToString().ToUpper().Trim();
            }
            set
            {
                clsDriverTessera.InLetturaTesseraManuale = value.Trim().ToUpper() == "TRUE" ? true : false;
            }
        }

        /// <summary>
        /// Sends "OPEN_FORM=&lt;description&gt;" to every other known server. Replies are ignored
        /// and any exception is swallowed. It runs on the window thread from OpenForm.
        /// </summary>
        private void ComunicateToOthersOpenForm(string cAppId)
        {
            try
            {
                log.Debug("BorsellinoCOM.ComunicateToOthersOpenForm value=" + cAppId + " (AppId=" + clsDriverTessera.ApplicationId + ",AppFocusId=" + clsDriverTessera.ApplicationFocusId + ")");
                if (this.oServerListener != null)
                {
                    log.Debug("BorsellinoCOM.ComunicateToOthersOpenForm this.oServerListener.OtherServers.Count = " + this.oServerListener.OtherServers.Count.ToString() + " (AppId=" + clsDriverTessera.ApplicationId + ",AppFocusId=" + clsDriverTessera.ApplicationFocusId + ")");
                    if (this.oServerListener.OtherServers.Count > 0)
                    {
                        foreach (System.Collections.DictionaryEntry oDict in this.oServerListener.OtherServers)
                        {
                            // The target is the int parsed from each entry's value, the same
                            // number SetApplicationFocusId stores as ApplicationGetFocusFromPORT.
                            ClasseConnessioneSocketBorsellino.SendMessageToServer("OPEN_FORM=" + cAppId, int.Parse(oDict.Value.ToString()));
                        }
                    }
                }
            }
            catch (Exception e)
            {
                e.ToString();
            }
        }

        /// <summary>
        /// Asks every other instance to move focus to value. The change succeeds only if each reply
        /// starts with "#VALID#SET_FOCUS_APPLICATION=&lt;value&gt;", and the first refusal stops
        /// the loop with "FALSE". Only on success is the local ApplicationFocusId set. With no
        /// other servers, or no listener, focus is taken directly and the result is "TRUE". On an
        /// exception, whatever result had been reached is returned.
        /// </summary>
        public string SetApplicationFocusId(string value)
        {
            string sResult = "FALSE";
            try
            {
                log.Debug("BorsellinoCOM.SetApplicationFocusId value=" + value + " (AppId=" + clsDriverTessera.ApplicationId + ",AppFocusId=" + clsDriverTessera.ApplicationFocusId + ")");
                if (this.oServerListener != null)
                {
                    log.Debug("BorsellinoCOM.SetApplicationFocusId this.oServerListener.OtherServers.Count = " + this.oServerListener.OtherServers.Count.ToString() + " (AppId=" + clsDriverTessera.ApplicationId + ",AppFocusId=" + clsDriverTessera.ApplicationFocusId + ")");
                    if (this.oServerListener.OtherServers.Count > 0)
                    {
                        string sResponse = "";
                        foreach (System.Collections.DictionaryEntry oDict in this.oServerListener.OtherServers)
                        {
                            sResponse = ClasseConnessioneSocketBorsellino.SendMessageToServer("SET_FOCUS_APPLICATION=" + value, int.Parse(oDict.Value.ToString()));
                            // Example: value "APP2" and reply
                            // "#VALID#SET_FOCUS_APPLICATION=APP2;RELEASED_FOCUS=APP1" give "TRUE".
                            // Removing the prefix leaves ";RELEASED_FOCUS=APP1", so "APP1" and
                            // that server's number are recorded below.
                            sResult = sResponse.StartsWith("#VALID#SET_FOCUS_APPLICATION=" + value).ToString().ToUpper().Trim();
                            log.Debug("BorsellinoCOM.SetApplicationFocusId RESPONSE=" + sResponse + " (AppId=" + clsDriverTessera.ApplicationId + ",AppFocusId=" + clsDriverTessera.ApplicationFocusId + ")");
                            if (sResult == "FALSE")
                            {
                                log.Debug("BorsellinoCOM.SetApplicationFocusId RICHIESTA FOCUS FALLITA (AppId=" + clsDriverTessera.ApplicationId + ",AppFocusId=" + clsDriverTessera.ApplicationFocusId + ")");
                                break;
                            }
                            else
                            {
                                if (sResponse.Replace("#VALID#SET_FOCUS_APPLICATION=" + value, "").StartsWith(";RELEASED_FOCUS="))
                                {
                                    // Records which application gave up focus and where it
                                    // listens, so RestoreApplicationFocusId can hand focus back to
                                    // it later.
                                    clsDriverTessera.ApplicationGetFocusFrom = sResponse.Replace("#VALID#SET_FOCUS_APPLICATION=" + value, "").Replace(";RELEASED_FOCUS=", "");
                                    clsDriverTessera.ApplicationGetFocusFromPORT = int.Parse(oDict.Value.ToString());
                                }
                            }
                        }
                        if (sResult == "TRUE")
                        {
                            log.Debug("BorsellinoCOM.SetApplicationFocusId Assegno this.ApplicationFocusId = " + value + " (AppId=" + clsDriverTessera.ApplicationId + ",AppFocusId=" + clsDriverTessera.ApplicationFocusId + ")");
                            ApplicationFocusId = value;
                        }
                    }
                    else
                    {
                        log.Debug("BorsellinoCOM.SetApplicationFocusId (nessun altro server) Assegno this.ApplicationFocusId = " + value + " (AppId=" + clsDriverTessera.ApplicationId + ",AppFocusId=" + clsDriverTessera.ApplicationFocusId + ")");
                        ApplicationFocusId = value;
                        sResult = "TRUE";
                    }
                }
                else
                {
                    log.Debug("BorsellinoCOM.SetApplicationFocusId (nessun listener) Assegno this.ApplicationFocusId = " + value + " (AppId=" + clsDriverTessera.ApplicationId + ",AppFocusId=" + clsDriverTessera.ApplicationFocusId + ")");
                    ApplicationFocusId = value;
                    sResult = "TRUE";
                }
            }
            catch (Exception e)
            {
                e.ToString();
            }
            return sResult;
        }

        /// <summary>
        /// Turns local polling off. If an earlier owner was recorded by SetApplicationFocusId, it
        /// sends "SET_FOCUS_APPLICATION=&lt;owner&gt;" to every other server, ignoring replies. It
        /// then makes that owner the local focus and clears the record. Always returns "TRUE", even
        /// after a swallowed exception.
        /// </summary>
        public string RestoreApplicationFocusId()
        {
            try
            {
                log.Debug("BorsellinoCOM.RestoreApplicationFocusId clsDriverTessera.ApplicationGetFocusFrom = " + clsDriverTessera.ApplicationGetFocusFrom + " (AppId=" + clsDriverTessera.ApplicationId + ",AppFocusId=" + clsDriverTessera.ApplicationFocusId + ")");
                clsDriverTessera.PollingCard = false;
                if (clsDriverTessera.ApplicationGetFocusFrom.Trim() != "")
                {
                    foreach (System.Collections.DictionaryEntry oDict in this.oServerListener.OtherServers)
                    {
                        ClasseConnessioneSocketBorsellino.SendMessageToServer("SET_FOCUS_APPLICATION=" + clsDriverTessera.ApplicationGetFocusFrom, int.Parse(oDict.Value.ToString()));
                    }
                    clsDriverTessera.ApplicationFocusId = clsDriverTessera.ApplicationGetFocusFrom;
                    clsDriverTessera.ApplicationGetFocusFrom = "";
                    clsDriverTessera.ApplicationGetFocusFromPORT = 0;
                }
            }
            catch (Exception e)
            {
                e.ToString();
            }
            return "TRUE";
        }

        /// <summary>
        /// "TRUE" when the driver holds a card or either card window is visible.
        /// </summary>
        public string IsBorsellinoInEsecuzione()
        {
            string sResult = "FALSE";
            if ((clsDriverTessera.Tessera != null) || ((oFormTessera != null && oFormTessera.Visible) || (oFormBackTessera != null && oFormBackTessera.Visible)))
            {
                sResult = "TRUE";
            }
            return sResult;
        }

        /// <summary>
        /// Builds the reply to a text message from another instance. "SET_FOCUS_APPLICATION=" and
        /// "RESTORE_FOCUS_APPLICATION=" move focus and switch local polling; "OPEN_FORM=" may
        /// iconise the EVBOX application. Any other text gets "#INVALID#".
        /// </summary>
        public string CreateResponse(string Data)
        {
            log.Debug("BorsellinoCOM.AxBorsellinoCOM.CreateResponse INIZIO Data = " + Data);
            string sResponse = "#INVALID#";
            log.Debug("CreateResponse " + Data);
            if (Data.StartsWith("SET_FOCUS_APPLICATION="))
            {
                string sAppId = Data.Replace("SET_FOCUS_APPLICATION=", "");
                // While busy (a session open, the card in use or issuing in progress), only a
                // request naming this instance is accepted. Requests for others get "#INVALID#"
                // plus the message, so an instance in the middle of a sale keeps the reader.
                if (TesseraInUso=="TRUE" || InEmissione=="TRUE")
                {
                    if (sAppId == ApplicationId)
                    {
                        ApplicationFocusId = sAppId;
                        // Switching polling on also drops the driver's card and resets the driver,
                        // so the next card is read fresh. The same pattern is used wherever
                        // polling changes below.
                        if (!clsDriverTessera.PollingCard)
                        {
                            clsDriverTessera.PollingCard = true;
                            clsDriverTessera.Tessera = null;
                            clsDriverTessera.ResetTessera();
                        }
                        sResponse = "#VALID#" + Data;
                    }
                    else
                    {
                        sResponse = "#INVALID#" + Data;
                    }
                }
                else
                {
                    // When idle, any request is accepted: focus moves to sAppId, polling turns on
                    // if it names this instance and off otherwise. The previous owner is saved
                    // first for the reply below.
                    string sOLDApplicationFocusId = ApplicationFocusId;
                    ApplicationFocusId = sAppId;
                    if (sAppId == ApplicationId)
                    {
                        if (!clsDriverTessera.PollingCard)
                        {
                            clsDriverTessera.PollingCard = true;
                            clsDriverTessera.Tessera = null;
                            clsDriverTessera.ResetTessera();
                        }
                    }
                    else
                    {
                        if (clsDriverTessera.PollingCard)
                        {
                            clsDriverTessera.PollingCard = false;
                            clsDriverTessera.Tessera = null;
                            clsDriverTessera.ResetTessera();
                        }
                    }
                    sResponse = "#VALID#" + Data;
                    // When this instance held focus before, the reply adds ";RELEASED_FOCUS=<own
                    // id>". Example: "APP1" holding focus receives "SET_FOCUS_APPLICATION=APP2",
                    // stops polling, and replies
                    // "#VALID#SET_FOCUS_APPLICATION=APP2;RELEASED_FOCUS=APP1".
                    if (sOLDApplicationFocusId == ApplicationId)
                    {
                        sResponse = sResponse + ";RELEASED_FOCUS=" + ApplicationId;
                    }
                }
            }
            else
                if (Data.StartsWith("RESTORE_FOCUS_APPLICATION="))
                {
                    // Accepted whatever the busy state; it switches polling by the same rule and
                    // replies "#VALID#OK".
                    ApplicationFocusId = Data.Replace("RESTORE_FOCUS_APPLICATION=", "");
                    if (ApplicationFocusId == ApplicationId)
                    {
                        if (!clsDriverTessera.PollingCard)
                        {
                            clsDriverTessera.PollingCard = true;
                            clsDriverTessera.Tessera = null;
                            clsDriverTessera.ResetTessera();
                        }
                    }
                    else
                    {
                        if (clsDriverTessera.PollingCard)
                        {
                            clsDriverTessera.PollingCard = false;
                            clsDriverTessera.Tessera = null;
                            clsDriverTessera.ResetTessera();
                        }
                    }
                    sResponse = "#VALID#OK";
                }
                else
                    if (Data.StartsWith("OPEN_FORM="))
                    {
                        // Only an instance whose ApplicationId is "EVBOX" reacts, and only when
                        // the sender's description does not end with "EVBOX", compared in upper
                        // case after trimming. The reply is "#VALID#OK" either way.
                        if (ApplicationId == "EVBOX")
                        {
                            if (!Data.ToUpper().Trim().EndsWith("EVBOX"))
                            {
                                log.Debug("CreateResponse in modalità OPEN_FORM Data = " + Data);
                                log.Debug("CreateResponse in modalità OPEN_FORM this.ApplicationId = " + ApplicationId);

                                clsDriverTessera.InvokeCaptureIconizeEvBox();
                            }
                        }
                        sResponse = "#VALID#OK";
                    }
            log.Debug("CreateResponse Response = " + sResponse);
            return sResponse;
        }


    }

}
