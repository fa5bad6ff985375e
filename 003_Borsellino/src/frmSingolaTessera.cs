using System;
using System.Collections;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Reflection;
using System.Threading;
using System.IO;
using System.Windows.Forms;
using log4net;
using Printers;
using Priradex.Data;
using Borsellino.Readers;

namespace Borsellino {
    /// <summary>
    /// Holds almost no card state of its own: the card, the previous card, the connections and the
    /// printer are read from and written to clsDriverTessera statics, so anything another caller
    /// changes there shows up at the next AssegnaDatiTessera.
    /// </summary>
    public class frmSingolaTessera : frmBaseBorsellino {
        /// <summary>
        /// Background loader of the card's movement rows. It is created in InitHandlerEvents and
        /// set back to null in RemoveHandlerEvents, so the Loader property is null before the first
        /// Shown and after the handlers are removed.
        /// </summary>
        private clsLoaderMovimentiTessera oLoader = null;
        /// <summary>
        /// The delegate is kept so that RemoveHandlerEvents can unsubscribe the same instance from
        /// the loader's event.
        /// </summary>
        private LoaderEventHandler oLoaderHandler = null;
        /// <summary>
        /// Semi-transparent topmost backdrop shown behind the dialog from construction until
        /// FormClosing. It is also passed to ClassiStampeBorsellino.StampaTessera when a report is
        /// printed.
        /// </summary>
        private frmTransparentBack oBackForm;
        /// <summary>
        /// A null printer means no fiscal printing: every operation checks for null first and then
        /// skips receipts, reversals and VAT updates.
        /// </summary>
        private IPrinterFiscale FiscalPrinter {
            get { return clsDriverTessera.FiscalPrinter; }
            set { clsDriverTessera.FiscalPrinter = value; }
        }
        /// <summary>
        /// When a fixed card is set, initialization, sale and transfer do nothing, and recharge is
        /// allowed even with no chip reader.
        /// </summary>
        private clsTessera FixedTessera {
            get { return clsDriverTessera.FixedTessera; }
        }
        /// <summary>
        /// The old card whose balance is to move onto the current one. btnTRANSFERT_Click sets it
        /// from frmTransferSaldo; most completed or abandoned operations set it back to null.
        /// </summary>
        private clsTessera TesseraPrecedente {
            get { return clsDriverTessera.TesseraPrecedente; }
            set { clsDriverTessera.TesseraPrecedente = value; }
        }
        private int IdNegozio {
            get { return clsDriverTessera.IdNegozio; }
        }
        private Priradex.Data.IConnection Connection {
            get { return clsDriverTessera.Connection; }
        }
        private Priradex.Data.IConnection LocalConnection {
            get { return clsDriverTessera.LocalConnection; }
        }
        private int LocalIdCassa {
            get { return clsDriverTessera.LocalIdCassa; }
        }
        private int LocalIdOperatore {
            get { return clsDriverTessera.LocalIdOperatore; }
        }
        private string LocalDescrCassa {
            get { return clsDriverTessera.LocalDescrCassa; }
        }
        private string LocalDescrOperatore {
            get { return clsDriverTessera.LocalDescrOperatore; }
        }
        private string LocalOracleUser {
            get { return clsDriverTessera.LocalOracleUser; }
        }
        private bool CanUseTessera {
            get { return clsDriverTessera.CanUseTessera; }
        }

        /// <summary>
        /// Exact length required of a card number typed during initialization. It comes from
        /// LENGTH_IDTESSERA and falls back to 30 when that parameter is missing.
        /// </summary>
        private int nLenNumTessera;
        /// <summary>
        /// Shop-level sale cost, read from VEN_COSTO or 0. PreparaVenditaTessera overwrites it with
        /// a per-card allowance value; the next InitParametri restores it.
        /// </summary>
        private decimal nCostoTessera;
        /// <summary>
        /// Recharge fee, read from RICARICA_COSTO or 0 and overridden per card in
        /// PreparaRicaricaTessera. RicalcolaTotaleOperazione adds it only for a standalone
        /// recharge.
        /// </summary>
        private decimal nCostoRicarica;
        /// <summary>
        /// Fee for a balance transfer, read from COSTO_TRASFERIMENTO or 0. It replaces the sale
        /// cost in PreparaVenditaTessera when a prenumbered card is sold with a transfer.
        /// </summary>
        private decimal nCostoTrasferimento;

        /// <summary>
        /// Makes the Shown handler's setup run once even if Shown is raised again.
        /// </summary>
        private bool lFirstTime = true;
        /// <summary>
        /// Set by PreparaInizializzazioneTessera and read by btnSAVE_Click to choose the
        /// initialization path. ResetControlli clears it.
        /// </summary>
        private bool lInitTessera;
        /// <summary>
        /// True when the operation includes a sale: set directly by PreparaVenditaTessera, or
        /// copied from chkVendita at save time for an initialization.
        /// </summary>
        private bool lVenditaTessera;
        /// <summary>
        /// True when the operation includes a recharge. PreparaRicaricaTessera sets it;
        /// btnSAVE_Click copies it from chkRicarica for initialization and sale.
        /// </summary>
        private bool lRicarica;
        /// <summary>
        /// Reset paths set it to false. EseguiInizializzazione copies the transfer fields onto the
        /// card only when it is true.
        /// </summary>
        private bool lTrasferisciCredito;

        /// <summary>
        /// Required start of card numbers, loaded from PREFISSO_IDTESSERA. It is prefilled in the
        /// number field at initialization and checked by CheckInitTessera and by the prefix rules
        /// on use and reversal.
        /// </summary>
        private string cPrefixIdTesseraFix = "";
        /// <summary>
        /// String of allowed first characters, loaded from PREFISSO_IDTESSERA_MULTI. The prefix
        /// rules test whether it contains the card number's first character.
        /// </summary>
        private string cPrefixIdTesseraFix_Multi = "";
        /// <summary>
        /// Loaded from TIPOLOGY_FIX. When it is not blank, the Prepara* methods fall back to card
        /// type 0 for denominations if the card's own type has none.
        /// </summary>
        private string cTipologyFix = "";
        /// <summary>
        /// One of the two PINs passed to the chip reader for writes and resets. It comes from
        /// PIN_VERGIN.
        /// </summary>
        private string cVerginPinNumber = "";
        /// <summary>
        /// The other chip PIN, from PIN_FIX. It is also written to Tessera.PIN before
        /// initialization or a prenumbered sale, and then replaced by a random PIN.
        /// </summary>
        private string cPinFix = "";

        /// <summary>
        /// Per-class log4net logger named after the declaring type.
        /// </summary>
        private static ILog log = LogManager.GetLogger(MethodBase.GetCurrentMethod().DeclaringType);

        private static usrKeyboardC.DButtonPressed oBtnKeyboardPressed = null;

        /// <summary>
        /// Kept as a field so the same instance can be removed, both in RemoveHandlerEvents and
        /// temporarily in btnTRANSFERT_Click.
        /// </summary>
        private TesseraChangedEventHandler oTessereChangehandler;
        /// <summary>
        /// Kept so RemoveHandlerEvents can unsubscribe the same delegate from the driver's
        /// link-error event.
        /// </summary>
        private ErrorLinkTesseraEventHandler oTessereErrorLinkTessera;

        /// <summary>
        /// Control that last received focus while the on-screen keyboard was visible. It is written
        /// only through the FocusControl setter.
        /// </summary>
        private System.Windows.Forms.Control oFocusControl;

        //Punto di vendita dove viene venduta la tessera
        private int nPointVendTessera;

        private object oAssigningTesseraLock = new object();
        /// <summary>
        /// Re-entrancy guard for AssegnaDatiTesseraInternal. A call that arrives while another is
        /// running, for example through a message pumped by Application.DoEvents, reloads the
        /// parameters and then returns without touching the controls.
        /// </summary>
        private bool lAssigningTessera;

        /// <summary>
        /// Loaded from FLG_TRASFERIMENTO_SCADUTE. It lets an expired Usable card with a positive
        /// balance still offer a transfer.
        /// </summary>
        private bool lCanTransferTesseraScaduta;

        /// <summary>
        /// Shows the backdrop before the dialog itself. The heavy setup is left to the Shown
        /// handler so the window can paint first.
        /// </summary>
        public frmSingolaTessera() {
            InitializeComponent();
            this.oBackForm = new frmTransparentBack();
            this.oBackForm.TopMost = true;
            this.oBackForm.Opacity = 0.4;
            oBackForm.Show();
            log.Debug("frmSingolaTessera COSTRUTTORE");
            // The Shown handler runs InitHandlerEvents and AssegnaDatiTessera; it stays subscribed
            // until RemoveHandlerEvents.
            this.Shown += new EventHandler(frmSingolaTessera_Shown);

            // The button on the card display offers to format the chip. It stays hidden until
            // AssegnaDatiTesseraInternal finds a Usable card that is not present in the database.
            this.usrNumTessera.ButtonOnTessera.Text = "Formatta la tessera";
            this.usrNumTessera.ButtonOnTessera.Visible = false;
            this.usrNumTessera.ButtonOnTessera.Click += new EventHandler(this.ButtonOnTessera_Click);
            // With a fixed card the display is filled already during construction; the Shown
            // handler fills it again after subscribing to the events.
            if (clsDriverTessera.FixedTessera != null) {
                this.AssegnaDatiTessera();
            }

            // These five focus handlers feed FocusControl so the on-screen keyboard knows which
            // field is being edited; the setter then adjusts selection by the control's Tag.
            this.txtNumTessera.GotFocus += new EventHandler(this.txtNumTessera_GotFocus);
            this.dtpScadenza.GotFocus += new EventHandler(this.dtpScadenza_GotFocus);
            this.numVendita.GotFocus += new EventHandler(this.numVendita_GotFocus);
            this.cmbRicarica.GotFocus += new EventHandler(this.cmbRicarica_GotFocus);
            this.cmbModPag.GotFocus += new EventHandler(this.cmbModPag_GotFocus);
        }

        /// <summary>
        /// Passes the given text straight to the card display control.
        /// </summary>
        public void SetDescAppId(string Text) {
            this.usrNumTessera.SetApplicationId(Text);
        }

        /// <summary>
        /// Records the focused control only while the keyboard group is visible; with the keyboard
        /// hidden, focus changes are ignored. The four handlers below follow the same rule.
        /// </summary>
        private void cmbModPag_GotFocus(object sender, EventArgs e) {
            if (this.grpKeyb.Visible == true) {
                this.FocusControl = (Control)sender;
            }
        }

        private void cmbRicarica_GotFocus(object sender, EventArgs e) {
            if (this.grpKeyb.Visible == true) {
                this.FocusControl = (Control)sender;
            }
        }

        private void numVendita_GotFocus(object sender, EventArgs e) {
            if (this.grpKeyb.Visible == true) {
                this.FocusControl = (Control)sender;
            }
        }

        private void dtpScadenza_GotFocus(object sender, EventArgs e) {
            if (this.grpKeyb.Visible == true) {
                this.FocusControl = (Control)sender;
            }
        }

        private void txtNumTessera_GotFocus(object sender, EventArgs e) {
            if (this.grpKeyb.Visible == true) {
                this.FocusControl = (Control)sender;
            }
        }

        /// <summary>
        /// Pumps messages and refreshes before and after the database work so the window is painted
        /// while parameters and the card are being read.
        /// </summary>
        private void frmSingolaTessera_Shown(object sender, EventArgs e) {
            try {
                System.Windows.Forms.Application.DoEvents();
                this.Refresh();
                System.Windows.Forms.Application.DoEvents();
                // InitHandlerEvents must run before AssegnaDatiTessera, because the latter stops
                // and restarts the loader that InitHandlerEvents creates.
                if (this.lFirstTime == true) {
                    this.lFirstTime = false;
                    System.Windows.Forms.Application.DoEvents();
                    this.InitHandlerEvents();
                    this.AssegnaDatiTessera();
                    this.Refresh();
                    System.Windows.Forms.Application.DoEvents();
                }
            } catch (Exception ex) {
                log.Error("frmSingolaTessera_Shown exFormShown", ex);
                ShowErrorMessage(ex);
                this.EndFrmSingolaTesseraActivities();
                this.CloseFrmSingolaTessera();
                clsDriverTessera.InLetturaTesseraManuale = false;
            }
        }

        /// <summary>
        /// Builds the message from the full exception text. When that text contains either of the
        /// two codes checked below, a short database-connection message replaces it. The small
        /// Arial font leaves room for long stack traces.
        /// </summary>
        private void ShowErrorMessage(System.Exception exToShow) {
            System.Windows.Forms.Application.DoEvents();
            string cMessage = exToShow.ToString();
            if (exToShow.ToString().Contains("12154") || exToShow.ToString().Contains("12545")) {
                cMessage = "Errore di connessione al database del Borsellino.";
            }
            frmMessage.ShowDialog("Errore Borsellino.\r\n" + cMessage, "Errore", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning, System.Windows.Forms.MessageBoxDefaultButton.Button1, new System.Drawing.Font("Arial", 8f, System.Drawing.FontStyle.Regular));
        }

        /// <summary>
        /// Unsubscribes the driver and grid events first, so no card change reaches a closing form,
        /// and then removes this handler so it runs once.
        /// </summary>
        private void frmSingolaTessera_FormClosing(object sender, System.Windows.Forms.FormClosingEventArgs e) {
            try {
                this.RemoveHandlerEvents();
                this.FormClosing -= new System.Windows.Forms.FormClosingEventHandler(this.frmSingolaTessera_FormClosing);
                // Closes the printer's COM port if it is open; the printer reference itself stays
                // in the driver.
                RemoveFiscalPrinter();
                try {
                    // Polls Loading every second, repeating the stop request, for as long as
                    // oLoader is set; any error is ignored.
                    if (oLoader != null) {
                        oLoader.RequestToStop();
                        while (oLoader.Loading) {
                            Thread.Sleep(1000);
                            oLoader.RequestToStop();
                        }
                    }
                } catch {
                }
                // In use mode (CanUseTessera) the driver stays open for the caller; otherwise the
                // driver is closed here.
                if (!clsDriverTessera.CanUseTessera) {
                    clsDriverTessera.CloseDriver(false);
                }
                // The backdrop created in the constructor is closed and disposed last; failures
                // are ignored.
                try {
                    this.oBackForm.Close();
                    this.oBackForm.Dispose();
                } catch { }
            } catch (System.Exception exFormClosing) {
                log.Error("frmSingolaTessera_FormClosing Error exFormClosing", exFormClosing);
            }
            log.Debug("frmSingolaTessera.FormClosing FINE");
        }

        /// <summary>
        /// Runs at the start of each AssegnaDatiTesseraInternal, so every card change reads all
        /// parameters and the payment modes again. An exception from the parsing below is not
        /// caught here or by its caller's try block; from the Shown handler it ends in the error
        /// message and close.
        /// </summary>
        private void InitParametri() {
            //Parametri Prefisso numero tessera
            log.Debug("frmSingolaTessera InitParametri");
            this.cPrefixIdTesseraFix = clsParametroBorsellino.GetValore(this.Connection, "PREFISSO_IDTESSERA");
            this.cPrefixIdTesseraFix_Multi = clsParametroBorsellino.GetValore(this.Connection, "PREFISSO_IDTESSERA_MULTI");

            //Parametro Tipologia Tessera Fissa
            this.cTipologyFix = clsParametroBorsellino.GetValore(this.Connection, "TIPOLOGY_FIX");

            //Parametro Pin Fisso 
            this.cPinFix = clsParametroBorsellino.GetValore(this.Connection, "PIN_FIX");

            //Parametro Pin Vergine
            this.cVerginPinNumber = clsParametroBorsellino.GetValore(this.Connection, "PIN_VERGIN");

            // Defaults to false; a missing value, an unparsable value or a lookup exception all
            // leave transfers of expired cards disabled.
            this.lCanTransferTesseraScaduta = false;
            try {
                object oValoreFISCALIZZATORE = clsParametroBorsellino.GetFormatedValue(clsParametroBorsellino.GetValore(this.Connection, "FLG_TRASFERIMENTO_SCADUTE"), clsParametroBorsellino.DefTipoFormatoDato.Logico);
                if (oValoreFISCALIZZATORE != null) {
                    bool.TryParse(oValoreFISCALIZZATORE.ToString(), out this.lCanTransferTesseraScaduta);
                }
            } catch {
                this.lCanTransferTesseraScaduta = false;
            }

            //Parametro Lunghezza numero tessera
            object oValoreLunghezza = clsParametroBorsellino.GetFormatedValue(clsParametroBorsellino.GetValore(this.Connection, "LENGTH_IDTESSERA"), clsParametroBorsellino.DefTipoFormatoDato.Numero);
            if (oValoreLunghezza != null) {
                this.nLenNumTessera = int.Parse(oValoreLunghezza.ToString());
            } else {
                this.nLenNumTessera = 30;
            }

            //Parametro Costo Tessera
            object oValoreVenCosto = clsParametroBorsellino.GetFormatedValue(clsParametroBorsellino.GetValore(this.Connection, "VEN_COSTO"), clsParametroBorsellino.DefTipoFormatoDato.Decimal);
            if (oValoreVenCosto != null) {
                this.nCostoTessera = decimal.Parse(oValoreVenCosto.ToString());
            } else {
                this.nCostoTessera = 0;
            }

            //Parametro Costo Ricarica
            object oValoreRicCosto = clsParametroBorsellino.GetFormatedValue(clsParametroBorsellino.GetValore(this.Connection, "RICARICA_COSTO"), clsParametroBorsellino.DefTipoFormatoDato.Decimal);
            if (oValoreRicCosto != null) {
                this.nCostoRicarica = decimal.Parse(oValoreRicCosto.ToString());
            } else {
                this.nCostoRicarica = 0;
            }

            //Parametro Costo Trasferimento di Credito
            object oValoreTraCosto = clsParametroBorsellino.GetFormatedValue(clsParametroBorsellino.GetValore(this.Connection, "COSTO_TRASFERIMENTO"), clsParametroBorsellino.DefTipoFormatoDato.Decimal);
            if (oValoreTraCosto != null) {
                this.nCostoTrasferimento = decimal.Parse(oValoreTraCosto.ToString());
            } else {
                this.nCostoTrasferimento = 0;
            }

            //Situazione pulsanti
            if (clsDriverTessera.CanUseTessera == true) {
                this.btnExit.Text = "Nascondi";
            } else {
                this.btnExit.Text = "Chiudi";
            }

            // Modalità di pagamento
            this.cmbModPag.Items.Clear();
            // Only payment modes with IDMOD_PAG above 0 are listed, in id order; the Check*
            // methods reject a selection with id 0 or below.
            string cSQL = "select * from B_MODPAG where IDMOD_PAG > 0 ORDER BY IDMOD_PAG";
            IRecordSet oRecord = (IRecordSet)this.Connection.ExecuteQuery(cSQL);
            while (!oRecord.EOF) {
                this.cmbModPag.Items.Add(new clsModPag(int.Parse(oRecord.Fields("idmod_pag").Value.ToString()), oRecord.Fields("descr").Value.ToString()));
                oRecord.MoveNext();
            }
            oRecord.Close();
        }

        /// <summary>
        /// A sale is possible for a Virgin or Initialized card. If the card has a number, the
        /// VEN_INIZIO and VEN_FINE allowance dates must bracket the database time, inclusive at
        /// both ends; when either date is missing or its lookup throws, the window is ignored.
        /// Inside a session, a "B" session also needs the INIT_BOX prefix flag and a "C" session
        /// the INIT_CON flag; any other session type refuses. Example: window 1 to 31 March,
        /// database time 1 April 09:00, so the result is false.
        /// </summary>
        private bool IsVenditaPossibile(clsTessera oTesseraDaVerificare) {
            bool lRet = (oTesseraDaVerificare != null && (oTesseraDaVerificare.State == CardState.Virgin || oTesseraDaVerificare.State == CardState.Initialized));
            if (oTesseraDaVerificare != null && oTesseraDaVerificare.IdTessera.Trim() != "") {
                DateTime dOraAttuale = this.GetSysDate();
                DateTime dDataInizioVenditaTessera = DateTime.MinValue;
                DateTime dDataFineVenditaTessera = DateTime.MinValue;
                try {
                    object oValID = clsParametroBorsellino.GetValore_DOTAZIONE(this.Connection, "VEN_INIZIO", clsParametroBorsellino.DefTipoFormatoDato.Data, oTesseraDaVerificare.IdTessera);
                    object oValFD = clsParametroBorsellino.GetValore_DOTAZIONE(this.Connection, "VEN_FINE", clsParametroBorsellino.DefTipoFormatoDato.Data, oTesseraDaVerificare.IdTessera);
                    if (oValID != null && oValFD != null) {
                        dDataInizioVenditaTessera = (DateTime)(oValID);
                        dDataFineVenditaTessera = (DateTime)(oValFD);
                    }
                } catch {
                    dDataInizioVenditaTessera = DateTime.MinValue;
                    dDataFineVenditaTessera = DateTime.MinValue;
                }
                // Both dates must be found for the window to count; a single date or none leaves
                // the result as decided by the state check.
                if (dDataInizioVenditaTessera != DateTime.MinValue && dDataFineVenditaTessera != DateTime.MinValue) {
                    if (!(dOraAttuale >= dDataInizioVenditaTessera && dOraAttuale <= dDataFineVenditaTessera)) {
                        lRet = false;
                    }
                }
            }
            if (lRet == true) {
                // Session rules apply only when the session type is not blank and the session id
                // is not 0; outside a session the state and window decide alone.
                if (clsDriverTessera.LocalTipoSessione.Trim() != "" && clsDriverTessera.LocalIdSessione != 0L) {
                    lRet = ((clsDriverTessera.LocalTipoSessione.Trim() == "B") && clsTessera.FlgPfxValidOp_INIT_BOX(this.Connection))
                            ||
                           ((clsDriverTessera.LocalTipoSessione.Trim() == "C") && clsTessera.FlgPfxValidOp_INIT_CON(this.Connection));
                }
            }
            return lRet;
        }

        /// <summary>
        /// With a previous card of non-negative balance, prenumbered cards and the TRANSFER prefix
        /// flag off, the sale button follows IsTrasferimentoPossibile on the previous card, not the
        /// current one; otherwise it follows IsVenditaPossibile on the current card. It then
        /// appends help text for the current card's state.
        /// </summary>
        private void SetCanVenditaTessera() {
            bool lCanVendTessera = false;
            //Se c'è la tessera precedente
            if (this.TesseraPrecedente != null && this.TesseraPrecedente.Saldo >= 0 && clsTessera.FlagTesserePreNumerate(this.Connection) == true && !clsTessera.FlgPfxValidOp_TRANSFER(this.Connection)) {
                lCanVendTessera = this.IsTrasferimentoPossibile(this.TesseraPrecedente);
            } else {
                lCanVendTessera = this.IsVenditaPossibile(this.Tessera);
            }

            // This is the only place where the sale button is turned on;
            // AssegnaDatiTesseraInternal calls it only for Initialized cards.
            this.btnVENDITA.Enabled = lCanVendTessera;
            if (clsDriverTessera.Tessera != null) {
                //Tessera Lavorata
                if (clsDriverTessera.Tessera.State == CardState.Initialized) {
                    //Primo acceso
                    this.lblHelp.Text += (this.lblHelp.Text.Trim() == "" ? "" : " ") + (lCanVendTessera == true ? "Vendere la tessera." : "Vendita NON ABILITATA.");
                } else if (clsDriverTessera.Tessera.State == CardState.Usable) {
                    //Tessera Utilizzabile
                } else if (clsDriverTessera.Tessera.State == CardState.Virgin) {
                    //Tessera Non utilizzabile con possibilità di Inizializzazione 
                    if (clsTessera.FlagTesserePreNumerate(this.Connection) == false) {
                        //tessere non preNumerate
                        this.lblHelp.Text += (this.lblHelp.Text.Trim() == "" ? "" : " ") + (lCanVendTessera == true ? "Inizializzare/Vendere la tessera." : "Inizializzazione e Vendita NON ABILITATI.");
                    } else {
                        //Tessere preNumerate ma non presente
                        this.lblHelp.Text += "Tessera NON NUMERATA. Vendita NON possibile.";
                    }
                }
            }
        }

        /// <summary>
        /// A card can be used only when the driver is in use mode, the balance is not negative, the
        /// expiry is valid and the card is enabled. When the UTILIZZO prefix flag is on, the number
        /// must also start with the fixed prefix or begin with a character in the multi-prefix
        /// string. Example: prefix "9", multi "78": "912…" and "723…" pass, "512…" is refused.
        /// </summary>
        private void SetCanUseTessera() {
            bool lCanUseTessera = true;
            lCanUseTessera = this.CanUseTessera 
                                && this.Tessera.Saldo >= 0 
                                && this.Tessera.ScadenzaValida 
                                && this.Tessera.Enabled 
                                && (!clsTessera.FlgPfxValidOp_UTILIZZO(this.Connection) || (this.Tessera.IdTessera.StartsWith(this.cPrefixIdTesseraFix) || this.cPrefixIdTesseraFix_Multi.Contains(this.Tessera.IdTessera.Substring(0, 1))));
            // Help lines are joined with a line break, except when the label is still empty.
            this.lblHelp.Text += (this.lblHelp.Text.Trim() == "" ? "" : "\r\n") + (lCanUseTessera == true ? "Tessera UTILIZZABILE." : "Tessera NON UTILIZZABILE.");
            this.btnUSE.Enabled = lCanUseTessera;
        }

        /// <summary>
        /// A transfer needs a Usable card with a positive balance, so a zero balance is refused at
        /// once. The TRA_INIZIO and TRA_FINE allowance window, when both dates are found, must
        /// include the database time, inclusive at both ends.
        /// </summary>
        private bool IsTrasferimentoPossibile(clsTessera oTesseraDaVerificare) {
            bool lRet = (oTesseraDaVerificare != null && oTesseraDaVerificare.State == CardState.Usable) && (oTesseraDaVerificare.Saldo > 0);
            if (lRet == true && oTesseraDaVerificare.IdTessera.Trim() != "") {
                DateTime dOraAttuale = this.GetSysDate();
                DateTime dDataInizioVenditaTessera = DateTime.MinValue;
                DateTime dDataFineVenditaTessera = DateTime.MinValue;
                try {
                    object oValID = clsParametroBorsellino.GetValore_DOTAZIONE(this.Connection, "TRA_INIZIO", clsParametroBorsellino.DefTipoFormatoDato.Data, oTesseraDaVerificare.IdTessera);
                    object oValFD = clsParametroBorsellino.GetValore_DOTAZIONE(this.Connection, "TRA_FINE", clsParametroBorsellino.DefTipoFormatoDato.Data, oTesseraDaVerificare.IdTessera);
                    if (oValID != null && oValFD != null) {
                        dDataInizioVenditaTessera = (DateTime)(oValID);
                        dDataFineVenditaTessera = (DateTime)(oValFD);
                    }
                } catch {
                    dDataInizioVenditaTessera = DateTime.MinValue;
                    dDataFineVenditaTessera = DateTime.MinValue;
                }
                if (dDataInizioVenditaTessera != DateTime.MinValue && dDataFineVenditaTessera != DateTime.MinValue) {
                    if (!(dOraAttuale >= dDataInizioVenditaTessera && dOraAttuale <= dDataFineVenditaTessera)) {
                        lRet = false;
                    }
                }
            }
            return lRet;
        }

        /// <summary>
        /// Enables the transfer button from IsTrasferimentoPossibile and appends the matching help
        /// line.
        /// </summary>
        private void SetCanTransferTessera() {
            bool lCanTransTessera = this.IsTrasferimentoPossibile(this.Tessera);
            this.btnTRANSFERT.Enabled = lCanTransTessera;
            if (lCanTransTessera == true) {
                this.lblHelp.Text += (this.lblHelp.Text.Trim() == "" ? "" : "\r\n") + "Trasferimento ABILITATO.";
            } else {
                this.lblHelp.Text += (this.lblHelp.Text.Trim() == "" ? "" : "\r\n") + "Trasferimento NON ABILITATO.";
            }
        }

        /// <summary>
        /// An Initialized card can be recharged outside a session, or inside one when the session
        /// type's RICA flag allows it. Any other state also needs a valid expiry and an enabled
        /// card before the same session rule. Then the RIC_INIZIO and RIC_FINE window, if both
        /// dates are found, must contain the database time. A null card or a blank number gives
        /// false.
        /// </summary>
        private bool IsRicaricaPossible(clsTessera oTesseraDaVerificare) {
            bool lRet = false;
            if (oTesseraDaVerificare != null && oTesseraDaVerificare.IdTessera.Trim() != "") {
                if (oTesseraDaVerificare.State == CardState.Initialized) {
                    if (clsDriverTessera.LocalTipoSessione.Trim() != "" && clsDriverTessera.LocalIdSessione != 0L) {
                        lRet = ((clsDriverTessera.LocalTipoSessione.Trim() == "B") && clsTessera.FlgPfxValidOp_RICA_BOX(this.Connection))
                                ||
                               ((clsDriverTessera.LocalTipoSessione.Trim() == "C") && clsTessera.FlgPfxValidOp_RICA_CON(this.Connection));
                    } else {
                        lRet = true;
                    }
                } else {
                    lRet = (oTesseraDaVerificare.ScadenzaValida) && oTesseraDaVerificare.Enabled;
                    if (lRet == true) {
                        if (clsDriverTessera.LocalTipoSessione.Trim() != "" && clsDriverTessera.LocalIdSessione != 0L) {
                            lRet = ((clsDriverTessera.LocalTipoSessione.Trim() == "B") && clsTessera.FlgPfxValidOp_RICA_BOX(this.Connection))
                                     ||
                                   ((clsDriverTessera.LocalTipoSessione.Trim() == "C") && clsTessera.FlgPfxValidOp_RICA_CON(this.Connection));
                        }
                    }
                }
                // Here the window result replaces the value outright; since the value is already
                // true at this point, the effect matches the other checks, which can only turn it
                // false.
                if (lRet == true) {
                    DateTime dOraAttuale = this.GetSysDate();
                    DateTime dDataInizioVenditaTessera = DateTime.MinValue;
                    DateTime dDataFineVenditaTessera = DateTime.MinValue;
                    try {
                        object oValID = clsParametroBorsellino.GetValore_DOTAZIONE(this.Connection, "RIC_INIZIO", clsParametroBorsellino.DefTipoFormatoDato.Data, oTesseraDaVerificare.IdTessera);
                        object oValFD = clsParametroBorsellino.GetValore_DOTAZIONE(this.Connection, "RIC_FINE", clsParametroBorsellino.DefTipoFormatoDato.Data, oTesseraDaVerificare.IdTessera);
                        if (oValID != null && oValFD != null) {
                            dDataInizioVenditaTessera = (DateTime)(oValID);
                            dDataFineVenditaTessera = (DateTime)(oValFD);
                        }
                    } catch {
                        dDataInizioVenditaTessera = DateTime.MinValue;
                        dDataFineVenditaTessera = DateTime.MinValue;
                    }
                    if (dDataInizioVenditaTessera != DateTime.MinValue && dDataFineVenditaTessera != DateTime.MinValue) {
                        lRet = (dOraAttuale >= dDataInizioVenditaTessera && dOraAttuale <= dDataFineVenditaTessera);
                    }
                }
            }
            return lRet;
        }

        /// <summary>
        /// If the recharge check fails, nothing is changed, so the button and checkbox stay as
        /// AssegnaDatiTesseraInternal reset them. For an Initialized card the recharge can be done
        /// only together with the sale or initialization through chkRicarica, so the button stays
        /// off.
        /// </summary>
        private void SetCanRicaricaTessera() {
            bool lCanRicTessera = this.IsRicaricaPossible(this.Tessera);
            if (lCanRicTessera == true) {
                if (this.Tessera.State == CardState.Initialized) {
                    //Dopo la Vendita o Inizializzazione si propone la ricarica che va bene solo nel caso che l'utente
                    //decida di fare le operazioni contemporaneamente, altrimenti inibiamo il pulsante e comunque l'utente
                    //deve prima provvedere alla Vendita o Inizializzazione e poi ricaricare con la lettura della tessera
                    //e la pressione del pulsante RICARICA.
                    lCanRicTessera = false;
                    this.btnRICARICA.Enabled = false;
                    this.lblHelp.Text += (this.lblHelp.Text.Trim() == "" ? "" : "\r\n") + "Ricarica CONTESTUALE ABILITATA.";
                    this.chkRicarica.Enabled = true;
                } else {
                    this.btnRICARICA.Enabled = lCanRicTessera;
                    this.chkRicarica.Enabled = true;
                    if (lCanRicTessera == true) {
                        this.lblHelp.Text += (this.lblHelp.Text.Trim() == "" ? "" : "\r\n") + "Ricarica ABILITATA.";
                    } else {
                        this.lblHelp.Text += (this.lblHelp.Text.Trim() == "" ? "" : "\r\n") + "Ricarica NON ABILITATA.";
                    }
                }
            }
        }

        /// <summary>
        /// FormClosing is subscribed here rather than in the layout code, so the closing cleanup
        /// only runs once the Shown setup has happened. The loader is bound to the connection
        /// current at this moment.
        /// </summary>
        private void InitHandlerEvents() {
            log.Debug("frmSingolaTessera.InitHandlerEvents INIZIO");
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frmSingolaTessera_FormClosing);
            this.dgvMov.RowStateChanged += new DataGridViewRowStateChangedEventHandler(this.dgvMov_RowStateChanged);
            this.dgvMov.SelectionChanged += new System.EventHandler(this.dgvMov_SelectionChanged);

            this.oLoader = new clsLoaderMovimentiTessera(this.Connection);
            this.oLoaderHandler = new LoaderEventHandler(this.oLoader_LoaderEvent);
            oLoader.LoaderEvent += oLoaderHandler;

            this.oTessereChangehandler = new TesseraChangedEventHandler(clsDriverTessera_TesseraChanged);
            this.oTessereErrorLinkTessera = new ErrorLinkTesseraEventHandler(clsDriverTessera_ErrorLinkTessera);
            clsDriverTessera.TesseraChanged += oTessereChangehandler;
            clsDriverTessera.ErrorLinkTessera += oTessereErrorLinkTessera;
            log.Debug("frmSingolaTessera.InitHandlerEvents FINE");
        }

        /// <summary>
        /// Each removal sits in its own try block so a failure cannot stop the rest. Removing a
        /// delegate that is not subscribed does nothing in .NET, so running this again from
        /// FormClosing is harmless. The new EventHandler instances match the subscribed ones
        /// because delegate equality compares target and method.
        /// </summary>
        private void RemoveHandlerEvents() {
            log.Debug("frmSingolaTessera.RemoveHandlerEvents INIZIO");
            try {
                clsDriverTessera.TesseraChanged -= oTessereChangehandler;
            } catch { }
            try {
                clsDriverTessera.ErrorLinkTessera -= oTessereErrorLinkTessera;
            } catch { }
            try {
                if (this.oLoader != null) {
                    this.oLoader.LoaderEvent -= this.oLoaderHandler;
                    // Dropping the loader reference makes the Loader property return null from
                    // here on.
                    this.oLoaderHandler = null;
                    this.oLoader = null;
                }
            } catch { }
            try {
                this.dgvMov.SelectionChanged -= new System.EventHandler(this.dgvMov_SelectionChanged);
            } catch { }
            try {
                this.dgvMov.RowStateChanged -= new System.Windows.Forms.DataGridViewRowStateChangedEventHandler(this.dgvMov_RowStateChanged);
            } catch { }
            try {
                this.Shown -= new EventHandler(this.frmSingolaTessera_Shown);
            } catch { }
            log.Debug("frmSingolaTessera.RemoveHandlerEvents FINE");
        }

        /// <summary>
        /// Closes the printer's COM port only when it reports being open; a failure is logged and
        /// the printer reference stays in the driver.
        /// </summary>
        private void RemoveFiscalPrinter() {
            try {
                if (this.FiscalPrinter != null) {
                    if (this.FiscalPrinter.IsOpen()) {
                        this.FiscalPrinter.CloseComPort();
                    }
                }
            } catch (System.Exception exCloseFiscalprinter) {
                log.Error("frmSingolaTessera.RemoveFiscalPrinter Error exCloseFiscalprinter", exCloseFiscalprinter);
            }
        }

        /// <summary>
        /// Raised by the driver when the link to the card fails. The dialog reports the error and
        /// then follows the same exit as a failed setup.
        /// </summary>
        private void clsDriverTessera_ErrorLinkTessera(Exception exLinkTessera) {
            log.Error("frmSingolaTessera.clsDriverTessera_clsDriverTessera_ErrorLinkTessera", exLinkTessera);
            ShowErrorMessage(exLinkTessera);
            this.EndFrmSingolaTesseraActivities();
            this.CloseFrmSingolaTessera();
            clsDriverTessera.InLetturaTesseraManuale = false;
        }

        /// <summary>
        /// A null card also clears the previous card, which abandons any pending transfer context.
        /// In use mode, losing the card closes the dialog after the refresh; outside use mode the
        /// dialog stays open showing "Nessuna tessera inserita".
        /// </summary>
        private void clsDriverTessera_TesseraChanged(clsTessera Tessera) {
            if (Tessera == null) {
                log.Debug("frmSingolaTessera.clsDriverTessera_TesseraChanged TESSERA=NULL");
                if (this.TesseraPrecedente != null) {
                    this.TesseraPrecedente = null;
                }
            } else {
                log.Debug("frmSingolaTessera.clsDriverTessera_TesseraChanged TESSERA = " + Tessera.ToString());
            }
            this.AssegnaDatiTessera();
            log.Debug("frmSingolaTessera.clsDriverTessera_TesseraChanged clsDriverTessera.CanUseTessera = " + clsDriverTessera.CanUseTessera.ToString());
            if (clsDriverTessera.CanUseTessera == true && this.Tessera == null) {
                log.Debug("frmSingolaTessera.clsDriverTessera_TesseraChanged TESSERA NULLA => this.DialogResult = DialogResult.Abort");
                this.EndFrmSingolaTesseraActivities();
                this.CloseFrmSingolaTessera();
                clsDriverTessera.InLetturaTesseraManuale = false;
            }
        }

        /// <summary>
        /// Close must run on the UI thread; calls from another thread are passed back through
        /// Invoke to this same method.
        /// </summary>
        private void CloseFrmSingolaTessera() {
            if (this.InvokeRequired) {
                System.Windows.Forms.MethodInvoker del = new System.Windows.Forms.MethodInvoker(this.CloseFrmSingolaTessera);
                this.Invoke(del);
            } else {
                this.Close();
            }
        }

        /// <summary>
        /// In questa procedura vengono valorizzati i parametri prelevati dalla Tessera e/o
        /// dai parametri del negozio.
        /// In base alla tessera letta vengono disabilitati o abilitati i pulsanti.
        /// <para>
        /// Gestione delle Dotazioni Tessera
        /// </para>
        /// Le Dotazioni sono parametri con degli intervalli di validità giornaliere che si sostituiscono ai parametri di
        /// negozio solo se eseistono delie Dotazioni valide e riferite all'IdTessera che si sta usando.
        /// Il nome del parametro per le Dotazioni (colonna PARAMETRO) e il medesimo delle Dotazioni, solo InfoAgg4. Nei casi che
        /// andrò a valorizzare con la Dotazione, INFOAGG4 della tabella B_PARAMETRI conterrà la chiave per accedere alla tabella
        /// B_DOTAZIONE e dunque trovare il valore della Dotazione.
        /// </summary>
        private void AssegnaDatiTessera() {
            // Driver events may arrive on another thread, so the work is passed to the UI thread
            // with a synchronous Invoke.
            if (this.InvokeRequired) {
                DelegateAssegnaDatiTessera del = new DelegateAssegnaDatiTessera(this.AssegnaDatiTesseraInternal);
                this.Invoke(del);
            } else {
                this.AssegnaDatiTesseraInternal();
            }
        }

        /// <summary>
        /// Parameters are reloaded before the guard, then all controls are reset, the old movement
        /// load is stopped and the grid is cleared. Each CardState then sets its caption, help text
        /// and buttons. Initialized and Usable cards are reloaded from the database, stamped with
        /// the current shop, register and operator as last-update data for later writes, and handed
        /// to the loader. Errors are logged and stop the loader; the guard is released in either
        /// case.
        /// </summary>
        private void AssegnaDatiTesseraInternal() {
            this.InitParametri();
            log.Debug("frmSingolaTessera.AssegnaDatiTessera this.lAssigningTessera = " + this.lAssigningTessera.ToString());
            if (this.lAssigningTessera == false) {
                this.lAssigningTessera = true;
                try {
                    log.Debug("frmSingolaTessera.AssegnaDatiTessera INIZIO");
                    // Help text is rebuilt from empty because the SetCan* methods below append to
                    // it.
                    this.lblHelp.Text = "";
                    this.usrNumTessera.SetValoriTessera("", "Nessuna tessera inserita", "", 0);

                    //Resettiamo a default i controlli
                    this.ResetControlli();
                    this.lTrasferisciCredito = false;

                    // Re-enables the top buttons that the operation buttons turned off when the
                    // operation panel opened.
                    this.pnlButtonsTOP.Enabled = true;

                    this.grpOperazioni.Enabled = false;
                    this.grpOperazioni.Visible = false;

                    //Impostiamo la disponibilità dei pulsanti
                    this.btnUSE.Enabled = false;

                    this.btnINIT.Enabled = false;

                    this.btnVENDITA.Enabled = false;

                    this.btnRICARICA.Enabled = false;

                    this.btnPIN.Enabled = false;

                    this.btnTRANSFERT.Enabled = false;

                    this.btnSTORNO.Enabled = false;

                    this.btnEnableDisable.Enabled = false;
                    this.btnEnableDisable.Text = "Abilita/Disabilita";

                    this.chkRicarica.Enabled = false;

                    this.grpOperazioni.Enabled = false;

                    this.grpOperazioni.Visible = false;

                    // The loader is stopped before the grid is cleared; a new load is requested
                    // only at the end of the Initialized and Usable branches, with the new card.
                    this.Loader.RequestToStop();
                    this.ResetGrid();
                    if (clsDriverTessera.Tessera != null) {
                        //Stati delle tessere
                        switch (clsDriverTessera.Tessera.State) {
                            // An unreadable card leaves every button off and only asks to remove
                            // the card.
                            case CardState.Unknown:
                                this.usrNumTessera.SetValoriTessera("", "Tessera Sconosciuta", "", 0);
                                this.lblHelp.Text = "Estrarre la tessera.";
                                break;

                            // A blank card can be initialized only when cards are not prenumbered;
                            // with prenumbered cards a blank chip is refused.
                            case CardState.Virgin:
                                //Siamo in presenza di tessera vergine
                                if (clsTessera.FlagTesserePreNumerate(this.Connection) == false) {
                                    //tessere non preNumerate
                                    this.usrNumTessera.SetValoriTessera("", "Tessera Nuova", "", 0);
                                    this.lblHelp.Text = "Inizializzare la tessera con o senza Vendita contestuale. Per trasferire il credito inserire prima la vecchia tessera.";
                                    this.btnINIT.Enabled = true;
                                } else {
                                    //Tessere preNumerate
                                    this.usrNumTessera.SetValoriTessera("", "Tessera NON NUMERATA", "", 0);
                                    this.lblHelp.Text = "Tessera NON VALIDA.";
                                    this.btnINIT.Enabled = false;
                                }
                                break;

                            // Load refreshes the card from the database; the last-update fields
                            // are then overwritten with this register's data so that any operation
                            // started from here records them.
                            case CardState.Initialized:
                                this.Tessera.Load();
                                this.Tessera.IdNegozioAgg = clsDriverTessera.IdNegozio;
                                this.Tessera.IdCassaAgg = clsDriverTessera.LocalIdCassa;
                                this.Tessera.DescCassaAgg = clsDriverTessera.LocalDescrCassa;
                                this.Tessera.IdOperatoreAgg = clsDriverTessera.LocalIdOperatore;
                                this.Tessera.DescOperatoreAgg = clsDriverTessera.LocalDescrOperatore;

                                // Sale is evaluated before recharge, so their help texts appear in
                                // that order.
                                this.SetCanVenditaTessera();
                                this.SetCanRicaricaTessera();

                                // The caption depends on numbering: a prenumbered card that is
                                // Initialized is still shown as new, because it has not been sold
                                // yet.
                                if (clsTessera.FlagTesserePreNumerate(this.Connection) == false) {
                                    this.usrNumTessera.SetValoriTessera(this.Tessera.IdTessera, "Tessera Inizializzata", "", 0);
                                } else {
                                    this.usrNumTessera.SetValoriTessera(this.Tessera.IdTessera, "Tessera Nuova", "", 0);
                                }
                                this.Loader.Tessera = this.Tessera;
                                this.Loader.RequestToLoad();
                                break;

                            // Same reload and stamping as for an Initialized card before the
                            // checks below.
                            case CardState.Usable:
                                this.Tessera.Load();
                                this.Tessera.IdNegozioAgg = clsDriverTessera.IdNegozio;
                                this.Tessera.IdCassaAgg = clsDriverTessera.LocalIdCassa;
                                this.Tessera.DescCassaAgg = clsDriverTessera.LocalDescrCassa;
                                this.Tessera.IdOperatoreAgg = clsDriverTessera.LocalIdOperatore;
                                this.Tessera.DescOperatoreAgg = clsDriverTessera.LocalDescrOperatore;

                                // A Usable chip whose card is missing from the database gets the
                                // format button, and the PIN and use checks are skipped.
                                if (!this.Tessera.IsPresent) {
                                    this.usrNumTessera.ButtonOnTessera.Visible = true;
                                    this.usrNumTessera.ButtonOnTessera.Enabled = true;
                                    this.usrNumTessera.SetValoriTessera(this.Tessera.IdTessera, "Tessera Non Valida", this.Tessera.DataScad.ToString("dd-MM-yyyy"), this.Tessera.Saldo);
                                } else {
                                    // The caption combines the two flags, valid expiry and
                                    // enabled, into four texts.
                                    if (this.Tessera.ScadenzaValida) {
                                        if (this.Tessera.Enabled) {
                                            this.usrNumTessera.SetValoriTessera(this.Tessera.IdTessera, "Tessera in Uso", this.Tessera.DataScad.ToString("dd-MM-yyyy"), this.Tessera.Saldo);
                                        } else {
                                            this.usrNumTessera.SetValoriTessera(this.Tessera.IdTessera, "Tessera in Uso ma Disabilitata", this.Tessera.DataScad.ToString("dd-MM-yyyy"), this.Tessera.Saldo);
                                        }
                                    } else {
                                        if (this.Tessera.Enabled) {
                                            this.usrNumTessera.SetValoriTessera(this.Tessera.IdTessera, "Tessera in Uso Scaduta ma ancora Abilitata", this.Tessera.DataScad.ToString("dd-MM-yyyy"), this.Tessera.Saldo);
                                        } else {
                                            this.usrNumTessera.SetValoriTessera(this.Tessera.IdTessera, "Tessera Scaduta e Disabilitata", this.Tessera.DataScad.ToString("dd-MM-yyyy"), this.Tessera.Saldo);
                                        }
                                    }

                                    // PIN changes require both a valid expiry and an enabled card.
                                    this.btnPIN.Enabled = this.Tessera.ScadenzaValida && this.Tessera.Enabled;

                                    this.SetCanUseTessera();
                                }

                                // The button text names the action the click will perform, the
                                // opposite of the current state.
                                if (this.Tessera.Enabled) {
                                    this.btnEnableDisable.Text = "Disabilita";
                                } else {
                                    this.btnEnableDisable.Text = "Abilita";
                                }

                                // Recharge, transfer (only with a positive balance) and the
                                // enable/disable button are offered only while the expiry is
                                // valid. The last one also needs FLAG_ENABLEDISABLE_TESSERA to be
                                // true.
                                if (this.Tessera.ScadenzaValida) {
                                    //Per ricaricare la tessera vogliamo che sia valida
                                    this.SetCanRicaricaTessera();
                                    if (this.Tessera.Saldo > 0) {
                                        //Solo se il saldo e > 0 verifichiamo se possibile il trasferimento
                                        this.SetCanTransferTessera();
                                    }
                                    this.btnEnableDisable.Enabled = clsParametroBorsellino.GetFormatedValue(clsParametroBorsellino.GetValore(this.Connection, "FLAG_ENABLEDISABLE_TESSERA"), clsParametroBorsellino.DefTipoFormatoDato.Logico).ToString().Trim().ToUpper() == "TRUE";
                                } else {
                                    // For expired cards the help text is assigned, not appended,
                                    // so any earlier help line is replaced.
                                    if (this.Tessera.Saldo > 0) {
                                        this.lblHelp.Text = "Tessera Scaduta.";
                                    } else {
                                        this.lblHelp.Text = "Tessera Scaduta e con saldo uguale a zero.";
                                    }
                                    // An expired card may still transfer a positive balance when
                                    // lCanTransferTesseraScaduta is set.
                                    if (this.Tessera.Saldo > 0 && this.lCanTransferTesseraScaduta == true) {
                                        this.SetCanTransferTessera();
                                    }
                                }

                                this.Loader.Tessera = this.Tessera;
                                this.Loader.RequestToLoad();
                                break;
                        }
                    }
                    log.Debug("frmSingolaTessera.AssegnaDatiTessera FINE");
                } catch (Exception exAssegnaDatiTesseraInternal) {
                    log.Error("frmSingolaTessera.AssegnaDatiTessera exAssegnaDatiTesseraInternal", exAssegnaDatiTesseraInternal);
                    try {
                        this.Loader.RequestToStop();
                    } catch { }
                }
                // Released after the catch, which swallows every exception, so the guard always
                // reopens.
                this.lAssigningTessera = false;
            }
        }

        /// <summary>
        /// Null before InitHandlerEvents and after RemoveHandlerEvents.
        /// </summary>
        private clsLoaderMovimentiTessera Loader {
            get {
                return this.oLoader;
            }
        }

        /// <summary>
        /// Public access to the driver's current card. Setting it stores the card in the driver and
        /// redraws the whole dialog through AssegnaDatiTessera.
        /// </summary>
        public clsTessera Tessera {
            get {
                return clsDriverTessera.Tessera;
            }
            set {
                clsDriverTessera.Tessera = value;
                this.AssegnaDatiTessera();
            }
        }

        /// <summary>
        /// The loader may raise this from its own thread. All exceptions are swallowed so a UI
        /// failure cannot propagate back into the loader.
        /// </summary>
        private void oLoader_LoaderEvent(object oLoader, string Message, DataRow NewRow) {
            try {
                this.CaptureLoaderEvent((clsLoaderMovimentiTessera)oLoader, Message, NewRow);
            } catch {
            }
        }

        /// <summary>
        /// Invoke is synchronous, so the loader waits for each row to be added before sending the
        /// next.
        /// </summary>
        private void CaptureLoaderEvent(clsLoaderMovimentiTessera oLoader, string Message, DataRow NewRow) {
            try {
                if (this.InvokeRequired) {
                    DelegateCaptureLoaderEvent del = new DelegateCaptureLoaderEvent(this.CaptureLoaderEventInternal);
                    this.Invoke(del, oLoader, Message, NewRow);
                } else {
                    this.CaptureLoaderEventInternal(oLoader, Message, NewRow);
                }
            } catch {
            }
        }

        /// <summary>
        /// A non-null row means one movement. The first row, with the grid empty, sizes the
        /// progress bar to the row count of its table and builds the columns. Each cell holds the
        /// string form of the matching item. A null row is a status message; once the loader has
        /// stopped, the selection is cleared and the progress bar hidden. Example: a table of 12
        /// rows gives a maximum of 12 and the bar reaches 12 at the last row.
        /// </summary>
        private void CaptureLoaderEventInternal(clsLoaderMovimentiTessera oLoader, string Message, DataRow NewRow) {
            try {
                if (NewRow != null) {
                    // The progress bar is set up only for the first row of a load; later rows just
                    // advance it by one.
                    if (this.dgvMov.RowCount == 0) {
                        this.progBarLoader.Maximum = NewRow.Table.Rows.Count;
                        this.progBarLoader.Minimum = 0;
                        this.progBarLoader.Value = 0;
                        this.progBarLoader.Visible = true;
                    }
                    this.progBarLoader.Value += 1;
                    this.grpHistory.Visible = true;
                    // Columns are built once, from the first row ever received; ResetGrid keeps
                    // them, so later cards reuse the same columns.
                    if (this.dgvMov.Columns.Count == 0) {
                        this.InitGrid(NewRow);
                    }
                    try {
                        DataGridViewRow myNewRow = new DataGridViewRow();
                        int nIndex = 0;
                        // Cells are filled by position, so the column order must match the table's
                        // column order that InitGrid used.
                        foreach (DataColumn oColumnName in NewRow.Table.Columns) {
                            DataGridViewTextBoxCell myTextBoxColumn = new DataGridViewTextBoxCell();
                            myTextBoxColumn.Value = NewRow.ItemArray[nIndex].ToString();
                            myNewRow.Cells.Add(myTextBoxColumn);
                            nIndex += 1;
                        }
                        this.dgvMov.Rows.Add(myNewRow);
                        // Pumps messages after each row so the grid paints while the load
                        // continues.
                        System.Windows.Forms.Application.DoEvents();
                    } catch (Exception) {
                    }
                } else {
                    // Status messages during loading are ignored; the selection is cleared at the
                    // end so no row is preselected, which leaves the reversal button off until the
                    // user picks a row.
                    if (!oLoader.Loading) {
                        this.dgvMov.ClearSelection();
                        this.progBarLoader.Visible = false;
                    }
                }
            } catch (Exception) {
            }
            System.Windows.Forms.Application.DoEvents();
        }

        /// <summary>
        /// Makes one text column per table column. The header is the column name split on
        /// underscores, each token with a capital first letter and the rest lower case,
        /// single-letter tokens upper case, and the tokens joined with spaces. Example:
        /// "DATA_OPERAZIONE" becomes "Data Operazione" and "SALDO" becomes "Saldo". Errors are
        /// swallowed, which can leave a partial set of columns.
        /// </summary>
        private void InitGrid(DataRow NewRow) {
            try {
                string lcColumnRealName = "";
                foreach (DataColumn oColumnName in NewRow.Table.Columns) {
                    DataGridViewTextBoxColumn myTextBoxColumn = new DataGridViewTextBoxColumn();
                    myTextBoxColumn.DataPropertyName = oColumnName.ColumnName;
                    lcColumnRealName = oColumnName.ColumnName;
                    if (lcColumnRealName.Contains("_")) {
                        foreach (string lcToken in lcColumnRealName.Split('_')) {
                            lcColumnRealName = lcToken;
                            if (lcColumnRealName.Length > 1) {
                                lcColumnRealName = lcColumnRealName.Substring(0, 1).ToUpper() + lcColumnRealName.Substring(1).ToLower();
                            } else {
                                lcColumnRealName = lcColumnRealName.ToUpper();
                            }
                            if (myTextBoxColumn.HeaderText.Trim() == "") {
                                myTextBoxColumn.HeaderText = lcColumnRealName;
                            } else {
                                myTextBoxColumn.HeaderText = myTextBoxColumn.HeaderText + " " + lcColumnRealName;
                            }
                        }
                    } else {
                        if (lcColumnRealName.Length > 1) {
                            lcColumnRealName = lcColumnRealName.Substring(0, 1).ToUpper() + lcColumnRealName.Substring(1).ToLower();
                        } else {
                            lcColumnRealName = lcColumnRealName.ToUpper();
                        }
                        myTextBoxColumn.HeaderText = lcColumnRealName;
                    }
                    myTextBoxColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells;
                    // The operation id column is hidden but kept, because btnSTORNO_Click reads it
                    // through GetGridPropertyNameIndex.
                    if (myTextBoxColumn.DataPropertyName.Trim().ToUpper() == "IDOPERAZIONE") {
                        myTextBoxColumn.Visible = false;
                    }
                    this.dgvMov.Columns.Add(myTextBoxColumn);
                }
            } catch (Exception) {
            }
        }

        /// <summary>
        /// Clears only the rows; the columns stay. The progress bar goes back to 0 of 100 until the
        /// first row of the next load resizes it.
        /// </summary>
        private void ResetGrid() {
            this.dgvMov.Rows.Clear();
            this.grpHistory.Visible = false;
            this.progBarLoader.Maximum = 100;
            this.progBarLoader.Minimum = 0;
            this.progBarLoader.Value = 0;
        }

        /// <summary>
        /// Reversal is offered only with a row selected and an enabled card. When the STORNO prefix
        /// flag is on, the number must also start with the fixed prefix or begin with a
        /// multi-prefix character. Exceptions leave the button unchanged.
        /// </summary>
        private void dgvMov_RowStateChanged(object sender, DataGridViewRowStateChangedEventArgs e) {
            try {
                this.btnSTORNO.Enabled = this.dgvMov.CurrentRow != null && this.Tessera != null && this.Tessera.Enabled
                                            && (!clsTessera.FlgPfxValidOp_STORNO(this.Connection) || (this.Tessera.IdTessera.StartsWith(this.cPrefixIdTesseraFix) || this.cPrefixIdTesseraFix_Multi.Contains(this.Tessera.IdTessera.Substring(0, 1))));
            } catch { }
        }

        /// <summary>
        /// Same rule as for row state changes, re-evaluated whenever the selection moves.
        /// </summary>
        private void dgvMov_SelectionChanged(object sender, EventArgs e) {
            try {
                this.btnSTORNO.Enabled = this.dgvMov.CurrentRow != null && this.Tessera != null && this.Tessera.Enabled
                                            && (!clsTessera.FlgPfxValidOp_STORNO(this.Connection) || (this.Tessera.IdTessera.StartsWith(this.cPrefixIdTesseraFix) || this.cPrefixIdTesseraFix_Multi.Contains(this.Tessera.IdTessera.Substring(0, 1))));
            } catch { }
        }

        /// <summary>
        /// Finds a column by its data property name, ignoring case, and returns the first match's
        /// index or -1 when none matches.
        /// </summary>
        private int GetGridPropertyNameIndex(string FieldName) {
            int lRet = -1;
            foreach (DataGridViewColumn oCol in this.dgvMov.Columns) {
                if (oCol.DataPropertyName.ToUpper() == FieldName.ToUpper()) {
                    lRet = oCol.Index;
                    break;
                }
            }
            return lRet;
        }

        /// <summary>
        /// Clears the manual reader's card before leaving, then drops the handlers, closes and
        /// resets the manual-reading flag.
        /// </summary>
        private void btnExit_Click(object sender, System.EventArgs e) {
            if (clsDriverTessera.GetCardReaderManual() != null) {
                clsDriverTessera.GetCardReaderManual().SetNullTessera();
            }
            this.EndFrmSingolaTesseraActivities();
            this.CloseFrmSingolaTessera();
            clsDriverTessera.InLetturaTesseraManuale = false;
        }

        /// <summary>
        /// Lets other code close the dialog; unlike the exit button, it leaves the manual-reader
        /// card and the manual-reading flag as they are.
        /// </summary>
        public void CloseFromExtern() {
            this.EndFrmSingolaTesseraActivities();
            this.CloseFrmSingolaTessera();
        }

        /// <summary>
        /// Initialization needs no fixed card, a current card, a chip reader and cards that are not
        /// prenumbered. When a printer is configured it must pass CheckFiscalPrinter first. The top
        /// buttons stay off until a save, an abort or a refresh turns them back on.
        /// </summary>
        private void btnINIT_Click(object sender, System.EventArgs e) {
            if (this.FixedTessera == null && this.Tessera != null) {
                if (clsDriverTessera.ChipReader != null) {
                    if (!clsTessera.FlagTesserePreNumerate(this.Connection)) {
                        if (FiscalPrinter == null || CheckFiscalPrinter("Vendita") == true) {
                            this.pnlButtonsTOP.Enabled = false;
                            this.PreparaInizializzazioneTessera();
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Besides the chip reader and no fixed card, the card must be disabled and have a zero
        /// sale cost in its record.
        /// </summary>
        private void btnVENDITA_Click(object sender, System.EventArgs e) {
            if (this.FixedTessera == null && this.Tessera != null) {
                if (clsDriverTessera.ChipReader != null) {
                    //Vendita solo se la tessera non e' abilitata ed e' priva di costo
                    if (this.Tessera.Enabled == false && this.Tessera.CostoTessera == 0) {
                        if (FiscalPrinter == null || CheckFiscalPrinter("Vendita") == true) {
                            this.pnlButtonsTOP.Enabled = false;
                            this.PreparaVenditaTessera();
                        }
                    }
                }
            }
        }

        /// <summary>
        /// A recharge works with a fixed card even without a chip reader; the printer check uses
        /// the recharge label.
        /// </summary>
        private void btnRICARICA_Click(object sender, System.EventArgs e) {
            if (this.Tessera != null) {
                if (clsDriverTessera.ChipReader != null || this.FixedTessera != null) {
                    if (FiscalPrinter == null || CheckFiscalPrinter("Ricarica") == true) {
                        this.pnlButtonsTOP.Enabled = false;
                        this.PreparaRicaricaTessera();
                    }
                }
            }
        }

        /// <summary>
        /// The change handler is removed while frmTransferSaldo runs, so card swaps during the
        /// dialog do not redraw this form. On OK the dialog's old card becomes the previous card.
        /// The driver card is then reset and the code waits one second before reading it. A Virgin
        /// or Initialized card only receives the transfer fields, to be used by a later
        /// initialization or sale; any other state is updated at once with UpdateTransfer, stamped
        /// with this register's data.
        /// </summary>
        private void btnTRANSFERT_Click(object sender, System.EventArgs e) {
            if (this.FixedTessera == null && this.Tessera != null && this.Tessera.Saldo >= 0) {
                bool lRetDialogResultOk = false;
                clsDriverTessera.TesseraChanged -= this.oTessereChangehandler;
                try {
                    frmTransferSaldo TransfSaldo = new frmTransferSaldo(this);
                    TransfSaldo.TopMost = true;
                    lRetDialogResultOk = (TransfSaldo.ShowDialog() == System.Windows.Forms.DialogResult.OK);
                    if (lRetDialogResultOk == true) {
                        this.TesseraPrecedente = TransfSaldo.OldTessera;
                    }
                    TransfSaldo.Close();
                    TransfSaldo.Dispose();
                } catch (Exception exBtnTRANSFERT_Click) {
                    lRetDialogResultOk = false;
                    log.Error("frmSingolaTessera btnTRANSFERT_Click, ERROR", exBtnTRANSFERT_Click);
                }
                // The handler is put back before ResetTessera so the change that follows reaches
                // this form again.
                clsDriverTessera.TesseraChanged += this.oTessereChangehandler;

                clsDriverTessera.ResetTessera();
                System.Threading.Thread.Sleep(1000);

                if (lRetDialogResultOk == true) {
                    if (this.Tessera.State == CardState.Virgin || this.Tessera.State == CardState.Initialized) {
                        this.Tessera.TransferSaldo = this.TesseraPrecedente.Saldo;
                        this.Tessera.TransferIdTessera = this.TesseraPrecedente.IdTessera;
                        this.Tessera.TransferIdTipo = this.TesseraPrecedente.IdTipo;
                    } else {
                        this.Tessera.TransferSaldo = this.TesseraPrecedente.Saldo;
                        this.Tessera.TransferIdTessera = this.TesseraPrecedente.IdTessera;
                        this.Tessera.TransferIdTipo = this.TesseraPrecedente.IdTipo;
                        this.Tessera.DataAgg = this.GetSysDate();
                        this.Tessera.IdNegozioAgg = this.IdNegozio;
                        this.Tessera.IdCassaAgg = this.LocalIdCassa;
                        this.Tessera.DescCassaAgg = this.LocalDescrCassa;
                        this.Tessera.IdOperatoreAgg = this.LocalIdOperatore;
                        this.Tessera.DescOperatoreAgg = this.LocalDescrOperatore;
                        lRetDialogResultOk = this.Tessera.UpdateTransfer();
                        if (lRetDialogResultOk == true) {
                            frmMessage.ShowDialog("Operazione di trasferimento terminata.", "Trasferimento Saldo", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information);
                        } else {
                            frmMessage.ShowDialog("Operazione di trasferimento fallita.", "Trasferimento Saldo", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                        }
                        this.TesseraPrecedente = null;
                        this.AssegnaDatiTessera();
                    }
                } else {
                    this.TesseraPrecedente = null;
                    this.AssegnaDatiTessera();
                }
            }
        }

        /// <summary>
        /// Asks for confirmation and flips the enabled flag through UpdateEnable; the dialog is
        /// redrawn only when the update returns true.
        /// </summary>
        private void btnEnableDisable_Click(object sender, System.EventArgs e) {
            if (this.Tessera != null) {
                if (this.Tessera.Enabled) {
                    if (frmMessage.ShowDialog("Disabilitare questa tessera ?", "Disabilita tessera", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question) == System.Windows.Forms.DialogResult.Yes) {
                        if (this.Tessera.UpdateEnable(!this.Tessera.Enabled)) {
                            this.AssegnaDatiTessera();
                        }
                    }
                } else if (!this.Tessera.Enabled) {
                    if (frmMessage.ShowDialog("Abilitare questa tessera ?", "Abilita tessera", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question) == System.Windows.Forms.DialogResult.Yes) {
                        if (this.Tessera.UpdateEnable(!this.Tessera.Enabled)) {
                            this.AssegnaDatiTessera();
                        }
                    }
                }
            }
        }

        /// <summary>
        /// The dialog is made fully transparent while the destination question and the print
        /// preview are open, and its opacity is restored afterwards. The fiscal-printer question
        /// appears only when a printer is configured; otherwise the report goes to the preview
        /// dialog. The previous card is cleared and the dialog redrawn at the end.
        /// </summary>
        private void btnPrint_Click(object sender, System.EventArgs e) {
            if (this.Tessera == null) {
                return;
            }
            double dOpacity = this.Opacity;
            this.Opacity = 0;
            bool lPrintOnZFP = false;
            if (this.FiscalPrinter != null) {
                lPrintOnZFP = (frmMessage.ShowDialog("Stampa su stampante fiscale ?", "Destinazione di stampa", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question, System.Windows.Forms.MessageBoxDefaultButton.Button1) == System.Windows.Forms.DialogResult.Yes);
            }
            if (lPrintOnZFP == true) {
                this.ReportTesseraSuStampanteFiscale();
            } else {
                ClassiStampeBorsellino.StampaTessera(this.Connection, this.Tessera.IdTessera, this.Tessera.IdTipo, this.printPreviewDialog, this.oBackForm);
            }
            this.Opacity = dOpacity;
            this.BringToFront();
            this.TesseraPrecedente = null;
            this.AssegnaDatiTessera();
        }

        /// <summary>
        /// Asks whether to include all movements, defaulting to No, and opens a non-fiscal document
        /// with retries. Header lines give the number and PIN in large type, 35 underscores, and
        /// the balance formatted with two decimals and padded on the left to 25 characters. Each
        /// movement then takes four lines. Errors in the movement part are ignored, and the
        /// document is still closed. Abort shows an error; Ignore prints nothing.
        /// </summary>
        private void ReportTesseraSuStampanteFiscale() {
            bool lPrintCompleteMovReport = (frmMessage.ShowDialog("Stampare tutto il dettaglio dei movimenti ?", "Dettaglio movimenti", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question, System.Windows.Forms.MessageBoxDefaultButton.Button2) == System.Windows.Forms.DialogResult.Yes);

            System.Windows.Forms.DialogResult lRetCodeDocumentOpened = Open_NON_FiscalDocument("Dettaglio Tessera");
            if (lRetCodeDocumentOpened == System.Windows.Forms.DialogResult.OK) {
                this.FiscalPrinter.DocNonFiscaleRIGA(0L, 0L, " Riepilogo Tessera ", IPrinterFiscale.TypeFont.Normal);
                this.FiscalPrinter.DocNonFiscaleRIGA(0L, 0L, " NUM.: " + this.Tessera.IdTessera, IPrinterFiscale.TypeFont.Large);
                this.FiscalPrinter.DocNonFiscaleRIGA(0L, 0L, " PIN : " + this.Tessera.PIN, IPrinterFiscale.TypeFont.Large);
                this.FiscalPrinter.DocNonFiscaleRIGA(0L, 0L, "_".PadRight(35, '_'), IPrinterFiscale.TypeFont.Normal);
                this.FiscalPrinter.DocNonFiscaleRIGA(0L, 0L, " Saldo :  " + this.Tessera.Saldo.ToString("#,##0.00").PadLeft(25), IPrinterFiscale.TypeFont.Large);
                if (lPrintCompleteMovReport == true) {
                    try {
                        string cSQL = ClassiStampeBorsellino.GetQueryMovimenti();
                        // The query template's placeholders are replaced with the card number,
                        // with apostrophes doubled so the SQL literal stays closed, and the type
                        // id.
                        cSQL = cSQL.Replace("%PAR_IDTESSERA%", this.Tessera.IdTessera.Replace("'", "''"));
                        cSQL = cSQL.Replace("%PAR_IDTIPO%", this.Tessera.IdTipo.ToString().Trim());
                        IRecordSet oRecordMov = (IRecordSet)this.Connection.ExecuteQuery(cSQL);
                        if (!oRecordMov.EOF) {
                            this.FiscalPrinter.DocNonFiscaleRIGA(0L, 0L, " Dettaglio Movimenti", IPrinterFiscale.TypeFont.Normal);
                        }
                        while (!oRecordMov.EOF) {
                            DateTime dDataOperazione = (DateTime)oRecordMov.Fields("data_operazione").Value;
                            string cTipoOperazione = oRecordMov.Fields("tipo_operazione").Value.ToString();
                            decimal nSaldoPrecedente = decimal.Parse(oRecordMov.Fields("saldo_precedente").Value.ToString());
                            decimal nImporto = decimal.Parse(oRecordMov.Fields("importo").Value.ToString());
                            decimal nSaldo = decimal.Parse(oRecordMov.Fields("saldo").Value.ToString());
                            string cDescrNegozio = oRecordMov.Fields("negozio").Value.ToString();
                            string cDescrCassa = oRecordMov.Fields("tipo_cassa").Value.ToString();
                            this.FiscalPrinter.DocNonFiscaleRIGA(0L, 0L, "--- " + dDataOperazione.ToShortDateString() + " " + dDataOperazione.ToShortTimeString() + " ---", IPrinterFiscale.TypeFont.Normal);
                            this.FiscalPrinter.DocNonFiscaleRIGA(0L, 0L, " " + cDescrNegozio, IPrinterFiscale.TypeFont.Normal);
                            this.FiscalPrinter.DocNonFiscaleRIGA(0L, 0L, " " + cTipoOperazione + " " + cDescrCassa, IPrinterFiscale.TypeFont.Normal);
                            this.FiscalPrinter.DocNonFiscaleRIGA(0L, 0L, " " + nSaldoPrecedente.ToString("##0.00").Trim() + " Val.Op. " + nImporto.ToString("##0.00").Trim() + " Saldo " + nSaldo.ToString("##0.00").Trim(), IPrinterFiscale.TypeFont.Normal);
                            oRecordMov.MoveNext();
                        }
                        oRecordMov.Close();
                    } catch {
                    }
                }
                // Closing the document and the COM port here means the next operation reopens the
                // printer.
                this.FiscalPrinter.DocNonFiscaleCLOSE(0L);
                this.FiscalPrinter.CloseComPort();
            } else if (lRetCodeDocumentOpened == System.Windows.Forms.DialogResult.Abort) {
                frmMessage.ShowDialog("Errore", "Dettaglio tessera", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information);
            }
        }

        /// <summary>
        /// Opens the detail dialog for the whole card with operation id 0, then clears the previous
        /// card and redraws, since the dialog may have changed the card.
        /// </summary>
        private void btnDettagli_Click(object sender, System.EventArgs e) {
            if (this.Tessera == null) {
                return;
            }
            frmDettaglioUtilizzi oDettUtilizzi = new frmDettaglioUtilizzi(this.Connection, this.Tessera, true, true, 0);
            oDettUtilizzi.TopMost = true;
            oDettUtilizzi.ShowDialog();
            oDettUtilizzi.Close();
            oDettUtilizzi.Dispose();
            this.TesseraPrecedente = null;
            this.AssegnaDatiTessera();
        }

        /// <summary>
        /// Reverses the selected movement of a Usable card with a valid expiry. The row's
        /// TIPO_OPERAZIONE decides the path: initialization and sale are refused by substring
        /// match, already cancelled or reversal rows and transfers by exact match. RICARICA is
        /// reversed only when STORNO_RICARICA is true and the row is the card's latest operation.
        /// UTILIZZO opens the detail dialog on that operation when STORNO_UTILIZZO is true. Any
        /// other type does nothing.
        /// </summary>
        private void btnSTORNO_Click(object sender, System.EventArgs e) {
            if (this.Tessera != null) {
                if (this.Tessera.State == CardState.Usable && this.Tessera.ScadenzaValida) {
                    if (this.dgvMov.Visible && this.dgvMov.Enabled) {
                        if (this.dgvMov.CurrentRow != null) {
                            //Verifichiamo il tipo di operazione
                            int nColumnIndex = 0;
                            string cTipoOper = "";
                            // A missing column leaves the type empty, and an empty type matches
                            // none of the branches below.
                            nColumnIndex = this.GetGridPropertyNameIndex("TIPO_OPERAZIONE");
                            if (nColumnIndex >= 0) {
                                cTipoOper = this.dgvMov.CurrentRow.Cells[nColumnIndex].Value.ToString().ToUpper();
                            }

                            // Contains is tested first, so any type that includes either word is
                            // refused before the exact comparisons run.
                            if (cTipoOper.Contains("INIZIALIZZAZIONE") || cTipoOper.Contains("VENDITA")) {
                                frmMessage.ShowDialog("Impossibile annullare l'Inizializzazione e/o la Vendita. Impossibile procedere.", "Storno Inizializzazione/Vendita", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information);
                                return;
                            } else if (cTipoOper == "RICARICA ANNULLATA") {
                                frmMessage.ShowDialog("La ricarica è già stata annullata precedentemente.", "Storno", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information);
                                return;
                            } else if (cTipoOper == "STORNO RICARICA") {
                                frmMessage.ShowDialog("L'operazione selezionata e' uno storno. Impossibile procedere.", "Storno", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information);
                                return;
                            } else if (cTipoOper == "UTILIZZO ANNULLATO") {
                                frmMessage.ShowDialog("Questo utilizzo è già stato annullato precedentemente.", "Storno", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information);
                                return;
                            } else if (cTipoOper == "STORNO UTILIZZO") {
                                frmMessage.ShowDialog("L'operazione selezionata e' uno storno. Impossibile procedere.", "Storno", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information);
                                return;
                            } else if (cTipoOper == "TRASFERIMENTO SU ALTRA TESSERA") {
                                frmMessage.ShowDialog("L'operazione selezionata non e' annullabile. Impossibile procedere.", "Storno", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information);
                                return;
                            } else if (cTipoOper == "TRASFERIMENTO DA ALTRA TESSERA") {
                                frmMessage.ShowDialog("L'operazione selezionata non e' annullabile. Impossibile procedere.", "Storno", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information);
                                return;
                            } else if (cTipoOper == "RICARICA") {
                                if (clsParametroBorsellino.GetFormatedValue(clsParametroBorsellino.GetValore(this.Connection, "STORNO_RICARICA"), clsParametroBorsellino.DefTipoFormatoDato.Logico).ToString().Trim().ToUpper() == "TRUE") {
                                    int nIdOper = 0;
                                    nColumnIndex = this.GetGridPropertyNameIndex("IDOPERAZIONE");
                                    if (nColumnIndex >= 0) {
                                        nIdOper = int.Parse(this.dgvMov.CurrentRow.Cells[nColumnIndex].Value.ToString());
                                    }
                                    // Only the most recent operation can be undone. Example:
                                    // operations 101 (RICARICA) and 102 (UTILIZZO); selecting 101
                                    // gives a maximum of 102, so the recharge is refused.
                                    if (nIdOper == clsTessera.GetMaxIdOperazione(this.Connection, this.Tessera.IdTessera, this.Tessera.IdTipo)) {
                                        clsRicarica oRicarica = clsRicarica.GetRicaricaFromIdoperazione(this.Connection, nIdOper);
                                        if (oRicarica != null) {
                                            if (oRicarica.Load()) {
                                                // Stato 1 is treated as an active recharge; other
                                                // values are reported as already cancelled.
                                                if (oRicarica.Stato == 1) {
                                                    if (frmMessage.ShowDialog("Stornare la ricarica ?", "Storno ricarica", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question) == System.Windows.Forms.DialogResult.Yes) {
                                                        // The reversal is recorded with this shop, register
                                                        // and operator and the register type "B".
                                                        if (clsRicarica.MakeStorno(this.Connection, oRicarica, this.IdNegozio, this.LocalIdCassa, this.LocalDescrCassa, this.LocalIdOperatore, this.LocalDescrOperatore, "B")) {
                                                            frmMessage.ShowDialog("Storno della ricarica terminato con successo.", "Storno Ricarica", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information);
                                                        } else {
                                                            frmMessage.ShowDialog("Errore nell'operazione di storno della ricarica.", "Storno Ricarica", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information);
                                                        }
                                                    }
                                                } else {
                                                    frmMessage.ShowDialog("Questa ricarica è stata precedentemente annullata.", "Storno Ricarica", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information);
                                                }
                                            } else {
                                                frmMessage.ShowDialog("Errore nella ricerca della ricarica da annullare. Impossibile procedere.", "Storno Ricarica", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information);
                                            }
                                        } else {
                                            frmMessage.ShowDialog("Errore nella ricerca della ricarica da annullare. Impossibile procedere.", "Storno Ricarica", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information);
                                        }
                                        // Redraws after any attempt on the latest recharge,
                                        // successful or not, so the grid and balance are reloaded.
                                        this.TesseraPrecedente = null;
                                        this.AssegnaDatiTessera();
                                    } else {
                                        frmMessage.ShowDialog("Dopo questa ricarica sono state riscontrate altre operazioni. Impossibile procedere.", "Storno Ricarica", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information);
                                    }
                                } else {
                                    frmMessage.ShowDialog("Operazione non abilitata.", "Storno Ricarica", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information);
                                }
                            } else if (cTipoOper == "UTILIZZO") {
                                if (clsParametroBorsellino.GetFormatedValue(clsParametroBorsellino.GetValore(this.Connection, "STORNO_UTILIZZO"), clsParametroBorsellino.DefTipoFormatoDato.Logico).ToString().Trim().ToUpper() == "TRUE") {
                                    nColumnIndex = this.GetGridPropertyNameIndex("IDOPERAZIONE");
                                    int nIDOPERAZIONE = 0;
                                    if (nColumnIndex >= 0) {
                                        nIDOPERAZIONE = int.Parse(this.dgvMov.CurrentRow.Cells[nColumnIndex].Value.ToString());
                                    }
                                    // With no operation id column the id stays 0 and the flag
                                    // passed as fourth argument becomes true.
                                    frmDettaglioUtilizzi DettagliUtilizzi = new frmDettaglioUtilizzi(this.Connection, this.Tessera, true, (nIDOPERAZIONE == 0), nIDOPERAZIONE);
                                    DettagliUtilizzi.ShowDialog();
                                    DettagliUtilizzi.Close();
                                    DettagliUtilizzi.Dispose();
                                    this.TesseraPrecedente = null;
                                    this.AssegnaDatiTessera();
                                } else {
                                    frmMessage.ShowDialog("Operazione non abilitata.", "Storno Utilizzo", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information);
                                }
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Disables and clears the operation inputs, empties the denomination list and resets the
        /// three operation flags and the keyboard state. lTrasferisciCredito and the visibility of
        /// the amount controls are left to the callers.
        /// </summary>
        private void ResetControlli() {
            this.txtNumTessera.Enabled = false;
            this.numSaldo.Enabled = false;
            this.dtpScadenza.Enabled = false;

            this.chkVendita.Enabled = false;
            this.chkVendita.Checked = false;
            this.numVendita.Enabled = false;
            this.numVendita.Value = 0;

            this.chkRicarica.Enabled = false;
            this.chkRicarica.Checked = false;
            this.cmbModPag.Enabled = false;
            this.cmbModPag.SelectedItem = null;
            this.cmbRicarica.Enabled = false;
            this.cmbRicarica.Items.Clear();
            this.numRicarica.Enabled = false;
            this.numRicarica.Value = 0;

            this.lInitTessera = false;
            this.lVenditaTessera = false;
            this.lRicarica = false;

            this.usrNumTessera.ButtonOnTessera.Visible = false;
            this.usrNumTessera.ButtonOnTessera.Enabled = false;

            this.grpKeyb.Visible = false;

            this.oFocusControl = null;

            this.nPointVendTessera = 0;
        }

        /// <summary>
        /// Selection is by IdModPag 1, not by position; when no mode has that id nothing is
        /// selected, and the Check* methods will ask for a payment mode.
        /// </summary>
        private void SetFirstModPag() {
            //default contanti, prima riga
            this.cmbModPag.SelectedItem = null;
            if (this.cmbModPag.Items.Count > 0) {
                foreach (clsModPag oModpag in this.cmbModPag.Items) {
                    if (oModpag.IdModPag == 1) {
                        this.cmbModPag.SelectedItem = oModpag;
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// Ritorna false se c'e' un errore
        /// </summary>
        private bool ImpostaScadenza() {
            bool lRet = true;
            object oValFISCALIZZATORE;
            oValFISCALIZZATORE = clsParametroBorsellino.GetFormatedValue(clsParametroBorsellino.GetValore(this.Connection, "FLAG_SCADENZA_DATA_FISSA"), clsParametroBorsellino.DefTipoFormatoDato.Logico);
            object oValFISCALIZZATORE_Giorni;
            oValFISCALIZZATORE_Giorni = clsParametroBorsellino.GetFormatedValue(clsParametroBorsellino.GetValore(this.Connection, "FLAG_SCADENZA_GIORNI"), clsParametroBorsellino.DefTipoFormatoDato.Logico);
            object oValFISCALIZZATORE_Modificabile;
            oValFISCALIZZATORE_Modificabile = clsParametroBorsellino.GetFormatedValue(clsParametroBorsellino.GetValore(this.Connection, "FLAG_SCADENZA_MODIFICABILE"), clsParametroBorsellino.DefTipoFormatoDato.Logico);

            //ABILITAZIONE COMANDO DI SCADENZA
            this.dtpScadenza.MinDate = DateTime.Now.Date;
            this.dtpScadenza.Value = DateTime.Now.Date;
            if (oValFISCALIZZATORE != null && oValFISCALIZZATORE.ToString().ToUpper().Trim() == "TRUE") {
                object oValSCADGIORNI;
                oValSCADGIORNI = clsParametroBorsellino.GetFormatedValue(clsParametroBorsellino.GetValore(this.Connection, "SCADENZA_DATA_FISSA"), clsParametroBorsellino.DefTipoFormatoDato.Data);
                if (oValSCADGIORNI != null) {
                    this.dtpScadenza.Enabled = false;
                    DateTime dDataScad = DateTime.Parse(oValSCADGIORNI.ToString()).Date;
                    if (this.Tessera != null && this.Tessera.IdTessera.Trim() != "") {
                        // A per-card allowance expiry replaces the shop's fixed date when it is
                        // later than DateTime.MinValue.
                        DateTime dScadenzaPerDotazione = clsParametroBorsellino.GetNewScadenzaPerDotazione(this.Connection, this.Tessera.IdTessera);
                        if (dScadenzaPerDotazione > DateTime.MinValue) {
                            dDataScad = dScadenzaPerDotazione;
                        }
                    }
                    // The date has no time part and is compared with the current time, so a fixed
                    // date equal to today counts as past. Example: fixed date today, 00:00, at
                    // 10:30 today gives an error.
                    if (dDataScad < DateTime.Now) {
                        lRet = false;
                        frmMessage.ShowDialog("Aggiornare la data di scadenza di vendita delle tessere.", "Impostazione Scadenza Tessere errata");
                    } else {
                        this.dtpScadenza.Value = dDataScad.Date;
                    }
                } else {
                    this.dtpScadenza.Value = this.GetSysDate();
                }
            } else if (oValFISCALIZZATORE_Giorni != null && oValFISCALIZZATORE_Giorni.ToString().ToUpper().Trim() == "TRUE") {
                object oValSCADGIORNI;
                oValSCADGIORNI = clsParametroBorsellino.GetFormatedValue(clsParametroBorsellino.GetValore(this.Connection, "SCADENZA_GIORNI"), clsParametroBorsellino.DefTipoFormatoDato.Numero);
                if (oValSCADGIORNI != null) {
                    this.dtpScadenza.Enabled = false;
                    // Zero or negative days are a configuration error; otherwise the expiry is the
                    // database time plus the days. Example: 365 days from 10 March gives 10 March
                    // of the next year, at the database time of day.
                    if (int.Parse(oValSCADGIORNI.ToString()) <= 0) {
                        lRet = false;
                        frmMessage.ShowDialog("Aggiornare il parametro dei giorni per il calcolo della scadenza di vendita delle tessere.", "Impostazione Scadenza Tessere errata");
                    } else {
                        this.dtpScadenza.Value = this.GetSysDate();
                        this.dtpScadenza.Value = this.dtpScadenza.Value.AddDays(int.Parse(oValSCADGIORNI.ToString()));
                    }
                } else {
                    this.dtpScadenza.Value = this.GetSysDate();
                }
            }
            // An unparsable value leaves the enabled state as the branches above set it.
            if (oValFISCALIZZATORE_Modificabile != null) {
                bool lVal = true;
                if (bool.TryParse(oValFISCALIZZATORE_Modificabile.ToString(), out lVal)) {
                    this.dtpScadenza.Enabled = lVal;
                }
            }

            return lRet;
        }

        /// <summary>
        /// Sets up the panel for a new card. A previous card's balance is shown, locked, in the
        /// balance field. The sale cost comes from the parameters, with a per-card allowance
        /// override. Denominations are loaded when mandatory, the expiry is computed, and the
        /// number field is prefilled with the prefix. CONFERMA is enabled only when denominations
        /// and expiry are valid; the panel is shown in every case.
        /// </summary>
        private void PreparaInizializzazioneTessera() {
            bool lCanPresentarVendita = true;
            bool lTrasferimentoSaldo = false;
            bool lCanTaglioFisso = false;
            decimal nTaglio = 0;

            this.ResetControlli();
            this.lInitTessera = true;
            this.lblCostoRicarica.Text = "+ 0,00 €";
            //Impostiamo il numero di lunghezza della tessera inserito nel parametro
            this.txtNumTessera.MaxLength = this.nLenNumTessera;
            this.txtNumTessera.Text = "";

            // A previous card with a negative balance is not transferred and leaves the balance
            // field as ResetControlli left it.
            if (this.TesseraPrecedente != null) {
                if (this.TesseraPrecedente.Saldo >= 0) {
                    this.lblHelp.Text += " Trasferimento saldo residuo da tessera " + this.TesseraPrecedente.IdTessera + ".";
                    this.numSaldo.Value = this.TesseraPrecedente.Saldo;
                    this.numSaldo.Enabled = false;
                    lTrasferimentoSaldo = true;
                }
            } else {
                this.numSaldo.Enabled = false;
                this.numSaldo.Value = 0;
            }

            //Impostiamo il costo di vendita tessera prelevandolo dalla tessera appena letta o da parametri
            this.numVendita.Value = this.nCostoTessera;
            if (this.Tessera != null) {
                object oValVEN_COSTO = clsParametroBorsellino.GetValore_DOTAZIONE(this.Connection, "VEN_COSTO", clsParametroBorsellino.DefTipoFormatoDato.Decimal, this.Tessera.IdTessera);
                if (oValVEN_COSTO != null) {
                    this.numVendita.Value = (decimal)oValVEN_COSTO;
                }
            }

            //Costo Riarica e Tagli
            this.numRicarica.Visible = false;
            this.cmbRicarica.Visible = false;
            object oValTAGLI_OBBLIGATORI;
            oValTAGLI_OBBLIGATORI = clsParametroBorsellino.GetFormatedValue(clsParametroBorsellino.GetValore(this.Connection, "TAGLI_OBBLIGATORI"), clsParametroBorsellino.DefTipoFormatoDato.Logico);
            // With mandatory denominations the card type's list is used; when it has none and a
            // fixed type is configured, type 0 is used instead. Several denominations fill
            // cmbRicarica; numRicarica is shown only when lCanTaglioFisso is false.
            if (oValTAGLI_OBBLIGATORI != null && bool.Parse(oValTAGLI_OBBLIGATORI.ToString()) == true) {
                //Leggiamo il tipo tessera
                clsTipoTessera oTipoTes = null;
                if (this.Tessera.IdTipo != 0) {
                    oTipoTes = new clsTipoTessera(this.Connection, this.Tessera.IdTipo);
                    if (oTipoTes.Tagli.Count == 0) {
                        oTipoTes = null;
                    }
                }
                if (oTipoTes == null && this.cTipologyFix.Trim() != "") {
                    oTipoTes = clsTipoTessera.GetTipo(this.Connection, 0);
                }
                lCanTaglioFisso = !(oTipoTes == null || oTipoTes.Tagli.Count <= 0);
                if (lCanTaglioFisso) {
                    if (oTipoTes.Tagli.Count == 1) {
                        foreach (DictionaryEntry oTaglio in oTipoTes.Tagli) {
                            nTaglio = (decimal)oTaglio.Value;
                        }
                    } else {
                        foreach (DictionaryEntry oTaglio in oTipoTes.Tagli) {
                            this.cmbRicarica.Items.Add(((decimal)oTaglio.Value).ToString("###,##0.00"));
                        }
                        this.cmbRicarica.Visible = true;
                        this.cmbRicarica.BringToFront();
                    }
                } else {
                    // Mandatory denominations with none defined block confirmation but still open
                    // the panel.
                    lCanPresentarVendita = false;
                    frmMessage.ShowDialog("Impostare i tagli delle ricariche.", "Impostazione Tagli ricariche no effettuata");
                }
            }
            if (lCanTaglioFisso == false) {
                if (nTaglio > 0) {
                    this.numRicarica.Value = nTaglio;
                } else {
                    this.numRicarica.Value = 0;
                }
                this.numRicarica.Visible = true;
                this.numRicarica.BringToFront();
            }

            //Parametri per scadenza fissa
            if (lCanPresentarVendita == true) {
                lCanPresentarVendita = this.ImpostaScadenza();
            }

            //Numero tessera con PREFISSO
            if (this.cPrefixIdTesseraFix.Trim() != "") {
                this.txtNumTessera.Text = this.cPrefixIdTesseraFix;
            }

            if (lCanPresentarVendita == true) {
                this.lblHelp.Text += " Terminare l'operazione con CONFERMA.";
            }
            this.btnSAVE.Enabled = lCanPresentarVendita;

            this.grpOperazioni.Enabled = true;
            this.grpOperazioni.Visible = true;

            this.txtNumTessera.Enabled = true;
            // The sale checkbox is enabled before it is checked, so chkVendita_CheckedChanged
            // runs. Because chkRicarica is still disabled from ResetControlli, that handler also
            // unchecks the recharge.
            this.chkVendita.Enabled = true;

            this.chkVendita.Checked = true;
            if (lTrasferimentoSaldo) {
                this.chkVendita.Enabled = false;
                // RICARICA_ON_INIT is compared with the exact lowercase text "true". When it
                // matches, the recharge is forced on after the sale handler has run, so it is not
                // cleared again, and both checkboxes are locked. Without it the recharge checkbox
                // stays disabled and unchecked.
                if (clsParametroBorsellino.GetValore(this.Connection, "RICARICA_ON_INIT") == "true") {
                    this.chkVendita.Enabled = false;
                    this.chkRicarica.Checked = true;
                    this.chkRicarica.Enabled = false;
                }
            } else {
                if (clsParametroBorsellino.GetValore(this.Connection, "RICARICA_ON_INIT") == "true") {
                    this.chkVendita.Enabled = false;
                    this.chkRicarica.Checked = true;
                    this.chkRicarica.Enabled = false;
                }
            }

            //cmbMod. Pag
            this.cmbModPag.Enabled = this.chkVendita.Checked || this.chkRicarica.Checked;
            //default contanti, prima riga
            if (this.cmbModPag.Enabled) {
                this.SetFirstModPag();
            }

            // Focus goes to the number field with the cursor placed after the prefilled prefix.
            this.txtNumTessera.Focus();
            this.txtNumTessera.SelectionLength = 0;
            this.txtNumTessera.SelectionStart = this.txtNumTessera.Text.Trim().Length;

            this.RicalcolaTotaleOperazione();
        }

        /// <summary>
        /// Prepares the sale of an already initialized card. The number is fixed to the card's own
        /// and the cost comes from the parameters with a per-card override that is also stored in
        /// nCostoTessera. A prenumbered card sold with a transfer uses the transfer fee instead.
        /// Recharge is offered when IsRicaricaPossible allows it, and the denominations and expiry
        /// are set as for initialization.
        /// </summary>
        private void PreparaVenditaTessera() {
            bool lPresentarVendita = true;
            bool lCanTaglioFisso = false;
            decimal nTaglio = 0;

            this.lblCostoRicarica.Text = "+ 0,00 €";
            //Resettiamo a default i controlli
            this.ResetControlli();

            this.lInitTessera = false;
            this.lVenditaTessera = true;

            //Ripresentiamo il numero della tessera appena letta
            this.txtNumTessera.Text = this.Tessera.IdTessera;
            //Impostiamo il costo di vendita della tessera
            this.numVendita.Value = this.nCostoTessera;
            if (this.Tessera != null) {
                object oValVEN_COSTO = clsParametroBorsellino.GetValore_DOTAZIONE(this.Connection, "VEN_COSTO", clsParametroBorsellino.DefTipoFormatoDato.Decimal, this.Tessera.IdTessera);
                if (oValVEN_COSTO != null) {
                    this.nCostoTessera = (decimal)oValVEN_COSTO;
                    this.numVendita.Value = (decimal)oValVEN_COSTO;
                }
            }
            // Same condition as in SetCanVenditaTessera: a prenumbered sale that receives a
            // balance, with the TRANSFER prefix flag off, charges the transfer fee, with its own
            // per-card override.
            if (this.TesseraPrecedente != null && this.TesseraPrecedente.Saldo >= 0 && clsTessera.FlagTesserePreNumerate(this.Connection) == true && !clsTessera.FlgPfxValidOp_TRANSFER(this.Connection)) {
                this.numVendita.Value = this.nCostoTrasferimento;
                if (this.Tessera != null) {
                    object oValTRA_COSTO = clsParametroBorsellino.GetValore_DOTAZIONE(this.Connection, "TRA_COSTO", clsParametroBorsellino.DefTipoFormatoDato.Decimal, this.Tessera.IdTessera);
                    if (oValTRA_COSTO != null) {
                        this.nCostoTrasferimento = (decimal)oValTRA_COSTO;
                        this.numVendita.Value = (decimal)oValTRA_COSTO;
                    }
                }
            }
            if (this.TesseraPrecedente != null) {
                if (this.TesseraPrecedente.Saldo >= 0) {
                    this.lblHelp.Text += " Trasferimento saldo residuo da tessera " + this.TesseraPrecedente.IdTessera + ".";
                    this.numSaldo.Value = this.TesseraPrecedente.Saldo;
                    this.numSaldo.Enabled = false;
                }
            } else {
                this.numSaldo.Enabled = false;
                this.numSaldo.Value = 0;
            }

            // Unlike initialization, the recharge checkbox here follows the recharge rules for
            // this card.
            this.chkRicarica.Enabled = this.IsRicaricaPossible(this.Tessera);

            //Costo Riarica e Tagli
            this.numRicarica.Visible = false;
            this.cmbRicarica.Visible = false;
            object oValTAGLI_OBBLIGATORI;
            oValTAGLI_OBBLIGATORI = clsParametroBorsellino.GetFormatedValue(clsParametroBorsellino.GetValore(this.Connection, "TAGLI_OBBLIGATORI"), clsParametroBorsellino.DefTipoFormatoDato.Logico);
            if (oValTAGLI_OBBLIGATORI != null && bool.Parse(oValTAGLI_OBBLIGATORI.ToString()) == true) {
                //Leggiamo il tipo tessera
                clsTipoTessera oTipoTes = null;
                if (this.Tessera.IdTipo != 0) {
                    oTipoTes = new clsTipoTessera(this.Connection, this.Tessera.IdTipo);
                    if (oTipoTes.Tagli.Count == 0) {
                        oTipoTes = null;
                    }
                }
                if (oTipoTes == null && this.cTipologyFix.Trim() != "") {
                    oTipoTes = clsTipoTessera.GetTipo(this.Connection, 0);
                }
                lCanTaglioFisso = !(oTipoTes == null || oTipoTes.Tagli.Count <= 0);
                if (lCanTaglioFisso) {
                    if (oTipoTes.Tagli.Count == 1) {
                        foreach (DictionaryEntry oTaglio in oTipoTes.Tagli) {
                            nTaglio = (decimal)oTaglio.Value;
                        }
                    } else {
                        foreach (DictionaryEntry oTaglio in oTipoTes.Tagli) {
                            this.cmbRicarica.Items.Add(((decimal)oTaglio.Value).ToString("###,##0.00"));
                        }
                        this.cmbRicarica.Visible = true;
                        this.cmbRicarica.BringToFront();
                    }
                } else {
                    lPresentarVendita = false;
                    frmMessage.ShowDialog("Impostare i tagli delle ricariche.", "Impostazione Tagli ricariche no effettuata");
                }
            }
            if (lCanTaglioFisso == false) {
                // The amount field is editable here, except when a single fixed amount has been
                // put in it.
                this.numRicarica.Enabled = true;
                if (nTaglio > 0) {
                    this.numRicarica.Value = nTaglio;
                    this.numRicarica.Enabled = false;
                } else {
                    this.numRicarica.Value = 0;
                }
                this.numRicarica.Visible = true;
                this.numRicarica.BringToFront();
            }

            //Parametri per scadenza fissa
            if (lPresentarVendita == true) {
                lPresentarVendita = this.ImpostaScadenza();
            }

            if (lPresentarVendita == true) {
                this.lblHelp.Text += " Terminare l'operazione con CONFERMA.";
            }
            this.btnSAVE.Enabled = lPresentarVendita;

            this.grpOperazioni.Enabled = true;
            this.grpOperazioni.Visible = true;
            // The checkbox is disabled before being checked, so its handler does nothing; the cost
            // field's editability is therefore set explicitly from COSTO_TESSERA_MODIFICABILE.
            this.chkVendita.Enabled = false;
            this.chkVendita.Checked = true;
            this.numVendita.Enabled = clsParametroBorsellino.GetFormatedValue(clsParametroBorsellino.GetValore(this.Connection, "COSTO_TESSERA_MODIFICABILE"), clsParametroBorsellino.DefTipoFormatoDato.Logico).ToString().Trim().ToUpper() == "TRUE";
            if (this.dtpScadenza.Enabled) {
                this.dtpScadenza.Focus();
            }

            // A sale always needs a payment mode, so the combo is always enabled here.
            this.cmbModPag.Enabled = true;
            //default contanti, prima riga
            this.SetFirstModPag();

            this.RicalcolaTotaleOperazione();
        }

        /// <summary>
        /// Prepares a standalone recharge. The panel shows the card's number and expiry, and the
        /// fee (parameter or per-card override) appears both in numVendita and in the fee label.
        /// Denominations are set as in the other Prepara* methods, and the expiry is recalculated
        /// only when AGGIORNA_SCADENZA_SU_RICARICA is true. The recharge checkbox is checked and
        /// then locked.
        /// </summary>
        private void PreparaRicaricaTessera() {
            bool lCanPresentarVendita = true;
            bool lCanTaglioFisso = false;
            decimal nTaglio = 0;

            this.ResetControlli();

            this.txtNumTessera.Text = this.Tessera.IdTessera;
            // Shows the current expiry; EseguiRicarica writes the picker value back only when the
            // expiry update parameter is on.
            this.dtpScadenza.Value = this.Tessera.DataScad;
            // numVendita holds the fee here, but chkVendita stays unchecked, so the total takes
            // the fee from nCostoRicarica instead.
            this.numVendita.Value = this.nCostoRicarica;
            if (this.Tessera != null) {
                object oValRIC_COSTO = clsParametroBorsellino.GetValore_DOTAZIONE(this.Connection, "RIC_COSTO", clsParametroBorsellino.DefTipoFormatoDato.Decimal, this.Tessera.IdTessera);
                if (oValRIC_COSTO != null) {
                    this.nCostoRicarica = (decimal)oValRIC_COSTO;
                    this.numVendita.Value = (decimal)oValRIC_COSTO;
                }
            }

            this.lRicarica = true;
            this.lblHelp.Text += " Inserire il valore della Ricarica.";

            this.lblCostoRicarica.Text = "+ " + this.nCostoRicarica.ToString("#,##0.00") + " €";

            this.numRicarica.Visible = false;
            this.cmbRicarica.Visible = false;

            object oValTAGLI_OBBLIGATORI;
            oValTAGLI_OBBLIGATORI = clsParametroBorsellino.GetFormatedValue(clsParametroBorsellino.GetValore(this.Connection, "TAGLI_OBBLIGATORI"), clsParametroBorsellino.DefTipoFormatoDato.Logico);
            if (oValTAGLI_OBBLIGATORI != null && bool.Parse(oValTAGLI_OBBLIGATORI.ToString()) == true) {
                //Leggiamo il tipo tessera
                clsTipoTessera oTipoTes = null;
                if (this.Tessera.IdTipo != 0) {
                    oTipoTes = new clsTipoTessera(this.Connection, this.Tessera.IdTipo);
                    if (oTipoTes.Tagli.Count == 0) {
                        oTipoTes = null;
                    }
                }
                if (oTipoTes == null && this.cTipologyFix.Trim() != "") {
                    oTipoTes = clsTipoTessera.GetTipo(this.Connection, 0);
                }
                lCanTaglioFisso = !(oTipoTes == null || oTipoTes.Tagli.Count <= 0);
                if (lCanTaglioFisso) {
                    if (oTipoTes.Tagli.Count == 1) {
                        foreach (DictionaryEntry oTaglio in oTipoTes.Tagli) {
                            nTaglio = (decimal)oTaglio.Value;
                        }
                    } else {
                        foreach (DictionaryEntry oTaglio in oTipoTes.Tagli) {
                            this.cmbRicarica.Items.Add(((decimal)oTaglio.Value).ToString("###,##0.00"));
                        }
                        this.cmbRicarica.Visible = true;
                        this.cmbRicarica.BringToFront();
                        // Unlike the other two Prepara* methods, the denomination combo is enabled
                        // here directly.
                        this.cmbRicarica.Enabled = true;
                    }
                } else {
                    lCanPresentarVendita = false;
                    frmMessage.ShowDialog("Impostare i tagli delle ricariche.", "Impostazione Tagli ricariche no effettuata");
                }
            }
            if (lCanTaglioFisso == false) {
                this.numRicarica.Enabled = true;
                if (nTaglio > 0) {
                    this.numRicarica.Value = nTaglio;
                    this.numRicarica.Enabled = false;
                } else {
                    this.numRicarica.Value = 0;
                }
                this.numRicarica.Visible = true;
                this.numRicarica.BringToFront();
            }

            if (lCanPresentarVendita == true) {
                try {
                    // A lookup failure is swallowed and keeps the card's own expiry.
                    object oValAGGIORNASCADENZASURICARICA = clsParametroBorsellino.GetValore(this.Connection, "AGGIORNA_SCADENZA_SU_RICARICA");
                    if (oValAGGIORNASCADENZASURICARICA != null && oValAGGIORNASCADENZASURICARICA.ToString().ToUpper() == "TRUE") {
                        lCanPresentarVendita = this.ImpostaScadenza();
                    }
                } catch { }
            }

            if (lCanPresentarVendita == true) {
                this.lblHelp.Text += " Terminare l'operazione con CONFERMA.";
            }
            this.btnSAVE.Enabled = lCanPresentarVendita;

            this.grpOperazioni.Enabled = true;
            this.grpOperazioni.Visible = true;
            // Checking the box while it is enabled lets chkRicarica_CheckedChanged enable the
            // visible amount control; it is locked afterwards so the recharge cannot be
            // deselected.
            this.chkRicarica.Enabled = true;
            this.chkRicarica.Checked = true;
            this.chkRicarica.Enabled = false;
            // Focus goes to whichever amount control is visible and enabled.
            if (!lCanTaglioFisso) {
                if (this.numRicarica.Enabled) {
                    this.numRicarica.Focus();
                }
            } else {
                if (this.cmbRicarica.Enabled) {
                    this.cmbRicarica.Focus();
                }
            }

            this.cmbModPag.Enabled = true;
            //default contanti, prima riga
            this.SetFirstModPag();

            this.RicalcolaTotaleOperazione();
        }

        /// <summary>
        /// Returns the database time from the Oracle "sysdate from dual" query, so the windows and
        /// expiry checks use the server clock. An empty or null result falls back to the local
        /// time; a query exception falls back to the local date at midnight. Example: a failure at
        /// 15:00 returns today 00:00.
        /// </summary>
        private DateTime GetSysDate() {
            DateTime dReturn;
            try {
                string cSQL = "select sysdate as data_ora from dual";
                IRecordSet oRecord = (IRecordSet)this.Connection.ExecuteQuery(cSQL);
                if (!oRecord.EOF && !oRecord.Fields("data_ora").IsNull) {
                    dReturn = (DateTime)(oRecord.Fields("data_ora").Value);
                } else {
                    dReturn = System.DateTime.Now;
                }
                oRecord.Close();
            } catch {
                dReturn = System.DateTime.Now.Date;
            }
            return dReturn;
        }

        /// <summary>
        /// Checks an initialization in order: exact number length after trimming, the required
        /// prefix, an expiry strictly after the database date, and a number not yet in B_TESSERE.
        /// The first failure shows its message, focuses the field and skips the remaining checks.
        /// Example: with length 16, "12345" fails the first check.
        /// </summary>
        private bool CheckInitTessera() {
            bool lRet = true;
            lRet = this.txtNumTessera.Text.Trim().Length == nLenNumTessera;
            if (!lRet) {
                frmMessage.ShowDialog("Il numero della tessera deve essere di " + this.nLenNumTessera.ToString() + " cifre.", "Errore nei parametri di Inizializzazione Tessera");
                if (this.txtNumTessera.Enabled) {
                    this.txtNumTessera.Focus();
                }
            }
            if (lRet && this.cPrefixIdTesseraFix.Trim() != "") {
                // The first characters of the untrimmed text, as many as the trimmed prefix, are
                // compared with the prefix as stored.
                lRet = (this.txtNumTessera.Text.Substring(0, this.cPrefixIdTesseraFix.Trim().Length) == this.cPrefixIdTesseraFix);
                if (!lRet) {
                    frmMessage.ShowDialog("Il numero della tessera deve iniziare con " + this.cPrefixIdTesseraFix, "Errore nei parametri di Inizializzazione Tessera");
                    if (this.txtNumTessera.Enabled) {
                        this.txtNumTessera.Focus();
                    }
                }
            }
            if (lRet) {
                lRet = this.dtpScadenza.Value > this.GetSysDate().Date;
                if (!lRet) {
                    frmMessage.ShowDialog("Inserire una scadenza valida.", "Errore nei parametri di Inizializzazione Tessera");
                    if (this.dtpScadenza.Enabled) {
                        this.dtpScadenza.Focus();
                    }
                }
            }
            if (lRet) {
                // Any existing row with this number, in any state, counts as already initialized;
                // apostrophes are doubled for the SQL literal.
                string cSQL = "select * from B_TESSERE where idtessera = '" + this.txtNumTessera.Text.Trim().Replace("'", "''") + "'";
                IRecordSet oRecord = (IRecordSet)this.Connection.ExecuteQuery(cSQL);
                lRet = oRecord.EOF;
                oRecord.Close();
                if (!lRet) {
                    frmMessage.ShowDialog("Numero Tessera inizializzato precedentemente.", "Errore nei parametri di Inizializzazione Tessera");
                    if (this.txtNumTessera.Enabled) {
                        this.txtNumTessera.Focus();
                    }
                }
            }
            return lRet;
        }

        /// <summary>
        /// Checks a sale: a non-zero cost or the operator's confirmation of a zero cost, an expiry
        /// after today, a payment mode, and a number not already sold. The cost check is skipped
        /// for the prenumbered transfer case described in the condition.
        /// </summary>
        private bool CheckVendTessera() {
            bool lRet = true;
            if (lRet) {
                // The cost check is skipped when a prenumbered card receives a non-negative
                // balance with the TRANSFER flag off and the old card either lacks the fixed
                // prefix or starts with a multi-prefix character.
                if (this.TesseraPrecedente != null && this.TesseraPrecedente.Saldo >= 0 && clsTessera.FlagTesserePreNumerate(this.Connection) == true && (!this.TesseraPrecedente.IdTessera.StartsWith(this.cPrefixIdTesseraFix) || this.cPrefixIdTesseraFix_Multi.Contains(this.TesseraPrecedente.IdTessera.Substring(0, 1))) && !clsTessera.FlgPfxValidOp_TRANSFER(this.Connection)) {
                } else {
                    lRet = this.numVendita.Value > 0;
                    if (!lRet) {
                        // Answering Yes to the zero-cost question accepts the sale at no cost.
                        lRet = (frmMessage.ShowDialog("Il Costo della tessera è zero ?", "Confermare", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question) == System.Windows.Forms.DialogResult.Yes);
                        if (lRet && this.numVendita.Enabled) {
                            this.numVendita.Focus();
                        }
                    }
                }
            }
            if (lRet) {
                lRet = this.dtpScadenza.Value > this.GetSysDate().Date;
                if (!lRet) {
                    frmMessage.ShowDialog("Inserire una scadenza corretta.", "Errore nei parametri di Vendita Tessera");
                    if (this.dtpScadenza.Enabled) {
                        this.dtpScadenza.Focus();
                    }
                }
            }
            //verifica modpag
            if (lRet) {
                lRet = (this.cmbModPag.SelectedItem != null && ((clsModPag)this.cmbModPag.SelectedItem).IdModPag > 0);
                if (!lRet) {
                    frmMessage.ShowDialog("Inserire La modalità di pagamento.", "Errore nei parametri di Vendita Tessera");
                    if (this.cmbModPag.Enabled) {
                        this.cmbModPag.Focus();
                    }
                }
            }
            if (lRet) {
                string cSQL = "select * from B_TESSERE where idtessera = '" + this.txtNumTessera.Text.Trim().Replace("'", "''") + "'";
                IRecordSet oRecord = (IRecordSet)this.Connection.ExecuteQuery(cSQL);
                // A sold number has a non-zero ENABLED; a missing row or a null flag lets the sale
                // proceed.
                if (!oRecord.EOF && !oRecord.Fields("enabled").IsNull) {
                    lRet = (long.Parse(oRecord.Fields("enabled").Value.ToString()) == 0);
                }
                oRecord.Close();
                if (!lRet) {
                    frmMessage.ShowDialog("Numero Tessera venduto precedentemente.", "Errore nei parametri di Vendita Tessera");
                    if (this.txtNumTessera.Enabled) {
                        this.txtNumTessera.Focus();
                    }
                }
            }
            return lRet;
        }

        /// <summary>
        /// Checks the amount only in the visible amount control: the numeric field must be above 0,
        /// or the combo text must parse to a value above 0. A payment mode with id above 0 is also
        /// required. With neither amount control visible, only the payment mode is checked.
        /// </summary>
        private bool CheckRicaricaTessera() {
            bool lRet = true;
            if (lRet) {
                if (this.numRicarica.Visible) {
                    lRet = this.numRicarica.Value > 0;
                    if (!lRet) {
                        frmMessage.ShowDialog("Inserire un valore corretto di ricarica.", "Errore nei parametri di Ricarica Tessera");
                        if (this.numRicarica.Enabled) {
                            this.numRicarica.Focus();
                        }
                    }
                } else if (this.cmbRicarica.Visible) {
                    try {
                        lRet = decimal.Parse(this.cmbRicarica.Text) > 0;
                    } catch {
                        lRet = false;
                    }
                    if (!lRet) {
                        frmMessage.ShowDialog("Inserire un valore corretto di ricarica.", "Errore nei parametri di Ricarica Tessera");
                        if (this.cmbRicarica.Enabled) {
                            this.cmbRicarica.Focus();
                        }
                    }
                }
            }
            if (lRet) {
                lRet = (this.cmbModPag.SelectedItem != null && ((clsModPag)this.cmbModPag.SelectedItem).IdModPag > 0);
                if (!lRet) {
                    frmMessage.ShowDialog("Inserire La modalità di pagamento.", "Errore nei parametri di Vendita Tessera");
                    if (this.cmbModPag.Enabled) {
                        this.cmbModPag.Focus();
                    }
                }
            }
            return lRet;
        }

        /// <summary>
        /// Runs only while the checkbox is enabled, so programmatic checks on a disabled box change
        /// nothing. The cost field is editable only when the sale is checked and the parameter
        /// allows it. A recharge whose checkbox is disabled cannot stay selected without its own
        /// control, so it is cleared.
        /// </summary>
        private void chkVendita_CheckedChanged(object sender, System.EventArgs e) {
            if (this.chkVendita.Enabled == true) {
                this.numVendita.Enabled = this.chkVendita.Checked && clsParametroBorsellino.GetFormatedValue(clsParametroBorsellino.GetValore(this.Connection, "COSTO_TESSERA_MODIFICABILE"), clsParametroBorsellino.DefTipoFormatoDato.Logico).ToString().Trim().ToUpper() == "TRUE";
                if (!this.chkRicarica.Enabled) {
                    this.chkRicarica.Checked = false;
                    this.numRicarica.Enabled = false;
                    this.cmbRicarica.Enabled = false;
                }
                this.cmbModPag.Enabled = this.chkVendita.Checked || this.chkRicarica.Checked;

                this.RicalcolaTotaleOperazione();
            }
        }

        /// <summary>
        /// The amount controls follow the checkbox, but only the visible one is enabled.
        /// </summary>
        private void chkRicarica_CheckedChanged(object sender, System.EventArgs e) {
            this.cmbRicarica.Enabled = this.chkRicarica.Checked && this.cmbRicarica.Visible;
            this.numRicarica.Enabled = this.chkRicarica.Checked && this.numRicarica.Visible;
            this.cmbModPag.Enabled = this.chkVendita.Checked || this.chkRicarica.Checked;

            this.RicalcolaTotaleOperazione();
        }

        /// <summary>
        /// Abandons the pending operation: resets the inputs, reopens the top buttons, drops the
        /// previous card and redraws.
        /// </summary>
        private void btnABORT_Click(object sender, System.EventArgs e) {
            this.ResetControlli();
            this.lTrasferisciCredito = false;
            this.pnlButtonsTOP.Enabled = true;
            this.grpOperazioni.Enabled = false;
            this.grpOperazioni.Visible = false;
            this.TesseraPrecedente = null;
            this.AssegnaDatiTessera();
        }

        private void btnSAVE_Click(object sender, System.EventArgs e) {
            // Card polling is suspended for the whole save so the card cannot be swapped while it
            // is being written; it is restored at the end in every case.
            clsDriverTessera.PollingCard = false;

            frmMessageWaitTessera oMessageWaitTessera = new frmMessageWaitTessera();
            oMessageWaitTessera.StartView(this.Bounds);

            bool lRet = true;
            int nIdOperazioneINIT = 0;
            // The initialization check applies only to cards that are not prenumbered; the sale
            // and recharge flags for an initialization are taken from the checkboxes at this
            // point.
            if (clsTessera.FlagTesserePreNumerate(this.Connection) == false) {
                if (lRet && this.lInitTessera == true) {
                    this.lVenditaTessera = chkVendita.Checked;
                    this.lRicarica = chkRicarica.Checked;
                    lRet = this.CheckInitTessera();
                }
            }

            if (lRet && this.lVenditaTessera == true) {
                this.lRicarica = chkRicarica.Checked;
                lRet = this.CheckVendTessera();
            }

            if (lRet && this.lRicarica == true) {
                lRet = this.CheckRicaricaTessera();
            }

            if (lRet == true) {
                // The chosen payment mode is attached to the card once all checks have passed.
                this.Tessera.ModPag = (clsModPag)this.cmbModPag.SelectedItem;
            }

            if (lRet) {
                this.lblHelp.Text = "";
                this.grpOperazioni.Enabled = false;
                System.Windows.Forms.Application.DoEvents();

                // Initialization records the insert data: fixed PIN, typed number, database time,
                // shop, register, operator and register type; the last-update fields are cleared.
                if (this.lInitTessera) {
                    //Sono in fase di inizializzazione
                    this.Tessera.PIN = this.cPinFix;
                    this.Tessera.IdTessera = this.txtNumTessera.Text;
                    this.Tessera.DataIns = this.GetSysDate();

                    this.Tessera.IdNegozioIns = this.IdNegozio;

                    this.Tessera.IdCassaIns = this.LocalIdCassa;
                    this.Tessera.DescCassaIns = this.LocalDescrCassa;

                    this.Tessera.IdOperatoreIns = this.LocalIdOperatore;
                    this.Tessera.DescOperatoreIns = this.LocalDescrOperatore;

                    // The register type is "B" or "E" for the two recognized Oracle user names;
                    // any other user leaves the field unchanged.
                    if (this.LocalOracleUser == "CINEMA") {
                        this.Tessera.TipoCassaIns = "B";
                    } else if (this.LocalOracleUser == "EVOLUTION") {
                        this.Tessera.TipoCassaIns = "E";
                    }

                    this.Tessera.DataAgg = System.DateTime.MinValue;

                    this.Tessera.IdNegozioAgg = 0;

                    this.Tessera.IdCassaAgg = 0;
                    this.Tessera.DescCassaAgg = "";

                    this.Tessera.IdOperatoreAgg = 0;
                    this.Tessera.DescOperatoreAgg = "";

                    this.Tessera.TipoCassaAgg = "";
                } else {
                    // A prenumbered card is first recorded at sale time, so the insert fields are
                    // filled here instead of at initialization.
                    if (clsTessera.FlagTesserePreNumerate(this.Connection) && lVenditaTessera) {
                        this.Tessera.PIN = this.cPinFix;
                        this.Tessera.DataIns = this.GetSysDate();

                        this.Tessera.IdNegozioIns = this.IdNegozio;

                        this.Tessera.IdCassaIns = this.LocalIdCassa;
                        this.Tessera.DescCassaIns = this.LocalDescrCassa;

                        this.Tessera.IdOperatoreIns = this.LocalIdOperatore;
                        this.Tessera.DescOperatoreIns = this.LocalDescrOperatore;

                        if (this.LocalOracleUser == "CINEMA") {
                            this.Tessera.TipoCassaIns = "B";
                        } else if (this.LocalOracleUser == "EVOLUTION") {
                            this.Tessera.TipoCassaIns = "E";
                        }
                    }

                    //Non sono in fase di inizializzazione
                    this.Tessera.DataAgg = this.GetSysDate();

                    this.Tessera.IdNegozioAgg = this.IdNegozio;

                    this.Tessera.IdCassaAgg = this.LocalIdCassa;
                    this.Tessera.DescCassaAgg = this.LocalDescrCassa;

                    this.Tessera.IdOperatoreAgg = this.LocalIdOperatore;
                    this.Tessera.DescOperatoreAgg = this.LocalDescrOperatore;

                    if (this.LocalOracleUser == "CINEMA") {
                        this.Tessera.TipoCassaAgg = "B";
                    } else if (this.LocalOracleUser == "EVOLUTION") {
                        this.Tessera.TipoCassaAgg = "E";
                    }
                }

                // A sale enables the card and takes the expiry and cost from the panel; an
                // initialization without a sale leaves the card disabled, with no expiry and no
                // cost.
                if (this.lVenditaTessera) {
                    //Sono in fase di vendita
                    this.Tessera.Enabled = true;
                    this.Tessera.DataScad = this.dtpScadenza.Value;
                    this.Tessera.CostoTessera = this.numVendita.Value;
                    if (!this.lInitTessera) {
                        this.Tessera.DataAgg = this.GetSysDate();
                        this.Tessera.IdNegozioAgg = this.IdNegozio;
                        this.Tessera.IdCassaAgg = this.LocalIdCassa;
                        this.Tessera.DescCassaAgg = this.LocalDescrCassa;
                        this.Tessera.IdOperatoreAgg = this.LocalIdOperatore;
                        this.Tessera.DescOperatoreAgg = this.LocalDescrOperatore;
                        if (this.LocalOracleUser == "CINEMA") {
                            this.Tessera.TipoCassaAgg = "B";
                        } else if (this.LocalOracleUser == "EVOLUTION") {
                            this.Tessera.TipoCassaAgg = "E";
                        }
                    }
                } else if (this.lInitTessera) {
                    //Sono in fase di inizializzazione NON contestuale a vendita
                    this.Tessera.Enabled = false;
                    this.Tessera.DataScad = System.DateTime.MinValue;
                    this.Tessera.CostoTessera = 0;
                }
                // A recharge updates the last-update data and takes the expiry from the picker,
                // which still holds the card's expiry unless the expiry update parameter
                // recalculated it.
                if (this.lRicarica) {
                    //Sono in fase di ricarica
                    this.Tessera.DataAgg = this.GetSysDate();
                    this.Tessera.IdNegozioAgg = this.IdNegozio;
                    this.Tessera.IdCassaAgg = this.LocalIdCassa;
                    this.Tessera.DescCassaAgg = this.LocalDescrCassa;
                    this.Tessera.IdOperatoreAgg = this.LocalIdOperatore;
                    this.Tessera.DescOperatoreAgg = this.LocalDescrOperatore;
                    this.Tessera.DataScad = this.dtpScadenza.Value;

                    if (this.LocalOracleUser == "CINEMA") {
                        this.Tessera.TipoCassaAgg = "B";
                    } else if (this.LocalOracleUser == "EVOLUTION") {
                        this.Tessera.TipoCassaAgg = "E";
                    }
                }

                // The old balance is copied onto the new card for an initialization or a
                // prenumbered sale, before the card is written, so Create records it.
                if (this.TesseraPrecedente != null && this.TesseraPrecedente.Saldo >= 0) {
                    if (this.lInitTessera || (clsTessera.FlagTesserePreNumerate(this.Connection) && this.lVenditaTessera)) {
                        this.Tessera.Saldo = this.TesseraPrecedente.Saldo;
                        this.Tessera.TransferIdTessera = this.TesseraPrecedente.IdTessera;
                        this.Tessera.TransferIdTipo = this.TesseraPrecedente.IdTipo;
                        this.Tessera.TransferSaldo = this.TesseraPrecedente.Saldo;
                    }
                }

                //INIZIALIZZAZIONE
                if (lRet && this.lInitTessera) {
                    this.lblHelp.Text = "Inizializzazione...";
                    System.Windows.Forms.Application.DoEvents();
                    lRet = this.EseguiInizializzazione(out nIdOperazioneINIT);
                }
                //VENDITA
                if (lRet && this.lVenditaTessera && !this.lInitTessera) {
                    this.lblHelp.Text = "Vendita...";
                    System.Windows.Forms.Application.DoEvents();
                    lRet = this.EseguiVendita();
                    if (lRet == true) {
                        // The transfer is attempted only if the previous card is still set;
                        // EseguiVendita clears it after creating a prenumbered card, so that case
                        // skips this step.
                        if (this.TesseraPrecedente != null && this.TesseraPrecedente.Saldo >= 0) {
                            this.lblHelp.Text = "Trasferimento Credito...";
                            System.Windows.Forms.Application.DoEvents();
                            this.Tessera.TransferIdTessera = this.TesseraPrecedente.IdTessera;
                            this.Tessera.TransferIdTipo = this.TesseraPrecedente.IdTipo;
                            this.Tessera.Saldo = this.TesseraPrecedente.Saldo;
                            lRet = this.EseguiTrasferimento();
                        }
                    }
                }

                //RICARICA
                if (lRet && this.lRicarica) {
                    this.lblHelp.Text = "Ricarica...";
                    System.Windows.Forms.Application.DoEvents();
                    // The recharge fee is added only for a standalone recharge. Example: sale plus
                    // recharge passes false; a recharge alone passes true.
                    lRet = this.EseguiRicarica(!(this.lVenditaTessera || this.lInitTessera));
                }
                if (lRet) {
                    this.lblHelp.Text = "Operazioni terminate correttamente.";
                    System.Windows.Forms.Application.DoEvents();
                }
                // lRicarica is not cleared here; the ResetControlli inside the following redraw
                // clears it.
                this.lInitTessera = false;
                this.lVenditaTessera = false;
                this.lTrasferisciCredito = false;
                this.pnlButtonsTOP.Enabled = true;
                this.grpOperazioni.Enabled = false;
                this.grpOperazioni.Visible = false;
                this.TesseraPrecedente = null;
                this.AssegnaDatiTessera();
            }
            // These trailing steps run whether or not validation passed: the wait window closes,
            // polling resumes, the driver card is reset and the dialog is redrawn.
            oMessageWaitTessera.EndView();
            oMessageWaitTessera.Dispose();

            clsDriverTessera.PollingCard = true;
            clsDriverTessera.ResetTessera();
            this.AssegnaDatiTessera();
        }

        /// <summary>
        /// Progress callback from the chip reader, forwarded so it can be shown on the UI thread.
        /// </summary>
        private void oChipReader_InProgress(string Message, int Counter, int MaxCounter) {
            this.CatturaEventoChipReader(Message, Counter, MaxCounter);
        }

        private void CatturaEventoChipReader(string Message, int Counter, int MaxCounter) {
            if (this.InvokeRequired) {
                DelegateCatturaEventoChipReader del = new DelegateCatturaEventoChipReader(this.CatturaEventoChipReaderInternal);
                this.Invoke(del, Message, Counter, MaxCounter);
            } else {
                this.CatturaEventoChipReaderInternal(Message, Counter, MaxCounter);
            }
        }

        /// <summary>
        /// Shows the reader's progress in the help label, with "Counter di" and MaxCounter appended
        /// when a maximum is given. Example: "Scrittura", 3, 10 shows "Scrittura 3 di10".
        /// </summary>
        private void CatturaEventoChipReaderInternal(string Message, int Counter, int MaxCounter) {
            this.lblHelp.Text = Message;
            if (MaxCounter > 0) {
                this.lblHelp.Text += " " + Counter.ToString() + " di" + MaxCounter.ToString();
            }
            this.lblHelp.Refresh();
            this.Refresh();
            System.Windows.Forms.Application.DoEvents();
        }

        /// <summary>
        /// Returns the per-card allowance department for sales, or an empty string when none is
        /// found or the lookup throws; callers keep the shop department when the result is blank.
        /// </summary>
        private string GetRepartoVenditaTessera(clsTessera oTessera) {
            string cReparto = "";
            try {
                object oValVEN_REPARTO = clsParametroBorsellino.GetValore_DOTAZIONE(this.Connection, "VEN_REPARTO", clsParametroBorsellino.DefTipoFormatoDato.Testo, oTessera.IdTessera);
                if (oValVEN_REPARTO != null) {
                    cReparto = oValVEN_REPARTO.ToString();
                }
            } catch {
                cReparto = "";
            }
            return cReparto;
        }

        /// <summary>
        /// Same lookup by card number alone, used after the card fields have been copied to locals.
        /// </summary>
        private string GetRepartoVenditaTessera(string cIdTessera) {
            string cReparto = "";
            try {
                object oValVEN_REPARTO = clsParametroBorsellino.GetValore_DOTAZIONE(this.Connection, "VEN_REPARTO", clsParametroBorsellino.DefTipoFormatoDato.Testo, cIdTessera);
                if (oValVEN_REPARTO != null) {
                    cReparto = oValVEN_REPARTO.ToString();
                }
            } catch {
                cReparto = "";
            }
            return cReparto;
        }

        /// <summary>
        /// Per-card allowance department for recharges; blank means the caller keeps
        /// RICARICA_REPARTO_SCONTRINO.
        /// </summary>
        private string GetRepartoRicaricaTessera(clsTessera oTessera) {
            string cReparto = "";
            try {
                object oValRIC_REPARTO = clsParametroBorsellino.GetValore_DOTAZIONE(this.Connection, "RIC_REPARTO", clsParametroBorsellino.DefTipoFormatoDato.Testo, oTessera.IdTessera);
                if (oValRIC_REPARTO != null) {
                    cReparto = oValRIC_REPARTO.ToString();
                }
            } catch {
                cReparto = "";
            }
            return cReparto;
        }

        /// <summary>
        /// Recharge department lookup by card number; failures give an empty string.
        /// </summary>
        private string GetRepartoRicaricaTessera(string cIdTessera) {
            string cReparto = "";
            try {
                object oValRIC_REPARTO = clsParametroBorsellino.GetValore_DOTAZIONE(this.Connection, "RIC_REPARTO", clsParametroBorsellino.DefTipoFormatoDato.Testo, cIdTessera);
                if (oValRIC_REPARTO != null) {
                    cReparto = oValRIC_REPARTO.ToString();
                }
            } catch {
                cReparto = "";
            }
            return cReparto;
        }

        /// <summary>
        /// Writes a new card on the chip, retries once after formatting, assigns a PIN and creates
        /// the database record. When a sale is included and a printer is configured, it also prints
        /// the sale receipt. If the receipt is aborted, the sale is reversed on the chip and in the
        /// database while the card stays initialized. IdOperazioneINIT receives the insert
        /// operation id after a successful Create.
        /// </summary>
        private bool EseguiInizializzazione(out int IdOperazioneINIT) {
            bool lRet = false;
            IdOperazioneINIT = 0;
            InProgressHandler oHandler = new InProgressHandler(this.oChipReader_InProgress);
            clsDriverTessera.ChipReader.InProgress += oHandler;

            SortedList oElencoOpzioni = null;
            // The TESSERA_VENDUTA option is passed only with a sale; otherwise the options list is
            // null.
            if (this.lVenditaTessera) {
                oElencoOpzioni = new SortedList();
                oElencoOpzioni.Add("TESSERA_VENDUTA", "TESSERA_VENDUTA");
            }

            // The flag is true both when this method connects and when the reader was already
            // connected; it decides the disconnect at the end.
            bool lIPO_ReaderConnect = false;
            if (!clsDriverTessera.ReaderConnected) {
                lRet = clsDriverTessera.ChipReader.Connect();
                lIPO_ReaderConnect = lRet;
            } else {
                lRet = true;
                lIPO_ReaderConnect = true;
            }
            if (lRet) {
                lRet = clsDriverTessera.ChipReader.Initialize(this.cVerginPinNumber, this.cPinFix, this.txtNumTessera.Text, this.dtpScadenza.Value, oElencoOpzioni);
            }
            // On failure, including a failed connect, the chip is reset with the PIN pair in one
            // order and, if that fails, in the other order, and initialization is tried once more.
            if (!lRet) {
                frmMessage.ShowDialog("Attenzione !!! Errore di scrittura della tessera.\r\nTentativo Formattazione della tessera.", "Errore", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                lRet = clsDriverTessera.ChipReader.ResetTessera(this.cPinFix, this.cVerginPinNumber);
                if (!lRet) {
                    lRet = clsDriverTessera.ChipReader.ResetTessera(this.cVerginPinNumber, this.cPinFix);
                }
                if (lRet) {
                    lRet = clsDriverTessera.ChipReader.Initialize(this.cVerginPinNumber, this.cPinFix, this.txtNumTessera.Text, this.dtpScadenza.Value, oElencoOpzioni);
                }
            }
            clsDriverTessera.ChipReader.InProgress -= oHandler;
            if (!lRet) {
                frmMessage.ShowDialog("Attenzione !!! Errore di scrittura della tessera.", "Errore", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
            } else {
                // A random PIN replaces the fixed one, the operator sees it in the PIN dialog, and
                // it is saved before the card record is created.
                this.Tessera.PIN = clsTessera.GetRandomPIN(this.Connection, this.Tessera);

                frmPIN frmCambioPIN = new frmPIN(this.Connection, this.Tessera, false);
                frmCambioPIN.ShowDialog();
                frmCambioPIN.Close();
                frmCambioPIN.Dispose();

                clsTessera.SavePin(this.Connection, this.Tessera);
            }
            if (lRet) {
                // A previous card of type 0 is given the id of the default type before the
                // transfer fields are copied.
                if (this.lTrasferisciCredito && this.TesseraPrecedente != null && this.TesseraPrecedente.Saldo >= 0) {
                    if (this.TesseraPrecedente.IdTipo == 0) {
                        this.TesseraPrecedente.IdTipo = (new clsTipoTessera(this.Connection, 0)).IdTipo;
                    }
                    this.Tessera.TransferIdTessera = this.TesseraPrecedente.IdTessera;
                    this.Tessera.TransferIdTipo = this.TesseraPrecedente.IdTipo;
                    this.Tessera.TransferSaldo = this.TesseraPrecedente.Saldo;
                }
                lRet = this.Tessera.Create();
                if (lRet) {
                    IdOperazioneINIT = this.Tessera.IdOperazioneIns;
                }
                if (!lRet) {
                    frmMessage.ShowDialog("Attenzione !!! Errore di creazione della tessera.", "Errore", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                    // After a failed Create the operator may format the chip; here the second
                    // reset runs only if the first succeeded.
                    if (frmMessage.ShowDialog("Formattare la tessera e riprovare ?", "Errore di inizializzazione.", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question) == System.Windows.Forms.DialogResult.Yes) {
                        lRet = clsDriverTessera.ChipReader.ResetTessera(this.cPinFix, this.cVerginPinNumber);
                        if (lRet) {
                            lRet = clsDriverTessera.ChipReader.ResetTessera(this.cVerginPinNumber, this.cPinFix);
                        }
                    }
                } else {
                    string cLTessera = this.Tessera.IdTessera;
                    string cLPin = this.Tessera.PIN;
                    decimal nLVENDCOSTO = this.Tessera.CostoTessera;
                    if (this.FiscalPrinter != null) {
                        if (this.lVenditaTessera == true) {
                            // The receipt carries the card number, optionally the PIN, one sale
                            // line on the department, with the per-card department taking
                            // precedence, and a cash payment of the sale cost.
                            System.Windows.Forms.DialogResult lRetCodeDocumentOpened = OpenFiscalDocument("Inizializzazione/Vendita");
                            if (lRetCodeDocumentOpened == System.Windows.Forms.DialogResult.OK) {
                                this.FiscalPrinter.RigaVenditaAggiuntiva(0L, 0L, "Tessera " + cLTessera);
                                try {
                                    object oValFISCALIZZATORE = clsParametroBorsellino.GetValore(this.Connection, "PRINT_PIN_VENDITA");
                                    if (oValFISCALIZZATORE != null && oValFISCALIZZATORE.ToString().ToUpper() == "TRUE") {
                                        this.FiscalPrinter.RigaVenditaAggiuntiva(0L, 0L, "pin     " + cLPin);
                                    }
                                } catch { }
                                string cLDescrSCONTRINO = clsParametroBorsellino.GetValore(this.Connection, "INIT_DESC_SCONTRINO");
                                string cLRepartoSCONTRINO = clsParametroBorsellino.GetValore(this.Connection, "INIT_REPARTO_SCONTRINO");

                                //decodifica reparto dalla tessera
                                string cLRepartoDaTessera = this.GetRepartoVenditaTessera(cLTessera);
                                if (cLRepartoDaTessera.Trim() != "") {
                                    cLRepartoSCONTRINO = cLRepartoDaTessera;
                                }

                                this.FiscalPrinter.RigaVenditaRepartoFiscale(0L, 0L, cLRepartoSCONTRINO, cLDescrSCONTRINO, nLVENDCOSTO);
                                this.FiscalPrinter.RigaPagamento(0L, 0L, "CONTANTE", this.Tessera.CostoTessera, IPrinterFiscale.DefTypePayment.Cash);
                                this.FiscalPrinter.ChiudiScontrino(0L);
                                this.FiscalPrinter.CloseComPort();
                            } else if (lRetCodeDocumentOpened == System.Windows.Forms.DialogResult.Abort) {
                                frmMessage.ShowDialog("La tessera rimane inizializzata. Verrà eliminata la vendita.", "Storno vendita", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information);
                                lRet = clsDriverTessera.ChipReader.StornoVendTessera(this.cPinFix, this.cVerginPinNumber, this.Tessera.DataIns);
                                if (lRet == true) {
                                    string cSQL = "update B_TESSERE set ENABLED = 0, COSTO_TESSERA = 0, COSTO_INIT = 0 where IDTESSERA = '" + this.Tessera.IdTessera.Replace("'", "''") + "' and IDTIPO = " + this.Tessera.IdTipo.ToString();
                                    this.Connection.ExecuteNonQuery(cSQL, false);
                                    this.Connection.ExecuteNonQuery("COMMIT", false);
                                    frmMessage.ShowDialog("Operazione di storno delle vendita terminata con successo.", "Storno vendita", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information);
                                } else {
                                    frmMessage.ShowDialog("Errore nell'operazione di storno delle vendita.", "Storno vendita", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning);
                                }
                            }
                        }
                    }
                }
            }
            // Only readers whose name contains the model string checked here are disconnected
            // after the operation.
            if (lIPO_ReaderConnect && clsDriverTessera.ChipReader.ReaderName.Contains("BLUTRONICS BLUDRIVE II")) {
                clsDriverTessera.ChipReader.Disconnect();
            }
            return lRet;
        }

        /// <summary>
        /// Sells an initialized card. It sets cost and expiry (date part only) on the card, writes
        /// the sale to the chip, creates the record only for prenumbered cards, assigns a new PIN,
        /// and records the sale with Vendita. It then prints a fiscal receipt for a positive cost
        /// or a non-fiscal slip for zero cost, plus an optional summary. A chip write failure stops
        /// before any database change.
        /// </summary>
        private bool EseguiVendita() {
            bool lRet = false;
            InProgressHandler oHandler = new InProgressHandler(this.oChipReader_InProgress);
            clsDriverTessera.ChipReader.InProgress += oHandler;
            this.Tessera.CostoTessera = this.numVendita.Value;
            this.Tessera.DataScad = this.dtpScadenza.Value.Date;
            bool lIPO_ReaderConnect = false;
            if (!clsDriverTessera.ReaderConnected) {
                log.Debug("EseguiVendita !clsDriverTessera.ReaderConnected");
                lRet = clsDriverTessera.ChipReader.Connect();
                log.Debug("EseguiVendita lRet = clsDriverTessera.ChipReader.Connect() " + lRet.ToString());
                lIPO_ReaderConnect = lRet;
                // A failed connect shows its own message, so the chip write is not attempted.
                if (!lRet) {
                    lRet = false;
                    frmMessage.ShowDialog("Attenzione !!! Errore di connessione con il lettore.", "Errore", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                }
            } else {
                lRet = true;
                lIPO_ReaderConnect = true;
            }
            if (lRet) {
                log.Debug("EseguiVendita lRet = clsDriverTessera.ChipReader.VendTessera(this.cVerginPinNumber, this.cPinFix)");
                lRet = clsDriverTessera.ChipReader.VendTessera(this.cVerginPinNumber, this.cPinFix);
                log.Debug("EseguiVendita lRet = clsDriverTessera.ChipReader.VendTessera(this.cVerginPinNumber, this.cPinFix)" + lRet.ToString());
                if (!lRet) {
                    frmMessage.ShowDialog("Attenzione !!! Errore di scrittura della tessera.", "Errore", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                }
            }
            //Creiamo la tessera in tabella solo dopo aver scritto sulla tessera fisica!
            if (lRet) {
                // Cards that are not prenumbered already exist from initialization; only
                // prenumbered cards get their record here.
                if (clsTessera.FlagTesserePreNumerate(this.Connection) == true) {
                    lRet = this.Tessera.Create();
                    if (!lRet) {
                        frmMessage.ShowDialog("Attenzione !!! Errore di creazione della tessera.", "Errore", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                    } else if (this.TesseraPrecedente != null) {
                        //Questa operazione l'avevo aggiunta per la vendita prenumerata con trasferimento del saldo perchè 
                        //l'avevo messa in input prima della creazion della tessera su tabella che avveniva subito dopo la vendita
                        //e allora ho provato a eliminarla e non sembra dare problemi. Tuttavia e' come forzare la mechanica
                        //di altre funzioni già presenti nella vendita classica e non prenumerata che prevede che alla vendita
                        //della tessera e creazione in tabella venga effettuato poi il trasferimento del saldo che poi in realtà
                        //per alcuni aspetti la vendita prenumerata col saldo e' trattata come un'inizializzazione
                        this.TesseraPrecedente = null;
                    }
                }
                if (lRet) {
                    this.Tessera.PIN = clsTessera.GetRandomPIN(this.Connection, this.Tessera);

                    frmPIN frmCambioPIN = new frmPIN(this.Connection, this.Tessera, false);
                    frmCambioPIN.ShowDialog();
                    frmCambioPIN.Close();
                    frmCambioPIN.Dispose();

                    clsTessera.SavePin(this.Connection, this.Tessera);
                }
            }
            clsDriverTessera.ChipReader.InProgress -= oHandler;
            if (lRet) {
                lRet = this.Tessera.Vendita();
                if (!lRet) {
                    frmMessage.ShowDialog("Attenzione !!! Errore di vendita della tessera.", "Errore", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                } else {
                    if (this.FiscalPrinter != null) {
                        System.Windows.Forms.DialogResult lRetCodeDocumentOpened = System.Windows.Forms.DialogResult.None;
                        string cLTessera = this.Tessera.IdTessera;
                        string cLPin = this.Tessera.PIN;
                        decimal nLVENDCOSTO = this.Tessera.CostoTessera;
                        int nLMAXIDTRANSACTION = this.Tessera.LastLocalIdTransaction;
                        decimal nLSaldo = this.Tessera.Saldo;
                        // A paid sale gets a fiscal receipt; a free sale gets a non-fiscal slip
                        // with the balance.
                        if (this.Tessera.CostoTessera > 0) {
                            lRetCodeDocumentOpened = OpenFiscalDocument("Inizializzazione/Vendita");
                            if (lRetCodeDocumentOpened == System.Windows.Forms.DialogResult.OK) {
                                try {
                                    object oValFISCALIZZATORE = clsParametroBorsellino.GetValore(this.Connection, "PRINT_NUMTESSERA_VENDITA");
                                    if (oValFISCALIZZATORE != null && oValFISCALIZZATORE.ToString().ToUpper() == "TRUE") {
                                        this.FiscalPrinter.RigaVenditaAggiuntiva(0L, 0L, "Tessera " + cLTessera);
                                    }
                                } catch { }
                                try {
                                    object oValFISCALIZZATORE = clsParametroBorsellino.GetValore(this.Connection, "PRINT_PIN_VENDITA");
                                    if (oValFISCALIZZATORE != null && oValFISCALIZZATORE.ToString().ToUpper() == "TRUE") {
                                        this.FiscalPrinter.RigaVenditaAggiuntiva(0L, 0L, "pin     " + cLPin);
                                    }
                                } catch { }
                                string cLDescrSCONTRINO = clsParametroBorsellino.GetValore(this.Connection, "INIT_DESC_SCONTRINO");
                                string cLRepartoSCONTRINO = clsParametroBorsellino.GetValore(this.Connection, "INIT_REPARTO_SCONTRINO");

                                //decodifica reparto dalla tessera
                                string cLRepartoDaTessera = this.GetRepartoVenditaTessera(cLTessera);
                                if (cLRepartoDaTessera.Trim() != "") {
                                    cLRepartoSCONTRINO = cLRepartoDaTessera;
                                }

                                this.FiscalPrinter.RigaVenditaRepartoFiscale(0L, 0L, cLRepartoSCONTRINO, cLDescrSCONTRINO, nLVENDCOSTO);
                                // Payment is recorded as cash for the full sale cost.
                                this.FiscalPrinter.RigaPagamento(0L, 0L, "CONTANTE", this.Tessera.CostoTessera, IPrinterFiscale.DefTypePayment.Cash);
                                this.FiscalPrinter.ChiudiScontrino(0L);
                                this.FiscalPrinter.TaglioParziale(0L);
                                this.FiscalPrinter.CloseComPort();
                                log.Debug("frmSingolaTessera.EseguiVendita this.FiscalPrinter.CloseComPort()");
                                // After a printed sale inside a session, the VAT rate of the
                                // receipt's department is read from the IVA table and written on
                                // the sale transaction. The database-link suffix depends on which
                                // of the two Oracle users is connected. The decimal comma is
                                // turned into a dot for SQL, for example 10,5 becomes 10.5.
                                if (nLMAXIDTRANSACTION > 0 && clsDriverTessera.LocalIdSessione > 0) {
                                    decimal nPercIva = 0;
                                    try {
                                        string cAssoDB = "";
                                        if (clsDriverTessera.LocalOracleUser == "CINEMA") {
                                            cAssoDB = "@DBLINK_EVOLUTION";
                                        } else if (clsDriverTessera.LocalOracleUser == "EVOLUTION") {
                                            cAssoDB = "";
                                        }
                                        string cSQLReparto = "select PERC from IVA" + cAssoDB + " where REPARTO = '" + cLRepartoSCONTRINO.Replace("'", "''") + "'";
                                        IRecordSet oRecReparto = (IRecordSet)clsDriverTessera.LocalConnection.ExecuteQuery(cSQLReparto);
                                        if (!oRecReparto.EOF && !oRecReparto.Fields("perc").IsNull) {
                                            nPercIva = decimal.Parse(oRecReparto.Fields("perc").Value.ToString());
                                        }
                                    } catch {
                                    }
                                    // A rate of 0, or a failed lookup, leaves the transaction
                                    // unchanged.
                                    if (nPercIva > 0) {
                                        string cAssoDB = "";
                                        if (clsDriverTessera.LocalOracleUser == "EVOLUTION") {
                                            cAssoDB = "@DBLINK_CINEMA";
                                        }
                                        string cSQLUpdPerc = "update B_TRANSACTION" + cAssoDB + " set PERC_IVA = " + nPercIva.ToString().Replace(",", ".") + " where OPERAZIONE = 'VENDITA' and IDTRANSACTION = " + nLMAXIDTRANSACTION.ToString();
                                        clsDriverTessera.LocalConnection.ExecuteNonQuery(cSQLUpdPerc, true);
                                    }
                                }
                            } else if (lRetCodeDocumentOpened == System.Windows.Forms.DialogResult.Abort) {
                                frmMessage.ShowDialog("Verrà eliminata la vendita della tessera.", "Storno vendita", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information);
                                lRet = clsDriverTessera.ChipReader.StornoVendTessera(this.cPinFix, this.cVerginPinNumber, this.Tessera.DataIns);
                                if (lRet == true) {
                                    string cSQL = "update B_TESSERE set ENABLED = 0, COSTO_TESSERA = 0, COSTO_INIT = 0 where IDTESSERA = '" + this.Tessera.IdTessera.Replace("'", "''") + "' and IDTIPO = " + this.Tessera.IdTipo.ToString();
                                    this.Connection.ExecuteNonQuery(cSQL, false);
                                    this.Connection.ExecuteNonQuery("COMMIT", false);
                                    frmMessage.ShowDialog("Operazione di storno delle vendita terminata con successo.", "Storno vendita", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information);
                                } else {
                                    frmMessage.ShowDialog("Errore nell'operazione di storno delle vendita.", "Storno vendita", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning);
                                }
                            }
                        } else {
                            lRetCodeDocumentOpened = Open_NON_FiscalDocument("Inizializzazione/Vendita");
                            if (lRetCodeDocumentOpened == System.Windows.Forms.DialogResult.OK) {
                                try {
                                    this.FiscalPrinter.DocNonFiscaleINTESTAZIONE(0L);
                                } catch { }
                                try {
                                    object oValFISCALIZZATORE = clsParametroBorsellino.GetValore(this.Connection, "PRINT_NUMTESSERA_VENDITA");
                                    if (oValFISCALIZZATORE != null && oValFISCALIZZATORE.ToString().ToUpper() == "TRUE") {
                                        this.FiscalPrinter.DocNonFiscaleRIGA(0L, 0L, "Tessera " + cLTessera, IPrinterFiscale.TypeFont.Bold);
                                    }
                                } catch { }
                                try {
                                    object oValFISCALIZZATORE = clsParametroBorsellino.GetValore(this.Connection, "PRINT_PIN_VENDITA");
                                    if (oValFISCALIZZATORE != null && oValFISCALIZZATORE.ToString().ToUpper() == "TRUE") {
                                        this.FiscalPrinter.DocNonFiscaleRIGA(0L, 0L, "pin     " + cLPin, IPrinterFiscale.TypeFont.Bold);
                                    }
                                } catch { }
                                try {
                                    string cLDescrSCONTRINO = clsParametroBorsellino.GetValore(this.Connection, "INIT_DESC_SCONTRINO");
                                    this.FiscalPrinter.DocNonFiscaleRIGA(0L, 0L, cLDescrSCONTRINO, IPrinterFiscale.TypeFont.Bold);
                                } catch { }
                                try {
                                    this.FiscalPrinter.DocNonFiscaleRIGA(0L, 0L, "Saldo " + nLSaldo.ToString("#,##0.00"), IPrinterFiscale.TypeFont.Bold);
                                } catch { }
                                this.FiscalPrinter.DocNonFiscaleCLOSE(0L);
                                this.FiscalPrinter.TaglioParziale(0L);

                                this.FiscalPrinter.CloseComPort();
                                log.Debug("frmSingolaTessera.EseguiVendita this.FiscalPrinter.CloseComPort()");
                            }
                        }
                        // The summary slip is attempted after either branch when
                        // FLAG_RIEPILOGO_INIT is true, repeating the description and, by
                        // parameter, the number and PIN in large type.
                        if (clsParametroBorsellino.GetFormatedValue(clsParametroBorsellino.GetValore(this.Connection, "FLAG_RIEPILOGO_INIT"), clsParametroBorsellino.DefTipoFormatoDato.Logico).ToString().Trim().ToUpper() == "TRUE") {
                            lRetCodeDocumentOpened = Open_NON_FiscalDocument("Riepilogo");

                            if (lRetCodeDocumentOpened == System.Windows.Forms.DialogResult.OK) {
                                try {
                                    this.FiscalPrinter.DocNonFiscaleINTESTAZIONE(0L);
                                } catch { }
                                try {
                                    string cLDescrSCONTRINO = clsParametroBorsellino.GetValore(this.Connection, "INIT_DESC_SCONTRINO");
                                    this.FiscalPrinter.DocNonFiscaleRIGA(0L, 0L, cLDescrSCONTRINO, IPrinterFiscale.TypeFont.Large);
                                } catch { }

                                try {
                                    object oValFISCALIZZATORE = clsParametroBorsellino.GetValore(this.Connection, "PRINT_NUMTESSERA_VENDITA");
                                    if (oValFISCALIZZATORE != null && oValFISCALIZZATORE.ToString().ToUpper() == "TRUE") {
                                        this.FiscalPrinter.DocNonFiscaleRIGA(0L, 0L, "Tessera " + cLTessera, IPrinterFiscale.TypeFont.Large);
                                    }
                                } catch { }
                                try {
                                    object oValFISCALIZZATORE = clsParametroBorsellino.GetValore(this.Connection, "PRINT_PIN_VENDITA");
                                    if (oValFISCALIZZATORE != null && oValFISCALIZZATORE.ToString().ToUpper() == "TRUE") {
                                        this.FiscalPrinter.DocNonFiscaleRIGA(0L, 0L, "pin     " + cLPin, IPrinterFiscale.TypeFont.Large);
                                    }
                                } catch { }
                                this.FiscalPrinter.DocNonFiscaleCLOSE(0L);
                                this.FiscalPrinter.TaglioParziale(0L);
                                this.FiscalPrinter.CloseComPort();
                            }
                        }
                    }
                }
            }
            if (lIPO_ReaderConnect && clsDriverTessera.ChipReader.ReaderName.Contains("BLUTRONICS BLUDRIVE II")) {
                clsDriverTessera.ChipReader.Disconnect();
            }
            return lRet;
        }

        /// <summary>
        /// Moves the previous card's balance onto the current card with UpdateTransfer. Returns
        /// false without writing when there is no previous card or its balance is negative; a type
        /// 0 is first resolved to the default type's id.
        /// </summary>
        private bool EseguiTrasferimento() {
            bool lRet = false;
            if (this.TesseraPrecedente != null && this.TesseraPrecedente.Saldo >= 0) {
                if (this.TesseraPrecedente.IdTipo == 0) {
                    this.TesseraPrecedente.IdTipo = (new clsTipoTessera(this.Connection, 0)).IdTipo;
                }
                this.Tessera.TransferSaldo = this.TesseraPrecedente.Saldo;
                this.Tessera.TransferIdTessera = this.TesseraPrecedente.IdTessera;
                this.Tessera.TransferIdTipo = this.TesseraPrecedente.IdTipo;
                lRet = this.Tessera.UpdateTransfer();
            }
            return lRet;
        }

        /// <summary>
        /// Creates a recharge of the chosen amount, updates the expiry when configured and prints
        /// the documents. Cards with VAT type "E" get a non-fiscal slip, and their fee goes on a
        /// separate fiscal receipt; other cards get one fiscal receipt. When the operator aborts a
        /// receipt, the latest operation is reversed. Returns false when the amount is not positive
        /// or the recharge or expiry update fails.
        /// </summary>
        private bool EseguiRicarica(bool AggiungiCostoRicarica) {
            bool lRet = false;
            decimal nLTAGLIO = 0;

            bool lFlagStornoRicarica = false;

            // The amount is taken from whichever amount control is visible, the combo first;
            // unparsable text gives 0, and a 0 amount returns false with no message.
            if (this.cmbRicarica.Visible) {
                try {
                    nLTAGLIO = decimal.Parse(this.cmbRicarica.Text);
                } catch {
                    nLTAGLIO = 0;
                }
            } else if (this.numRicarica.Visible) {
                try {
                    nLTAGLIO = this.numRicarica.Value;
                } catch {
                    nLTAGLIO = 0;
                }
            }

            lRet = nLTAGLIO > 0;
            if (lRet) {
                // The recharge is recorded with type "V"; AggiungiCostoRicarica decides whether
                // the fee is charged.
                clsRicarica oRicarica = clsRicarica.Create(this.Connection, this.Tessera, "V", nLTAGLIO, 0, AggiungiCostoRicarica);
                lRet = oRicarica != null;
                if (!lRet) {
                    frmMessage.ShowDialog("Attenzione !!! Errore di ricarica.", "Errore", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                } else {
                    try {
                        object oValRICSCAD = clsParametroBorsellino.GetValore(this.Connection, "AGGIORNA_SCADENZA_SU_RICARICA");
                        if (oValRICSCAD != null && oValRICSCAD.ToString().ToUpper() == "TRUE") {
                            // When the expiry parameter is on, the picker's date is written to the
                            // card after the recharge.
                            lRet = this.Tessera.UpdateScadenza(this.dtpScadenza.Value);
                            if (!lRet) {
                                frmMessage.ShowDialog("Attenzione !!! Errore nell'aggiornamento della scadenza.", "Errore", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                            }
                        }
                    } catch { }
                }
                if (lRet == true) {
                    if (this.FiscalPrinter != null) {
                        System.Windows.Forms.DialogResult lRetCodeDocumentOpened = System.Windows.Forms.DialogResult.Abort;
                        string cLTessera = this.Tessera.IdTessera;
                        string cTipoIVA = this.Tessera.TipoIVA;
                        string cLPin = this.Tessera.PIN;
                        decimal nLSaldo = this.Tessera.Saldo;
                        //ok bisogna aprire lo scontrino
                        if (cTipoIVA == "E") {
                            lRetCodeDocumentOpened = Open_NON_FiscalDocument("Ricarica");
                        } else {
                            lRetCodeDocumentOpened = OpenFiscalDocument("Ricarica");
                        }
                        if (lRetCodeDocumentOpened == System.Windows.Forms.DialogResult.OK) {
                            try {
                                object oValFISCALIZZATORE = clsParametroBorsellino.GetValore(this.Connection, "PRINT_NUMTESSERA_RICARICA");
                                if (oValFISCALIZZATORE != null && oValFISCALIZZATORE.ToString().ToUpper() == "TRUE") {
                                    if (cTipoIVA == "E") {
                                        this.FiscalPrinter.DocNonFiscaleRIGA(0L, 0L, "Tessera " + cLTessera, IPrinterFiscale.TypeFont.Normal);
                                    } else {
                                        this.FiscalPrinter.RigaVenditaAggiuntiva(0L, 0L, "Tessera " + cLTessera);
                                    }
                                }
                            } catch { }
                            try {
                                object oValFISCALIZZATORE = clsParametroBorsellino.GetValore(this.Connection, "PRINT_PIN_RICARICA");
                                if (oValFISCALIZZATORE != null && oValFISCALIZZATORE.ToString().ToUpper() == "TRUE") {
                                    if (cTipoIVA == "E") {
                                        this.FiscalPrinter.DocNonFiscaleRIGA(0L, 0L, "pin     " + cLPin, IPrinterFiscale.TypeFont.Normal);
                                    } else {
                                        this.FiscalPrinter.RigaVenditaAggiuntiva(0L, 0L, "pin     " + cLPin);
                                    }
                                }
                            } catch { }
                            string cLDescrSCONTRINO = clsParametroBorsellino.GetValore(this.Connection, "RICARICA_DESC_SCONTRINO");
                            string cLRepartoSCONTRINO = clsParametroBorsellino.GetValore(this.Connection, "RICARICA_REPARTO_SCONTRINO");

                            //decodifica reparto dalla tessera
                            string cLRepartoDaTessera = this.GetRepartoRicaricaTessera(cLTessera);
                            if (cLRepartoDaTessera.Trim() != "") {
                                cLRepartoSCONTRINO = cLRepartoDaTessera;
                            }

                            // The recharge line goes on the department, with the per-card
                            // department taking precedence, and the fee gets its own line when it
                            // is above 0.
                            if (cTipoIVA == "E") {
                                this.FiscalPrinter.DocNonFiscaleRIGA_VALORIZZATA(0L, 0L, cLDescrSCONTRINO, oRicarica.Valore, IPrinterFiscale.TypeFont.Normal);
                            } else {
                                this.FiscalPrinter.RigaVenditaRepartoFiscale(0L, 0L, cLRepartoSCONTRINO, cLDescrSCONTRINO, oRicarica.Valore);
                            }
                            if (oRicarica.CostoRicarica > 0) {
                                if (cTipoIVA == "E") {
                                    this.FiscalPrinter.DocNonFiscaleRIGA(0L, 0L, "Segue Scontrino", IPrinterFiscale.TypeFont.Normal);
                                    this.FiscalPrinter.DocNonFiscaleRIGA_VALORIZZATA(0L, 0L, "Costo Ric.", oRicarica.CostoRicarica, IPrinterFiscale.TypeFont.Normal);
                                } else {
                                    this.FiscalPrinter.RigaVenditaRepartoFiscale(0L, 0L, cLRepartoSCONTRINO, "Costo Ric.", oRicarica.CostoRicarica);
                                }
                            }
                            // The printed new balance is the card balance read above plus the
                            // recharge value. Example: balance 10 and recharge 20 print 30,00.
                            if (cTipoIVA == "E") {
                                this.FiscalPrinter.DocNonFiscaleRIGA_VALORIZZATA(0L, 0L, "Nuovo Saldo Tessera", nLSaldo + oRicarica.Valore, IPrinterFiscale.TypeFont.Normal);
                            } else {
                                this.FiscalPrinter.RigaVenditaAggiuntiva(0L, 0L, "Nuovo Saldo Tessera " + (nLSaldo + oRicarica.Valore).ToString("#,##0.00"));
                            }

                            // Without a payment mode, cash is used. On a fiscal receipt a
                            // description starting with CONTANTI is paid as cash, BANCOMAT or
                            // CARTA DI CREDITO as card, anything else as cash labelled CONTANTI.
                            // The paid amount is value plus fee.
                            if (oRicarica.ModPag == null) {
                                if (cTipoIVA == "E") {
                                    this.FiscalPrinter.DocNonFiscaleRIGA_VALORIZZATA(0L, 0L, "CONTANTI", oRicarica.Valore + oRicarica.CostoRicarica, IPrinterFiscale.TypeFont.Normal);
                                } else {
                                    this.FiscalPrinter.RigaPagamento(0L, 0L, "CONTANTI", oRicarica.Valore + oRicarica.CostoRicarica, IPrinterFiscale.DefTypePayment.Cash);
                                }
                            } else if (cTipoIVA == "E") {
                                this.FiscalPrinter.DocNonFiscaleRIGA_VALORIZZATA(0L, 0L, oRicarica.ModPag.Descr, oRicarica.Valore + oRicarica.CostoRicarica, IPrinterFiscale.TypeFont.Normal);
                            } else if (oRicarica.ModPag.Descr.Trim().StartsWith("CONTANTI")) {
                                this.FiscalPrinter.RigaPagamento(0L, 0L, oRicarica.ModPag.Descr, oRicarica.Valore + oRicarica.CostoRicarica, IPrinterFiscale.DefTypePayment.Cash);
                            } else if (oRicarica.ModPag.Descr.Trim().StartsWith("BANCOMAT")) {
                                this.FiscalPrinter.RigaPagamento(0L, 0L, oRicarica.ModPag.Descr, oRicarica.Valore + oRicarica.CostoRicarica, IPrinterFiscale.DefTypePayment.CreditCard);
                            } else if (oRicarica.ModPag.Descr.Trim().StartsWith("CARTA DI CREDITO")) {
                                this.FiscalPrinter.RigaPagamento(0L, 0L, oRicarica.ModPag.Descr, oRicarica.Valore + oRicarica.CostoRicarica, IPrinterFiscale.DefTypePayment.CreditCard);
                            } else {
                                this.FiscalPrinter.RigaPagamento(0L, 0L, "CONTANTI", oRicarica.Valore + oRicarica.CostoRicarica, IPrinterFiscale.DefTypePayment.Cash);
                            }

                            if (cTipoIVA == "E") {
                                this.FiscalPrinter.DocNonFiscaleCLOSE(0L);
                            } else {
                                this.FiscalPrinter.ChiudiScontrino(0L);
                            }
                            this.FiscalPrinter.TaglioParziale(0L);
                            // For VAT type "E" the fee is taxable, so a separate fiscal receipt is
                            // opened for it alone. Example: recharge 20 and fee 1 give a slip
                            // totalling 21 and a receipt of 1. Aborting this receipt marks the
                            // recharge for reversal.
                            if (cTipoIVA == "E" && oRicarica.CostoRicarica > 0) {
                                lRetCodeDocumentOpened = OpenFiscalDocument("Costo Ricarica");
                                if (lRetCodeDocumentOpened == System.Windows.Forms.DialogResult.OK) {
                                    this.FiscalPrinter.RigaVenditaRepartoFiscale(0L, 0L, cLRepartoSCONTRINO, "Costo Ric.", oRicarica.CostoRicarica);
                                    if (oRicarica.ModPag == null) {
                                        this.FiscalPrinter.RigaPagamento(0L, 0L, "CONTANTI", oRicarica.CostoRicarica, IPrinterFiscale.DefTypePayment.Cash);
                                    } else {
                                        if (oRicarica.ModPag.Descr.Trim().StartsWith("CONTANTI")) {
                                            this.FiscalPrinter.RigaPagamento(0L, 0L, oRicarica.ModPag.Descr, oRicarica.CostoRicarica, IPrinterFiscale.DefTypePayment.Cash);
                                        } else if (oRicarica.ModPag.Descr.Trim().StartsWith("BANCOMAT")) {
                                            this.FiscalPrinter.RigaPagamento(0L, 0L, oRicarica.ModPag.Descr, oRicarica.CostoRicarica, IPrinterFiscale.DefTypePayment.CreditCard);
                                        } else if (oRicarica.ModPag.Descr.Trim().StartsWith("CARTA DI CREDITO")) {
                                            this.FiscalPrinter.RigaPagamento(0L, 0L, oRicarica.ModPag.Descr, oRicarica.CostoRicarica, IPrinterFiscale.DefTypePayment.CreditCard);
                                        } else {
                                            this.FiscalPrinter.RigaPagamento(0L, 0L, "CONTANTI", oRicarica.CostoRicarica, IPrinterFiscale.DefTypePayment.Cash);
                                        }
                                    }
                                    this.FiscalPrinter.ChiudiScontrino(0L);
                                } else if (lRetCodeDocumentOpened == System.Windows.Forms.DialogResult.Abort) {
                                    //forziamo lo storno della ricarica
                                    lFlagStornoRicarica = true;
                                }
                            }
                            this.FiscalPrinter.CloseComPort();
                            log.Debug("frmSingolaTessera.EseguiRicarica this.FiscalPrinter.CloseComPort()");
                            // The VAT rate is written on the recharge transaction only when no
                            // reversal is pending and a session and transaction id exist, with the
                            // same link and decimal handling as in the sale.
                            if (!lFlagStornoRicarica && oRicarica.LastLocalIdTransaction > 0 && clsDriverTessera.LocalIdSessione > 0) {
                                decimal nPercIva = 0;
                                try {
                                    string cAssoDB = "";
                                    if (clsDriverTessera.LocalOracleUser == "CINEMA") {
                                        cAssoDB = "@DBLINK_EVOLUTION";
                                    } else if (clsDriverTessera.LocalOracleUser == "EVOLUTION") {
                                        cAssoDB = "";
                                    }
                                    string cSQLReparto = "select PERC from IVA" + cAssoDB + " where REPARTO = '" + cLRepartoSCONTRINO.Replace("'", "''") + "'";
                                    IRecordSet oRecReparto = (IRecordSet)clsDriverTessera.LocalConnection.ExecuteQuery(cSQLReparto);
                                    if (!oRecReparto.EOF && !oRecReparto.Fields("perc").IsNull) {
                                        nPercIva = decimal.Parse(oRecReparto.Fields("perc").Value.ToString());
                                    }
                                } catch {
                                }
                                if (nPercIva > 0) {
                                    string cAssoDB = "";
                                    if (clsDriverTessera.LocalOracleUser == "EVOLUTION") {
                                        cAssoDB = "@DBLINK_CINEMA";
                                    }
                                    string cSQLUpdPerc = "update B_TRANSACTION" + cAssoDB + " set PERC_IVA = " + nPercIva.ToString().Replace(",", ".") + " where OPERAZIONE = 'RICARICA' and IDTRANSACTION = " + oRicarica.LastLocalIdTransaction.ToString();
                                    clsDriverTessera.LocalConnection.ExecuteNonQuery(cSQLUpdPerc, true);
                                }
                            }
                        } else if (lRetCodeDocumentOpened == System.Windows.Forms.DialogResult.Abort) {
                            lFlagStornoRicarica = true;
                        }
                        // The reversal targets the card's latest operation, which at this point is
                        // the recharge just created. It needs the operator's confirmation and an
                        // active state (Stato 1).
                        if (lFlagStornoRicarica) {
                            int nIdOper = clsTessera.GetMaxIdOperazione(this.Connection, this.Tessera.IdTessera, this.Tessera.IdTipo);
                            clsRicarica oRicarica1 = clsRicarica.GetRicaricaFromIdoperazione(this.Connection, nIdOper);
                            if (oRicarica1 != null) {
                                if (oRicarica1.Load()) {
                                    if (oRicarica1.Stato == 1) {
                                        if (frmMessage.ShowDialog("Stornare la ricarica ?", "Storno ricarica", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question) == System.Windows.Forms.DialogResult.Yes) {
                                            if (clsRicarica.MakeStorno(this.Connection, oRicarica1, this.IdNegozio, this.LocalIdCassa, this.LocalDescrCassa, this.LocalIdOperatore, this.LocalDescrOperatore, "B")) {
                                                frmMessage.ShowDialog("Storno della ricarica terminato con successo.", "Storno Ricarica", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information);
                                            } else {
                                                frmMessage.ShowDialog("Errore nell'operazione di storno della ricarica.", "Storno Ricarica", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information);
                                            }
                                        }
                                    } else {
                                        frmMessage.ShowDialog("Questa ricarica è stata precedentemente annullata.", "Storno Ricarica", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information);
                                    }
                                } else {
                                    frmMessage.ShowDialog("Errore nella ricerca della ricarica da annullare. Impossibile procedere.", "Storno Ricarica", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information);
                                }
                            } else {
                                frmMessage.ShowDialog("Errore nella ricerca della ricarica da annullare. Impossibile procedere.", "Storno Ricarica", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information);
                            }
                        }
                    }
                }
            }
            return lRet;
        }

        /// <summary>
        /// Formats the chip by resetting it twice, first from the fixed PIN to the blank-card PIN
        /// and then the other way; both must succeed. The reader is connected if needed and
        /// disconnected afterwards for the model checked.
        /// </summary>
        private bool EseguiFormattazione() {
            bool lRet = false;
            InProgressHandler oHandler = new InProgressHandler(this.oChipReader_InProgress);
            clsDriverTessera.ChipReader.InProgress += oHandler;

            bool lIPO_ReaderConnect = false;
            if (!clsDriverTessera.ReaderConnected) {
                lRet = clsDriverTessera.ChipReader.Connect();
                lIPO_ReaderConnect = lRet;
            } else {
                lRet = true;
                lIPO_ReaderConnect = true;
            }
            if (lRet) {
                lRet = clsDriverTessera.ChipReader.ResetTessera(this.cPinFix, this.cVerginPinNumber);
            }
            if (lRet) {
                lRet = clsDriverTessera.ChipReader.ResetTessera(this.cVerginPinNumber, this.cPinFix);
            }
            clsDriverTessera.ChipReader.InProgress -= oHandler;
            if (!lRet) {
                frmMessage.ShowDialog("Attenzione !!! Errore di scrittura della tessera.", "Errore", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
            }

            if (lIPO_ReaderConnect && clsDriverTessera.ChipReader.ReaderName.Contains("BLUTRONICS BLUDRIVE II")) {
                clsDriverTessera.ChipReader.Disconnect();
            }
            return lRet;
        }

        /// <summary>
        /// Makes sure the fiscal printer can be used before an operation starts: it reuses an open
        /// port, or opens it and checks the status. On failure the port is closed and the operator
        /// sees a checklist; on success the port stays open for the document that follows.
        /// </summary>
        private bool CheckFiscalPrinter(string DescOperazione) {
            bool lRet = true;
            log.Debug("CheckFiscalPrinter Start DescOperazione = " + DescOperazione);
            try {
                frmProgressMessage oProgressMessage = new frmProgressMessage("Comunicazione con stampante fiscale...", 4);
                oProgressMessage.Show();
                oProgressMessage.Counter = 1;
                try {
                    if (this.FiscalPrinter.IsOpen()) {
                        lRet = true;
                    } else {
                        lRet = this.FiscalPrinter.Open();
                        if (lRet) {
                            lRet = this.FiscalPrinter.CheckStatus(true);
                        }
                    }
                } catch (System.Exception exOpenComPort) {
                    lRet = false;
                    log.Error("CheckFiscalPrinter exOpenComPort", exOpenComPort);
                }
                if (!lRet) {
                    try {
                        this.FiscalPrinter.CloseComPort();
                    } catch { }
                    oProgressMessage.Hide();
                    frmMessage.ShowDialog(
                        "Controllare la stampante\r\n" +
                        " Se è presente la carta.\r\n" +
                        " Se il coperchio e' chiuso.\r\n" +
                        " Se altre applicazioni hanno uno scontrino aperto.", DescOperazione, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information);
                }
                log.Debug("CheckFiscalPrinter End DescOperazione = " + DescOperazione + " RETURN " + lRet.ToString());
                oProgressMessage.Close();
                oProgressMessage.Dispose();
            } catch (System.Exception exCheckFiscalprinter) {
                log.Debug("CheckFiscalPrinter ERROR", exCheckFiscalprinter);
                lRet = false;
            }
            return lRet;
        }

        /// <summary>
        /// Opens a non-fiscal document with header. Each attempt ensures the port is open, opens
        /// the document and prints the header; on failure the operator can Abort, Retry or Ignore,
        /// and Retry repeats the whole attempt. Returns OK, or Abort or Ignore as chosen; an
        /// unexpected exception gives Abort. Any result other than OK closes the port.
        /// </summary>
        private System.Windows.Forms.DialogResult Open_NON_FiscalDocument(string DescOperazione) {
            System.Windows.Forms.DialogResult lRetDefinitiva = System.Windows.Forms.DialogResult.None;
            log.Debug("Open_NON_FiscalDocument Start DescOperazione = " + DescOperazione);
            try {
                frmProgressMessage oProgressMessage = new frmProgressMessage("Comunicazione con stampante fiscale...", 4);
                oProgressMessage.Show();
                oProgressMessage.Counter = 1;
                bool lRet = true;
                bool lLoop = true;
                try {
                    while (lLoop) {
                        oProgressMessage.Counter = 1;
                        oProgressMessage.Counter += 1;
                        if (lRet) {
                            try {
                                if (this.FiscalPrinter.IsOpen()) {
                                    lRet = true;
                                } else {
                                    lRet = this.FiscalPrinter.Open();
                                    if (lRet) {
                                        lRet = this.FiscalPrinter.CheckStatus(true);
                                    }
                                }
                            } catch (System.Exception exOpenComPort) {
                                lRet = false;
                                log.Error("OpenFiscalDocument exOpenComPort", exOpenComPort);
                            }
                        }
                        oProgressMessage.Counter += 1;
                        if (lRet) {
                            try {
                                lRet = this.FiscalPrinter.DocNonFiscaleOPEN(0L);
                            } catch (System.Exception exOpenScontrino) {
                                lRet = false;
                                log.Error("DocNonFiscaleOPEN exOpenScontrino", exOpenScontrino);
                            }
                        }
                        if (lRet) {
                            try {
                                lRet = this.FiscalPrinter.DocNonFiscaleINTESTAZIONE(0L);
                            } catch (System.Exception exOpenScontrino) {
                                lRet = false;
                                log.Error("DocNonFiscaleINTESTAZIONE exOpenScontrino", exOpenScontrino);
                            }
                        }

                        oProgressMessage.Counter += 1;
                        if (lRet) {
                            lRetDefinitiva = System.Windows.Forms.DialogResult.OK;
                            lLoop = false;
                        } else {
                            oProgressMessage.Hide();
                            // Resetting the flag makes the next attempt start again from opening
                            // the port.
                            lRet = true;
                            lRetDefinitiva = frmMessage.ShowDialog(
                                "Controllare la stampante\r\n" +
                                " Se è presente la carta.\r\n" +
                                " Se il coperchio e' chiuso.\r\n" +
                                " Se altre applicazioni hanno uno scontrino aperto." +
                                "\r\nRiprovare ?", DescOperazione, System.Windows.Forms.MessageBoxButtons.AbortRetryIgnore, System.Windows.Forms.MessageBoxIcon.Question);

                            lLoop = (lRetDefinitiva == System.Windows.Forms.DialogResult.Retry);
                            if (lLoop) {
                                oProgressMessage.Show();
                            }
                        }
                    }
                } catch (System.Exception exPrinter) {
                    frmMessage.ShowDialog(
                        "Errore imprevisto nella comunicazione con la stampante fiscale.", DescOperazione, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                    lRetDefinitiva = System.Windows.Forms.DialogResult.Abort;
                    log.Error("Open_NON_FiscalDocument exPrinter", exPrinter);
                }
                if (lRetDefinitiva != System.Windows.Forms.DialogResult.OK) {
                    try {
                        this.FiscalPrinter.CloseComPort();
                    } catch { }
                }
                log.Debug("Open_NON_FiscalDocument End DescOperazione = " + DescOperazione + " RETURN " + lRetDefinitiva.ToString());
                oProgressMessage.Close();
                oProgressMessage.Dispose();
            } catch (System.Exception exOpen_NON_FiscalDocument) {
                log.Debug("exOpen_NON_FiscalDocument ERROR", exOpen_NON_FiscalDocument);
            }
            return lRetDefinitiva;
        }

        /// <summary>
        /// Same retry loop as the non-fiscal version, but it opens a fiscal receipt. Callers treat
        /// Abort as a request to reverse the operation and Ignore as going on without a receipt.
        /// </summary>
        private System.Windows.Forms.DialogResult OpenFiscalDocument(string DescOperazione) {
            System.Windows.Forms.DialogResult lRetDefinitiva = System.Windows.Forms.DialogResult.None;
            log.Debug("OpenFiscalDocument Start DescOperazione = " + DescOperazione);
            try {
                frmProgressMessage oProgressMessage = new frmProgressMessage("Comunicazione con stampante fiscale...", 4);
                oProgressMessage.Show();
                oProgressMessage.Counter = 1;
                bool lRet = true;
                bool lLoop = true;
                try {
                    while (lLoop) {
                        oProgressMessage.Counter = 1;
                        oProgressMessage.Counter += 1;
                        if (lRet) {
                            try {
                                if (this.FiscalPrinter.IsOpen()) {
                                    lRet = true;
                                } else {
                                    lRet = this.FiscalPrinter.Open();
                                    if (lRet) {
                                        lRet = this.FiscalPrinter.CheckStatus(true);
                                    }
                                }
                            } catch (System.Exception exOpenComPort) {
                                lRet = false;
                                log.Error("OpenFiscalDocument exOpenComPort", exOpenComPort);
                            }
                        }
                        oProgressMessage.Counter += 1;
                        if (lRet) {
                            try {
                                lRet = this.FiscalPrinter.ApriScontrino(0L);
                            } catch (System.Exception exOpenScontrino) {
                                lRet = false;
                                log.Error("OpenFiscalDocument exOpenScontrino", exOpenScontrino);
                            }
                        }
                        oProgressMessage.Counter += 1;
                        if (lRet) {
                            lRetDefinitiva = System.Windows.Forms.DialogResult.OK;
                            lLoop = false;
                        } else {
                            oProgressMessage.Hide();
                            lRet = true;
                            lRetDefinitiva = frmMessage.ShowDialog(
                                "Controllare la stampante\r\n" +
                                " Se è presente la carta.\r\n" +
                                " Se il coperchio e' chiuso.\r\n" +
                                " Se altre applicazioni hanno uno scontrino aperto." +
                                "\r\nRiprovare ?", DescOperazione, System.Windows.Forms.MessageBoxButtons.AbortRetryIgnore, System.Windows.Forms.MessageBoxIcon.Question);

                            lLoop = (lRetDefinitiva == System.Windows.Forms.DialogResult.Retry);
                            if (lLoop) {
                                oProgressMessage.Show();
                            }
                        }
                    }
                } catch (System.Exception exPrinter) {
                    frmMessage.ShowDialog(
                        "Errore imprevisto nella comunicazione con la stampante fiscale.", DescOperazione, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                    lRetDefinitiva = System.Windows.Forms.DialogResult.Abort;
                    log.Error("OpenFiscalDocument exPrinter", exPrinter);
                }
                if (lRetDefinitiva != System.Windows.Forms.DialogResult.OK) {
                    try {
                        this.FiscalPrinter.CloseComPort();
                    } catch { }
                }
                log.Debug("OpenFiscalDocument End DescOperazione = " + DescOperazione + " RETURN " + lRetDefinitiva.ToString());
                oProgressMessage.Close();
                oProgressMessage.Dispose();
            } catch (System.Exception exOpenFiscalDocument) {
                log.Debug("OpenFiscalDocument ERROR", exOpenFiscalDocument);
            }
            return lRetDefinitiva;
        }

        /// <summary>
        /// Accepts the card for use: the dialog closes and the driver's UsingTessera flag is set,
        /// which only happens in use mode with a card present.
        /// </summary>
        private void btnUSE_Click(object sender, System.EventArgs e) {
            if (this.CanUseTessera && this.Tessera != null) {
                this.EndFrmSingolaTesseraActivities();
                this.CloseFrmSingolaTessera();
                clsDriverTessera.UsingTessera = true;
                clsDriverTessera.InLetturaTesseraManuale = false;
            }
        }

        /// <summary>
        /// The button hides itself first so it cannot be pressed twice. Formatting is offered only
        /// for a chip whose number is missing from the database; its result is not checked and the
        /// display is not redrawn here.
        /// </summary>
        private void ButtonOnTessera_Click(object sender, System.EventArgs e) {
            ((System.Windows.Forms.Button)sender).Enabled = false;
            ((System.Windows.Forms.Button)sender).Visible = false;
            if (this.Tessera != null && !this.Tessera.IsPresent && this.Tessera.IdTessera.Trim() != "" && clsDriverTessera.ChipReader != null) {
                if (frmMessage.ShowDialog("Formattare la tessera ?\r\nOperazione non recuperabile.", "Formattazione Tessera", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question) == System.Windows.Forms.DialogResult.Yes) {
                    this.EseguiFormattazione();
                }
            }
        }

        /// <summary>
        /// Opens the PIN dialog for an existing card with true as third argument; after
        /// initialization or sale it is opened with false.
        /// </summary>
        private void btnPIN_Click(object sender, EventArgs e) {
            if (this.Tessera != null) {
                frmPIN frmCambioPIN = new frmPIN(this.Connection, this.Tessera, true);
                frmCambioPIN.ShowDialog();
                frmCambioPIN.Close();
                frmCambioPIN.Dispose();
            }
        }

        /// <summary>
        /// Toggles the on-screen keyboard and recenters the dialog. With the keyboard shown, the
        /// expiry picker uses its drop-down and focus goes to the number field, whose focus handler
        /// records it.
        /// </summary>
        private void btnKeyboard_Click(object sender, EventArgs e) {
            this.grpKeyb.Visible = !this.grpKeyb.Visible;
            this.CenterToParent();
            if (this.grpKeyb.Visible) {
                this.dtpScadenza.ShowUpDown = false;
                this.txtNumTessera.Focus();
            } else {
                if (oBtnKeyboardPressed != null) {
                    oBtnKeyboardPressed = null;
                }
                this.dtpScadenza.ShowUpDown = true;
            }
        }

        /// <summary>
        /// The setter reacts to the control's Tag. The number field gets everything but its first
        /// character selected: "12345" gives start 1 and length 4, so "2345". The cost field gets
        /// its value's text selected. The other tags only reset nPointVendTessera. Tag.ToString
        /// requires every recorded control to have a Tag.
        /// </summary>
        private System.Windows.Forms.Control FocusControl {
            get {
                return this.oFocusControl;
            }
            set {
                this.oFocusControl = value;
                if (value != null) {
                    string cControlTag = this.oFocusControl.Tag.ToString();
                    if (cControlTag == "NUMERO_TESSERA") {
                        this.nPointVendTessera = 0;
                        if (this.txtNumTessera.Enabled && this.txtNumTessera.Text.Length > 0) {
                            this.txtNumTessera.SelectionStart = 1;
                            this.txtNumTessera.SelectionLength = this.txtNumTessera.Text.Length - 1;
                        }
                    } else if (cControlTag == "VENDITA_TESSERA") {
                        if (this.numVendita.Enabled) {
                            this.numVendita.Select(0, this.numVendita.Value.ToString().Length);
                        }
                    } else if (cControlTag == "RICARICA_TESSERA") {
                        this.nPointVendTessera = 0;
                    } else if (cControlTag == "MODALITA_PAGAMENTO") {
                        this.nPointVendTessera = 0;
                    } else if (cControlTag == "SCADENZA_TESSERA") {
                        this.nPointVendTessera = 0;
                    }
                }
            }
        }

        /// <summary>
        /// Forwards the pressed key to the focused control with SendKeys, mapping TAB, ENTER and
        /// BACKSPACE to their key codes. Other text is sent as is, so characters that SendKeys
        /// treats specially, such as + ^ % ~ ( ) { }, act as modifiers or groups rather than
        /// literals.
        /// </summary>
        private void usrKeyboardC1_ButtonPressed(string cText) {
            if (cText.ToUpper() == "TAB") {
                SendKeys.Send("{TAB}");
            } else if (cText.ToUpper() == "ENTER") {
                SendKeys.Send("{ENTER}");
            } else if (cText.ToUpper() == "BACKSPACE") {
                SendKeys.Send("{BACKSPACE}");
            } else {
                SendKeys.Send(cText);
            }
        }

        private void cmbRicarica_SelectedIndexChanged(object sender, System.EventArgs e) {
            this.RicalcolaTotaleOperazione();
        }

        /// <summary>
        /// Total = sale cost if the sale is checked, plus the recharge amount if the recharge is
        /// checked, plus the fee only for a standalone recharge. With mandatory denominations the
        /// selected combo item is parsed, and nothing selected counts as 0. Example: initialization
        /// with sale 5 and recharge 20 shows 25,00; a recharge of 20 alone with fee 0,50 shows
        /// 20,50.
        /// </summary>
        private void RicalcolaTotaleOperazione() {
            decimal nValVend = 0;
            decimal nValRic = 0;
            decimal nCostoRic = 0;
            if (this.chkVendita.Checked == true) {
                nValVend = this.numVendita.Value;
            }
            if (this.chkRicarica.Checked == true) {
                object oValTAGLI_OBBLIGATORI;
                oValTAGLI_OBBLIGATORI = clsParametroBorsellino.GetFormatedValue(clsParametroBorsellino.GetValore(this.Connection, "TAGLI_OBBLIGATORI"), clsParametroBorsellino.DefTipoFormatoDato.Logico);
                if (oValTAGLI_OBBLIGATORI != null) {
                    if (bool.Parse(oValTAGLI_OBBLIGATORI.ToString()) == true) {
                        if (this.cmbRicarica.SelectedItem != null) {
                            if (!decimal.TryParse(this.cmbRicarica.SelectedItem.ToString(), out nValRic)) {
                                nValRic = 0;
                            }
                        }
                    } else {
                        nValRic = this.numRicarica.Value;
                    }
                } else {
                    nValRic = this.numRicarica.Value;
                }
                if (this.lVenditaTessera == false && this.lInitTessera == false) {
                    nCostoRic = this.nCostoRicarica;
                }
            }
            this.lblTotOperazione.Text = (nValVend + nValRic + nCostoRic).ToString("#,##0.00") + " €";
        }

        private void numRicarica_ValueChanged(object sender, System.EventArgs e) {
            this.RicalcolaTotaleOperazione();
        }

        private void numVendita_ValueChanged(object sender, System.EventArgs e) {
            this.RicalcolaTotaleOperazione();
        }

        /// <summary>
        /// Drops every event subscription before the dialog closes; FormClosing calls
        /// RemoveHandlerEvents again, and the second pass changes nothing.
        /// </summary>
        private void EndFrmSingolaTesseraActivities() {
            try {
                this.RemoveHandlerEvents();
            } catch { }
        }

        /// <summary>
        /// Delegate used to marshal AssegnaDatiTesseraInternal to the UI thread.
        /// </summary>
        private delegate void DelegateAssegnaDatiTessera();

        /// <summary>
        /// Delegate used to pass loader rows to the UI thread through a synchronous Invoke.
        /// </summary>
        private delegate void DelegateCaptureLoaderEvent(clsLoaderMovimentiTessera oLoader, string Message, DataRow NewRow);

        /// <summary>
        /// Delegate used to show chip reader progress on the UI thread.
        /// </summary>
        private delegate void DelegateCatturaEventoChipReader(string Message, int Counter, int MaxCounter);

        /// <summary>
        /// Container for components such as the tooltip, disposed with the form.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Disposes the component container; the backdrop form is closed and disposed in
        /// FormClosing instead.
        /// </summary>
        protected override void Dispose(bool disposing) {
            if (disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds the controls: the top panel of operation buttons beside the card display and help
        /// label, and below it the operation group, the on-screen keyboard group and the movement
        /// grid with its progress bar. Most of these start disabled or hidden until
        /// AssegnaDatiTessera and the Prepara* methods switch them on. The Tags set here are the
        /// values FocusControl switches on.
        /// </summary>
        private void InitializeComponent() {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmSingolaTessera));
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            this.pnlButtonsTOP = new System.Windows.Forms.Panel();
            this.btnDettagli = new System.Windows.Forms.Button();
            this.btnPIN = new System.Windows.Forms.Button();
            this.btnPrint = new System.Windows.Forms.Button();
            this.btnEnableDisable = new System.Windows.Forms.Button();
            this.btnExit = new System.Windows.Forms.Button();
            this.btnUSE = new System.Windows.Forms.Button();
            this.btnSTORNO = new System.Windows.Forms.Button();
            this.btnTRANSFERT = new System.Windows.Forms.Button();
            this.btnRICARICA = new System.Windows.Forms.Button();
            this.btnVENDITA = new System.Windows.Forms.Button();
            this.btnINIT = new System.Windows.Forms.Button();
            this.grpOperazioni = new System.Windows.Forms.GroupBox();
            this.lblDescCostoRicarica = new System.Windows.Forms.Label();
            this.lblCostoRicarica = new System.Windows.Forms.Label();
            this.lblTotOperazione = new System.Windows.Forms.Label();
            this.lblDescTotOperazione = new System.Windows.Forms.Label();
            this.btnKeyboard = new System.Windows.Forms.Button();
            this.lblModPag = new System.Windows.Forms.Label();
            this.cmbModPag = new System.Windows.Forms.ComboBox();
            this.chkRicarica = new System.Windows.Forms.CheckBox();
            this.cmbRicarica = new System.Windows.Forms.ComboBox();
            this.chkVendita = new System.Windows.Forms.CheckBox();
            this.numVendita = new System.Windows.Forms.NumericUpDown();
            this.numRicarica = new System.Windows.Forms.NumericUpDown();
            this.btnABORT = new System.Windows.Forms.Button();
            this.btnSAVE = new System.Windows.Forms.Button();
            this.numSaldo = new System.Windows.Forms.NumericUpDown();
            this.dtpScadenza = new System.Windows.Forms.DateTimePicker();
            this.lblSaldo = new System.Windows.Forms.Label();
            this.txtNumTessera = new System.Windows.Forms.TextBox();
            this.lblNumTessera = new System.Windows.Forms.Label();
            this.lblScadenza = new System.Windows.Forms.Label();
            this.pnlDetailsOperation = new System.Windows.Forms.Panel();
            this.grpHistory = new System.Windows.Forms.GroupBox();
            this.dgvMov = new System.Windows.Forms.DataGridView();
            this.pnlDiv = new System.Windows.Forms.Panel();
            this.progBarLoader = new System.Windows.Forms.ProgressBar();
            this.grpKeyb = new System.Windows.Forms.GroupBox();
            this.lblHelp = new System.Windows.Forms.Label();
            this.pnlMain = new System.Windows.Forms.Panel();
            this.usrNumTessera = new usrNumTessera();
            this.toolTipMessages = new System.Windows.Forms.ToolTip(this.components);
            this.printPreviewDialog = new System.Windows.Forms.PrintPreviewDialog();
            this.usrKeyboardC1 = new usrKeyboardC();
            this.pnlButtonsTOP.SuspendLayout();
            this.grpOperazioni.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numVendita)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.numRicarica)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.numSaldo)).BeginInit();
            this.pnlDetailsOperation.SuspendLayout();
            this.grpHistory.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvMov)).BeginInit();
            this.grpKeyb.SuspendLayout();
            this.pnlMain.SuspendLayout();
            this.SuspendLayout();
            // 
            // pnlButtonsTOP
            // 
            this.pnlButtonsTOP.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.pnlButtonsTOP.Controls.Add(this.btnDettagli);
            this.pnlButtonsTOP.Controls.Add(this.btnPIN);
            this.pnlButtonsTOP.Controls.Add(this.btnPrint);
            this.pnlButtonsTOP.Controls.Add(this.btnEnableDisable);
            this.pnlButtonsTOP.Controls.Add(this.btnExit);
            this.pnlButtonsTOP.Controls.Add(this.btnUSE);
            this.pnlButtonsTOP.Controls.Add(this.btnSTORNO);
            this.pnlButtonsTOP.Controls.Add(this.btnTRANSFERT);
            this.pnlButtonsTOP.Controls.Add(this.btnRICARICA);
            this.pnlButtonsTOP.Controls.Add(this.btnVENDITA);
            this.pnlButtonsTOP.Controls.Add(this.btnINIT);
            this.pnlButtonsTOP.Location = new System.Drawing.Point(259, 3);
            this.pnlButtonsTOP.Name = "pnlButtonsTOP";
            this.pnlButtonsTOP.Size = new System.Drawing.Size(445, 286);
            this.pnlButtonsTOP.TabIndex = 2;
            // 
            // btnDettagli
            // 
            this.btnDettagli.BackColor = System.Drawing.SystemColors.Control;
            this.btnDettagli.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnDettagli.Image = ((System.Drawing.Image)(resources.GetObject("btnDettagli.Image")));
            this.btnDettagli.Location = new System.Drawing.Point(366, 95);
            this.btnDettagli.Name = "btnDettagli";
            this.btnDettagli.Size = new System.Drawing.Size(67, 88);
            this.btnDettagli.TabIndex = 6;
            this.btnDettagli.Text = "Dettagli";
            this.btnDettagli.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.btnDettagli.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            this.toolTipMessages.SetToolTip(this.btnDettagli, "Reports Relativi alla tessera");
            this.btnDettagli.UseVisualStyleBackColor = true;
            this.btnDettagli.Click += new System.EventHandler(this.btnDettagli_Click);
            // 
            // btnPIN
            // 
            this.btnPIN.Enabled = false;
            this.btnPIN.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnPIN.Image = ((System.Drawing.Image)(resources.GetObject("btnPIN.Image")));
            this.btnPIN.Location = new System.Drawing.Point(368, 186);
            this.btnPIN.Name = "btnPIN";
            this.btnPIN.Size = new System.Drawing.Size(65, 88);
            this.btnPIN.TabIndex = 10;
            this.btnPIN.Text = "PIN";
            this.btnPIN.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.btnPIN.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            this.toolTipMessages.SetToolTip(this.btnPIN, "Verifica/Cambio PIN");
            this.btnPIN.UseVisualStyleBackColor = true;
            this.btnPIN.Click += new System.EventHandler(this.btnPIN_Click);
            // 
            // btnPrint
            // 
            this.btnPrint.BackColor = System.Drawing.SystemColors.Control;
            this.btnPrint.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnPrint.Image = ((System.Drawing.Image)(resources.GetObject("btnPrint.Image")));
            this.btnPrint.Location = new System.Drawing.Point(294, 95);
            this.btnPrint.Name = "btnPrint";
            this.btnPrint.Size = new System.Drawing.Size(70, 88);
            this.btnPrint.TabIndex = 5;
            this.btnPrint.Text = "Report";
            this.btnPrint.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.btnPrint.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            this.toolTipMessages.SetToolTip(this.btnPrint, "Reports Relativi alla tessera");
            this.btnPrint.UseVisualStyleBackColor = true;
            this.btnPrint.Click += new System.EventHandler(this.btnPrint_Click);
            // 
            // btnEnableDisable
            // 
            this.btnEnableDisable.BackColor = System.Drawing.SystemColors.Control;
            this.btnEnableDisable.Enabled = false;
            this.btnEnableDisable.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnEnableDisable.Image = ((System.Drawing.Image)(resources.GetObject("btnEnableDisable.Image")));
            this.btnEnableDisable.Location = new System.Drawing.Point(294, 186);
            this.btnEnableDisable.Name = "btnEnableDisable";
            this.btnEnableDisable.Size = new System.Drawing.Size(70, 88);
            this.btnEnableDisable.TabIndex = 9;
            this.btnEnableDisable.Text = "Disabilita";
            this.btnEnableDisable.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.btnEnableDisable.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            this.toolTipMessages.SetToolTip(this.btnEnableDisable, "Abilita/Disabilita Tessera");
            this.btnEnableDisable.UseVisualStyleBackColor = true;
            this.btnEnableDisable.Click += new System.EventHandler(this.btnEnableDisable_Click);
            // 
            // btnExit
            // 
            this.btnExit.BackColor = System.Drawing.SystemColors.Control;
            this.btnExit.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnExit.Image = ((System.Drawing.Image)(resources.GetObject("btnExit.Image")));
            this.btnExit.Location = new System.Drawing.Point(294, 4);
            this.btnExit.Name = "btnExit";
            this.btnExit.Size = new System.Drawing.Size(139, 88);
            this.btnExit.TabIndex = 2;
            this.btnExit.Text = "Chiudi";
            this.btnExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.btnExit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            this.toolTipMessages.SetToolTip(this.btnExit, "Chiudi Maschera Tessera");
            this.btnExit.UseVisualStyleBackColor = true;
            this.btnExit.Click += new System.EventHandler(this.btnExit_Click);
            // 
            // btnUSE
            // 
            this.btnUSE.BackColor = System.Drawing.SystemColors.Control;
            this.btnUSE.Enabled = false;
            this.btnUSE.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnUSE.Image = ((System.Drawing.Image)(resources.GetObject("btnUSE.Image")));
            this.btnUSE.Location = new System.Drawing.Point(8, 4);
            this.btnUSE.Name = "btnUSE";
            this.btnUSE.Size = new System.Drawing.Size(140, 88);
            this.btnUSE.TabIndex = 0;
            this.btnUSE.Text = "Utilizzo";
            this.btnUSE.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.btnUSE.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            this.toolTipMessages.SetToolTip(this.btnUSE, "Utilizzo Tessera");
            this.btnUSE.UseVisualStyleBackColor = true;
            this.btnUSE.Click += new System.EventHandler(this.btnUSE_Click);
            // 
            // btnSTORNO
            // 
            this.btnSTORNO.BackColor = System.Drawing.SystemColors.Control;
            this.btnSTORNO.Enabled = false;
            this.btnSTORNO.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnSTORNO.Image = ((System.Drawing.Image)(resources.GetObject("btnSTORNO.Image")));
            this.btnSTORNO.Location = new System.Drawing.Point(8, 186);
            this.btnSTORNO.Name = "btnSTORNO";
            this.btnSTORNO.Size = new System.Drawing.Size(140, 88);
            this.btnSTORNO.TabIndex = 7;
            this.btnSTORNO.Text = "Storno";
            this.btnSTORNO.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.btnSTORNO.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            this.toolTipMessages.SetToolTip(this.btnSTORNO, "Storno Operazioni di Ricarica/Utilizzo");
            this.btnSTORNO.UseVisualStyleBackColor = true;
            this.btnSTORNO.Click += new System.EventHandler(this.btnSTORNO_Click);
            // 
            // btnTRANSFERT
            // 
            this.btnTRANSFERT.BackColor = System.Drawing.SystemColors.Control;
            this.btnTRANSFERT.Enabled = false;
            this.btnTRANSFERT.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnTRANSFERT.Image = ((System.Drawing.Image)(resources.GetObject("btnTRANSFERT.Image")));
            this.btnTRANSFERT.Location = new System.Drawing.Point(151, 186);
            this.btnTRANSFERT.Name = "btnTRANSFERT";
            this.btnTRANSFERT.Size = new System.Drawing.Size(140, 88);
            this.btnTRANSFERT.TabIndex = 8;
            this.btnTRANSFERT.Text = "Trasferimento";
            this.btnTRANSFERT.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.btnTRANSFERT.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            this.toolTipMessages.SetToolTip(this.btnTRANSFERT, "Trasferimneto Credito da una tessera all'altra");
            this.btnTRANSFERT.UseVisualStyleBackColor = true;
            this.btnTRANSFERT.Click += new System.EventHandler(this.btnTRANSFERT_Click);
            // 
            // btnRICARICA
            // 
            this.btnRICARICA.BackColor = System.Drawing.SystemColors.Control;
            this.btnRICARICA.Enabled = false;
            this.btnRICARICA.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnRICARICA.Image = ((System.Drawing.Image)(resources.GetObject("btnRICARICA.Image")));
            this.btnRICARICA.Location = new System.Drawing.Point(8, 95);
            this.btnRICARICA.Name = "btnRICARICA";
            this.btnRICARICA.Size = new System.Drawing.Size(140, 88);
            this.btnRICARICA.TabIndex = 3;
            this.btnRICARICA.Text = "Ricarica";
            this.btnRICARICA.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.btnRICARICA.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            this.toolTipMessages.SetToolTip(this.btnRICARICA, "Ricarica Tessera");
            this.btnRICARICA.UseVisualStyleBackColor = true;
            this.btnRICARICA.Click += new System.EventHandler(this.btnRICARICA_Click);
            // 
            // btnVENDITA
            // 
            this.btnVENDITA.BackColor = System.Drawing.SystemColors.Control;
            this.btnVENDITA.Enabled = false;
            this.btnVENDITA.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnVENDITA.Image = ((System.Drawing.Image)(resources.GetObject("btnVENDITA.Image")));
            this.btnVENDITA.Location = new System.Drawing.Point(151, 95);
            this.btnVENDITA.Name = "btnVENDITA";
            this.btnVENDITA.Size = new System.Drawing.Size(140, 88);
            this.btnVENDITA.TabIndex = 4;
            this.btnVENDITA.Text = "Vendita";
            this.btnVENDITA.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.btnVENDITA.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            this.toolTipMessages.SetToolTip(this.btnVENDITA, "Vendita Tessera Inizializzata");
            this.btnVENDITA.UseVisualStyleBackColor = true;
            this.btnVENDITA.Click += new System.EventHandler(this.btnVENDITA_Click);
            // 
            // btnINIT
            // 
            this.btnINIT.BackColor = System.Drawing.SystemColors.Control;
            this.btnINIT.Enabled = false;
            this.btnINIT.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnINIT.Image = ((System.Drawing.Image)(resources.GetObject("btnINIT.Image")));
            this.btnINIT.Location = new System.Drawing.Point(151, 4);
            this.btnINIT.Name = "btnINIT";
            this.btnINIT.Size = new System.Drawing.Size(140, 88);
            this.btnINIT.TabIndex = 1;
            this.btnINIT.Text = "Inizializzazione";
            this.btnINIT.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.btnINIT.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            this.toolTipMessages.SetToolTip(this.btnINIT, "Inizializzazione Tessera (contestualmente a Vendita e Ricarica)");
            this.btnINIT.UseVisualStyleBackColor = true;
            this.btnINIT.Click += new System.EventHandler(this.btnINIT_Click);
            // 
            // grpOperazioni
            // 
            this.grpOperazioni.Controls.Add(this.lblDescCostoRicarica);
            this.grpOperazioni.Controls.Add(this.lblCostoRicarica);
            this.grpOperazioni.Controls.Add(this.lblTotOperazione);
            this.grpOperazioni.Controls.Add(this.lblDescTotOperazione);
            this.grpOperazioni.Controls.Add(this.btnKeyboard);
            this.grpOperazioni.Controls.Add(this.lblModPag);
            this.grpOperazioni.Controls.Add(this.cmbModPag);
            this.grpOperazioni.Controls.Add(this.chkRicarica);
            this.grpOperazioni.Controls.Add(this.cmbRicarica);
            this.grpOperazioni.Controls.Add(this.chkVendita);
            this.grpOperazioni.Controls.Add(this.numVendita);
            this.grpOperazioni.Controls.Add(this.numRicarica);
            this.grpOperazioni.Controls.Add(this.btnABORT);
            this.grpOperazioni.Controls.Add(this.btnSAVE);
            this.grpOperazioni.Controls.Add(this.numSaldo);
            this.grpOperazioni.Controls.Add(this.dtpScadenza);
            this.grpOperazioni.Controls.Add(this.lblSaldo);
            this.grpOperazioni.Controls.Add(this.txtNumTessera);
            this.grpOperazioni.Controls.Add(this.lblNumTessera);
            this.grpOperazioni.Controls.Add(this.lblScadenza);
            this.grpOperazioni.Dock = System.Windows.Forms.DockStyle.Top;
            this.grpOperazioni.Enabled = false;
            this.grpOperazioni.ForeColor = System.Drawing.Color.Black;
            this.grpOperazioni.Location = new System.Drawing.Point(6, 6);
            this.grpOperazioni.Name = "grpOperazioni";
            this.grpOperazioni.Size = new System.Drawing.Size(694, 149);
            this.grpOperazioni.TabIndex = 0;
            this.grpOperazioni.TabStop = false;
            this.grpOperazioni.Text = "Operazioni Tessera";
            this.grpOperazioni.Visible = false;
            // 
            // lblDescCostoRicarica
            // 
            this.lblDescCostoRicarica.AutoSize = true;
            this.lblDescCostoRicarica.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblDescCostoRicarica.Location = new System.Drawing.Point(403, 77);
            this.lblDescCostoRicarica.Name = "lblDescCostoRicarica";
            this.lblDescCostoRicarica.Size = new System.Drawing.Size(93, 14);
            this.lblDescCostoRicarica.TabIndex = 18;
            this.lblDescCostoRicarica.Text = "Costo Ricarica";
            // 
            // lblCostoRicarica
            // 
            this.lblCostoRicarica.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblCostoRicarica.Location = new System.Drawing.Point(489, 77);
            this.lblCostoRicarica.Name = "lblCostoRicarica";
            this.lblCostoRicarica.Size = new System.Drawing.Size(110, 17);
            this.lblCostoRicarica.TabIndex = 17;
            this.lblCostoRicarica.Text = "+ 0,00 €";
            this.lblCostoRicarica.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // lblTotOperazione
            // 
            this.lblTotOperazione.Font = new System.Drawing.Font("Tahoma", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblTotOperazione.ForeColor = System.Drawing.Color.Black;
            this.lblTotOperazione.Location = new System.Drawing.Point(439, 124);
            this.lblTotOperazione.Name = "lblTotOperazione";
            this.lblTotOperazione.Size = new System.Drawing.Size(160, 19);
            this.lblTotOperazione.TabIndex = 16;
            this.lblTotOperazione.Text = "0,00 €";
            this.lblTotOperazione.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // lblDescTotOperazione
            // 
            this.lblDescTotOperazione.AutoSize = true;
            this.lblDescTotOperazione.Font = new System.Drawing.Font("Tahoma", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblDescTotOperazione.Location = new System.Drawing.Point(273, 124);
            this.lblDescTotOperazione.Name = "lblDescTotOperazione";
            this.lblDescTotOperazione.Size = new System.Drawing.Size(160, 19);
            this.lblDescTotOperazione.TabIndex = 15;
            this.lblDescTotOperazione.Text = "Totale Operazione";
            // 
            // btnKeyboard
            // 
            this.btnKeyboard.Location = new System.Drawing.Point(322, 21);
            this.btnKeyboard.Name = "btnKeyboard";
            this.btnKeyboard.Size = new System.Drawing.Size(62, 55);
            this.btnKeyboard.TabIndex = 14;
            this.btnKeyboard.Text = "ABC...";
            this.btnKeyboard.UseVisualStyleBackColor = true;
            this.btnKeyboard.Click += new System.EventHandler(this.btnKeyboard_Click);
            // 
            // lblModPag
            // 
            this.lblModPag.AutoSize = true;
            this.lblModPag.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblModPag.Location = new System.Drawing.Point(403, 101);
            this.lblModPag.Name = "lblModPag";
            this.lblModPag.Size = new System.Drawing.Size(83, 14);
            this.lblModPag.TabIndex = 11;
            this.lblModPag.Text = "Mod.Pagam.";
            // 
            // cmbModPag
            // 
            this.cmbModPag.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbModPag.FormattingEnabled = true;
            this.cmbModPag.Location = new System.Drawing.Point(489, 97);
            this.cmbModPag.Name = "cmbModPag";
            this.cmbModPag.Size = new System.Drawing.Size(110, 24);
            this.cmbModPag.TabIndex = 12;
            this.cmbModPag.Tag = "MODALITA_PAGAMENTO";
            this.toolTipMessages.SetToolTip(this.cmbModPag, "Costo di Ricarica");
            // 
            // chkRicarica
            // 
            this.chkRicarica.AutoSize = true;
            this.chkRicarica.Location = new System.Drawing.Point(404, 51);
            this.chkRicarica.Name = "chkRicarica";
            this.chkRicarica.Size = new System.Drawing.Size(78, 20);
            this.chkRicarica.TabIndex = 9;
            this.chkRicarica.Text = "Ricarica";
            this.toolTipMessages.SetToolTip(this.chkRicarica, "Opzione Ricarica");
            this.chkRicarica.UseVisualStyleBackColor = true;
            this.chkRicarica.CheckedChanged += new System.EventHandler(this.chkRicarica_CheckedChanged);
            // 
            // cmbRicarica
            // 
            this.cmbRicarica.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbRicarica.FormattingEnabled = true;
            this.cmbRicarica.Location = new System.Drawing.Point(489, 50);
            this.cmbRicarica.Name = "cmbRicarica";
            this.cmbRicarica.Size = new System.Drawing.Size(110, 24);
            this.cmbRicarica.TabIndex = 10;
            this.cmbRicarica.Tag = "RICARICA_TESSERA";
            this.toolTipMessages.SetToolTip(this.cmbRicarica, "Costo di Ricarica");
            this.cmbRicarica.SelectedIndexChanged += new System.EventHandler(this.cmbRicarica_SelectedIndexChanged);
            // 
            // chkVendita
            // 
            this.chkVendita.AutoSize = true;
            this.chkVendita.Location = new System.Drawing.Point(404, 22);
            this.chkVendita.Name = "chkVendita";
            this.chkVendita.Size = new System.Drawing.Size(77, 20);
            this.chkVendita.TabIndex = 7;
            this.chkVendita.Text = "Vendita";
            this.toolTipMessages.SetToolTip(this.chkVendita, "Opzione di Vendita");
            this.chkVendita.UseVisualStyleBackColor = true;
            this.chkVendita.CheckedChanged += new System.EventHandler(this.chkVendita_CheckedChanged);
            // 
            // numVendita
            // 
            this.numVendita.DecimalPlaces = 2;
            this.numVendita.Location = new System.Drawing.Point(489, 21);
            this.numVendita.Maximum = new decimal(new int[] {
            1410065407,
            2,
            0,
            0});
            this.numVendita.Name = "numVendita";
            this.numVendita.Size = new System.Drawing.Size(110, 23);
            this.numVendita.TabIndex = 8;
            this.numVendita.Tag = "VENDITA_TESSERA";
            this.numVendita.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.toolTipMessages.SetToolTip(this.numVendita, "Costo Vendita Tessera");
            this.numVendita.ValueChanged += new System.EventHandler(this.numVendita_ValueChanged);
            // 
            // numRicarica
            // 
            this.numRicarica.DecimalPlaces = 2;
            this.numRicarica.Location = new System.Drawing.Point(489, 50);
            this.numRicarica.Maximum = new decimal(new int[] {
            1410065407,
            2,
            0,
            0});
            this.numRicarica.Name = "numRicarica";
            this.numRicarica.Size = new System.Drawing.Size(110, 23);
            this.numRicarica.TabIndex = 10;
            this.numRicarica.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.numRicarica.ValueChanged += new System.EventHandler(this.numRicarica_ValueChanged);
            // 
            // btnABORT
            // 
            this.btnABORT.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnABORT.Image = ((System.Drawing.Image)(resources.GetObject("btnABORT.Image")));
            this.btnABORT.Location = new System.Drawing.Point(6, 22);
            this.btnABORT.Name = "btnABORT";
            this.btnABORT.Size = new System.Drawing.Size(95, 121);
            this.btnABORT.TabIndex = 0;
            this.btnABORT.Text = "Abbandona";
            this.btnABORT.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.btnABORT.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            this.toolTipMessages.SetToolTip(this.btnABORT, "Abbandona Operazione");
            this.btnABORT.UseVisualStyleBackColor = true;
            this.btnABORT.Click += new System.EventHandler(this.btnABORT_Click);
            // 
            // btnSAVE
            // 
            this.btnSAVE.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnSAVE.Image = ((System.Drawing.Image)(resources.GetObject("btnSAVE.Image")));
            this.btnSAVE.Location = new System.Drawing.Point(605, 22);
            this.btnSAVE.Name = "btnSAVE";
            this.btnSAVE.Size = new System.Drawing.Size(83, 121);
            this.btnSAVE.TabIndex = 13;
            this.btnSAVE.Text = "Conferma";
            this.btnSAVE.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.btnSAVE.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            this.toolTipMessages.SetToolTip(this.btnSAVE, "Conferma Operazione");
            this.btnSAVE.UseVisualStyleBackColor = true;
            this.btnSAVE.Click += new System.EventHandler(this.btnSAVE_Click);
            // 
            // numSaldo
            // 
            this.numSaldo.DecimalPlaces = 2;
            this.numSaldo.Location = new System.Drawing.Point(168, 52);
            this.numSaldo.Maximum = new decimal(new int[] {
            1410065407,
            2,
            0,
            0});
            this.numSaldo.Name = "numSaldo";
            this.numSaldo.Size = new System.Drawing.Size(139, 23);
            this.numSaldo.TabIndex = 4;
            this.numSaldo.Tag = "SALDO_TESSERA";
            this.numSaldo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.toolTipMessages.SetToolTip(this.numSaldo, "Saldo Tessera");
            // 
            // dtpScadenza
            // 
            this.dtpScadenza.CustomFormat = "dddd dd MMMM yyyy";
            this.dtpScadenza.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.dtpScadenza.Location = new System.Drawing.Point(168, 82);
            this.dtpScadenza.Name = "dtpScadenza";
            this.dtpScadenza.ShowUpDown = true;
            this.dtpScadenza.Size = new System.Drawing.Size(217, 23);
            this.dtpScadenza.TabIndex = 6;
            this.dtpScadenza.Tag = "DATA_SCADENZA";
            this.toolTipMessages.SetToolTip(this.dtpScadenza, "Scadenza Tessera");
            this.dtpScadenza.Value = new System.DateTime(2010, 11, 30, 0, 0, 0, 0);
            // 
            // lblSaldo
            // 
            this.lblSaldo.AutoSize = true;
            this.lblSaldo.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblSaldo.Location = new System.Drawing.Point(105, 56);
            this.lblSaldo.Name = "lblSaldo";
            this.lblSaldo.Size = new System.Drawing.Size(41, 14);
            this.lblSaldo.TabIndex = 3;
            this.lblSaldo.Text = "Saldo";
            // 
            // txtNumTessera
            // 
            this.txtNumTessera.ForeColor = System.Drawing.Color.Black;
            this.txtNumTessera.Location = new System.Drawing.Point(168, 21);
            this.txtNumTessera.Name = "txtNumTessera";
            this.txtNumTessera.Size = new System.Drawing.Size(139, 23);
            this.txtNumTessera.TabIndex = 2;
            this.txtNumTessera.Tag = "NUMERO_TESSERA";
            this.toolTipMessages.SetToolTip(this.txtNumTessera, "Numero Tessera");
            // 
            // lblNumTessera
            // 
            this.lblNumTessera.AutoSize = true;
            this.lblNumTessera.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblNumTessera.Location = new System.Drawing.Point(105, 26);
            this.lblNumTessera.Name = "lblNumTessera";
            this.lblNumTessera.Size = new System.Drawing.Size(54, 14);
            this.lblNumTessera.TabIndex = 1;
            this.lblNumTessera.Text = "Numero";
            // 
            // lblScadenza
            // 
            this.lblScadenza.AutoSize = true;
            this.lblScadenza.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblScadenza.Location = new System.Drawing.Point(105, 87);
            this.lblScadenza.Name = "lblScadenza";
            this.lblScadenza.Size = new System.Drawing.Size(64, 14);
            this.lblScadenza.TabIndex = 5;
            this.lblScadenza.Text = "Scadenza";
            // 
            // pnlDetailsOperation
            // 
            this.pnlDetailsOperation.Controls.Add(this.grpHistory);
            this.pnlDetailsOperation.Controls.Add(this.grpKeyb);
            this.pnlDetailsOperation.Controls.Add(this.grpOperazioni);
            this.pnlDetailsOperation.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlDetailsOperation.Location = new System.Drawing.Point(0, 296);
            this.pnlDetailsOperation.Name = "pnlDetailsOperation";
            this.pnlDetailsOperation.Padding = new System.Windows.Forms.Padding(6);
            this.pnlDetailsOperation.Size = new System.Drawing.Size(706, 467);
            this.pnlDetailsOperation.TabIndex = 1;
            // 
            // grpHistory
            // 
            this.grpHistory.Controls.Add(this.dgvMov);
            this.grpHistory.Controls.Add(this.pnlDiv);
            this.grpHistory.Controls.Add(this.progBarLoader);
            this.grpHistory.Dock = System.Windows.Forms.DockStyle.Fill;
            this.grpHistory.ForeColor = System.Drawing.Color.Black;
            this.grpHistory.Location = new System.Drawing.Point(6, 360);
            this.grpHistory.Name = "grpHistory";
            this.grpHistory.Size = new System.Drawing.Size(694, 101);
            this.grpHistory.TabIndex = 1;
            this.grpHistory.TabStop = false;
            this.grpHistory.Text = "Movimentazioni Tessera";
            this.grpHistory.Visible = false;
            // 
            // dgvMov
            // 
            this.dgvMov.AllowUserToAddRows = false;
            this.dgvMov.AllowUserToDeleteRows = false;
            this.dgvMov.AllowUserToResizeColumns = false;
            this.dgvMov.AllowUserToResizeRows = false;
            dataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(224)))), ((int)(((byte)(224)))));
            dataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black;
            this.dgvMov.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle1;
            this.dgvMov.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvMov.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dgvMov.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically;
            this.dgvMov.Location = new System.Drawing.Point(3, 19);
            this.dgvMov.MultiSelect = false;
            this.dgvMov.Name = "dgvMov";
            this.dgvMov.RowHeadersVisible = false;
            this.dgvMov.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dgvMov.Size = new System.Drawing.Size(688, 48);
            this.dgvMov.TabIndex = 0;
            this.toolTipMessages.SetToolTip(this.dgvMov, "Movimenti della tessera dal più recente");
            // 
            // pnlDiv
            // 
            this.pnlDiv.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pnlDiv.Location = new System.Drawing.Point(3, 67);
            this.pnlDiv.Name = "pnlDiv";
            this.pnlDiv.Size = new System.Drawing.Size(688, 3);
            this.pnlDiv.TabIndex = 2;
            // 
            // progBarLoader
            // 
            this.progBarLoader.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.progBarLoader.Location = new System.Drawing.Point(3, 70);
            this.progBarLoader.Name = "progBarLoader";
            this.progBarLoader.Size = new System.Drawing.Size(688, 28);
            this.progBarLoader.TabIndex = 1;
            // 
            // grpKeyb
            // 
            this.grpKeyb.Controls.Add(this.usrKeyboardC1);
            this.grpKeyb.Dock = System.Windows.Forms.DockStyle.Top;
            this.grpKeyb.Location = new System.Drawing.Point(6, 155);
            this.grpKeyb.Name = "grpKeyb";
            this.grpKeyb.Size = new System.Drawing.Size(694, 205);
            this.grpKeyb.TabIndex = 5;
            this.grpKeyb.TabStop = false;
            this.grpKeyb.Visible = false;
            // 
            // lblHelp
            // 
            this.lblHelp.BackColor = System.Drawing.Color.WhiteSmoke;
            this.lblHelp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lblHelp.Location = new System.Drawing.Point(3, 164);
            this.lblHelp.Name = "lblHelp";
            this.lblHelp.Size = new System.Drawing.Size(250, 125);
            this.lblHelp.TabIndex = 1;
            this.lblHelp.Text = "Informazioni";
            // 
            // pnlMain
            // 
            this.pnlMain.Controls.Add(this.usrNumTessera);
            this.pnlMain.Controls.Add(this.lblHelp);
            this.pnlMain.Controls.Add(this.pnlButtonsTOP);
            this.pnlMain.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlMain.Location = new System.Drawing.Point(0, 0);
            this.pnlMain.Name = "pnlMain";
            this.pnlMain.Size = new System.Drawing.Size(706, 296);
            this.pnlMain.TabIndex = 0;
            // 
            // usrNumTessera
            // 
            this.usrNumTessera.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(95)))), ((int)(((byte)(95)))), ((int)(((byte)(95)))));
            this.usrNumTessera.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("usrNumTessera.BackgroundImage")));
            this.usrNumTessera.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.usrNumTessera.Location = new System.Drawing.Point(3, 3);
            this.usrNumTessera.Name = "usrNumTessera";
            this.usrNumTessera.Size = new System.Drawing.Size(250, 158);
            this.usrNumTessera.TabIndex = 0;
            this.toolTipMessages.SetToolTip(this.usrNumTessera, "Tessera Inserita");
            // 
            // printPreviewDialog
            // 
            this.printPreviewDialog.AutoScrollMargin = new System.Drawing.Size(0, 0);
            this.printPreviewDialog.AutoScrollMinSize = new System.Drawing.Size(0, 0);
            this.printPreviewDialog.ClientSize = new System.Drawing.Size(400, 300);
            this.printPreviewDialog.Enabled = true;
            this.printPreviewDialog.Icon = ((System.Drawing.Icon)(resources.GetObject("printPreviewDialog.Icon")));
            this.printPreviewDialog.Name = "printPreviewDialog";
            this.printPreviewDialog.Visible = false;
            // 
            // usrKeyboardC1
            // 
            this.usrKeyboardC1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.usrKeyboardC1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.usrKeyboardC1.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.usrKeyboardC1.Location = new System.Drawing.Point(3, 19);
            this.usrKeyboardC1.Margin = new System.Windows.Forms.Padding(4);
            this.usrKeyboardC1.MaximumSize = new System.Drawing.Size(691, 184);
            this.usrKeyboardC1.MinimumSize = new System.Drawing.Size(691, 184);
            this.usrKeyboardC1.Name = "usrKeyboardC1";
            this.usrKeyboardC1.ButtonPressed += new usrKeyboardC.DButtonPressed(this.usrKeyboardC1_ButtonPressed);
            this.usrKeyboardC1.Size = new System.Drawing.Size(691, 184);
            this.usrKeyboardC1.TabIndex = 0;
            this.usrKeyboardC1.TabStop = false;
            // 
            // frmSingolaTessera
            // 
            this.ClientSize = new System.Drawing.Size(706, 763);
            this.ControlBox = false;
            this.Controls.Add(this.pnlDetailsOperation);
            this.Controls.Add(this.pnlMain);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.Name = "frmSingolaTessera";
            this.Text = "Tessera Borsellino";
            this.pnlButtonsTOP.ResumeLayout(false);
            this.grpOperazioni.ResumeLayout(false);
            this.grpOperazioni.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numVendita)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.numRicarica)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.numSaldo)).EndInit();
            this.pnlDetailsOperation.ResumeLayout(false);
            this.grpHistory.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dgvMov)).EndInit();
            this.grpKeyb.ResumeLayout(false);
            this.pnlMain.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        /// <summary>
        /// Top row of operation buttons; disabled while an operation panel is open and re-enabled
        /// by the redraw.
        /// </summary>
        private System.Windows.Forms.Panel pnlButtonsTOP;
        private System.Windows.Forms.Button btnExit;
        private System.Windows.Forms.Button btnRICARICA;
        private System.Windows.Forms.Button btnVENDITA;
        private System.Windows.Forms.Button btnINIT;
        /// <summary>
        /// Operation input panel, shown only between a Prepara* call and the save, the abort or the
        /// next redraw.
        /// </summary>
        private System.Windows.Forms.GroupBox grpOperazioni;
        private System.Windows.Forms.Label lblSaldo;
        /// <summary>
        /// Card number input, editable only during initialization, with its maximum length taken
        /// from nLenNumTessera.
        /// </summary>
        private System.Windows.Forms.TextBox txtNumTessera;
        private System.Windows.Forms.Label lblNumTessera;
        /// <summary>
        /// Expiry input; its minimum date and editability are set by ImpostaScadenza.
        /// </summary>
        private System.Windows.Forms.DateTimePicker dtpScadenza;
        private System.Windows.Forms.Label lblScadenza;
        /// <summary>
        /// Shows, locked, the balance carried over from a previous card, or 0.
        /// </summary>
        private System.Windows.Forms.NumericUpDown numSaldo;
        private System.Windows.Forms.Button btnTRANSFERT;
        private System.Windows.Forms.Button btnSTORNO;
        private System.Windows.Forms.Button btnUSE;
        /// <summary>
        /// Card display control showing number, status caption, expiry and balance, with the format
        /// button.
        /// </summary>
        private usrNumTessera usrNumTessera;
        private System.Windows.Forms.Button btnSAVE;
        private System.Windows.Forms.Button btnABORT;
        private System.Windows.Forms.Panel pnlDetailsOperation;
        /// <summary>
        /// Free recharge amount; it shares its position with cmbRicarica and only one of the two is
        /// visible.
        /// </summary>
        private System.Windows.Forms.NumericUpDown numRicarica;
        /// <summary>
        /// Sale cost in initialization and sale; in a standalone recharge it shows the fee.
        /// </summary>
        private System.Windows.Forms.NumericUpDown numVendita;
        private System.Windows.Forms.CheckBox chkVendita;
        /// <summary>
        /// Denomination list, shown when several mandatory denominations exist; its text is parsed
        /// as the amount.
        /// </summary>
        private System.Windows.Forms.ComboBox cmbRicarica;
        private System.Windows.Forms.CheckBox chkRicarica;
        /// <summary>
        /// Help label that the SetCan* and Prepara* methods build up line by line.
        /// </summary>
        private System.Windows.Forms.Label lblHelp;
        private System.Windows.Forms.Button btnEnableDisable;
        private System.Windows.Forms.Button btnPrint;
        private System.Windows.Forms.GroupBox grpHistory;
        private System.Windows.Forms.ProgressBar progBarLoader;
        private System.Windows.Forms.Panel pnlMain;
        /// <summary>
        /// Movement grid fed row by row by the loader; its selection drives the reversal button.
        /// </summary>
        private System.Windows.Forms.DataGridView dgvMov;
        private System.Windows.Forms.Panel pnlDiv;
        private System.Windows.Forms.Button btnPIN;
        private System.Windows.Forms.ToolTip toolTipMessages;
        private System.Windows.Forms.Label lblModPag;
        /// <summary>
        /// Payment modes from B_MODPAG; the selected mode is attached to the card at save time.
        /// </summary>
        private System.Windows.Forms.ComboBox cmbModPag;
        private System.Windows.Forms.PrintPreviewDialog printPreviewDialog;
        private System.Windows.Forms.Button btnDettagli;
        private System.Windows.Forms.GroupBox grpKeyb;
        private System.Windows.Forms.Button btnKeyboard;
        /// <summary>
        /// Total of the pending operation, updated by RicalcolaTotaleOperazione.
        /// </summary>
        private System.Windows.Forms.Label lblTotOperazione;
        private System.Windows.Forms.Label lblDescTotOperazione;
        private System.Windows.Forms.Label lblDescCostoRicarica;
        private System.Windows.Forms.Label lblCostoRicarica;
        /// <summary>
        /// On-screen keyboard whose key presses are forwarded with SendKeys.
        /// </summary>
        private usrKeyboardC usrKeyboardC1;

    }
}
