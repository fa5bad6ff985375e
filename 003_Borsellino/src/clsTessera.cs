/*
 * Represents one prepaid card row of B_TESSERE and runs its database work through a Priradex.Data
 * connection: loading, creating, selling, enabling, balance updates, balance transfers and
 * spending. Static members hold configuration flags, read once by InitFlags from
 * clsParametroBorsellino. They also turn a manually typed code into a card id, either by letter
 * prefix or through a button dialog. Spending starts with InizioEmissione or
 * InizioEmissioneEvolution, then PagaScontrino or VenditaBiglietto add details to the in-memory
 * clsUtilizzo, then a Fine call ends it; StornoUtilizzo reverses one detail. Writes that span
 * several statements run between BeginTransaction and EndTransaction or RollBack.
 */
using System;
using log4net.Config;
using System.Drawing;
using System.Windows;
using System.Windows.Forms;
using System.Collections;
using System.Collections.Generic;

using Borsellino.BorsellinoBL;
using Borsellino.BorsellinoBL.Oracle;

using Priradex.Data;
using Priradex.Data.oracle;

namespace Borsellino
{
    /// <summary>
    /// All static fields below are shared by every instance and every caller in the process.
    /// Instance fields hold one card's B_TESSERE row, plus the till and operator of the current
    /// operation.
    /// </summary>
    public class clsTessera
    {
        /// <summary>
        /// Marker for InitFlags: null until the first call, then a plain object. Once it is set,
        /// InitFlags returns at once, so every flag keeps the value read on the first call even if
        /// the parameter table changes later.
        /// </summary>
        private static object oFlagsTessere = null;
        /// <summary>
        /// Read from FLAG_TESSERE_NUMERATE. When true, Load looks up a card that is missing from
        /// B_TESSERE in B_TESSERE_PRECARICATE and takes its PIN, value, expiry and cost from there.
        /// </summary>
        private static bool lFlagTesserePreNumerate = false;
        /// <summary>
        /// Each FlgPfxValidOp_ field is read from the FLG_PFXVALIDOP_ parameter with the same
        /// suffix and is returned by the static method of the same name. All of them are false
        /// until InitFlags has run.
        /// </summary>
        private static bool lFlgPfxValidOp_VENDITA = false;
        private static bool lFlgPfxValidOp_STORNO = false;
        private static bool lFlgPfxValidOp_RICARICA = false;
        private static bool lFlgPfxValidOp_TRANSFER = false;
        private static bool lFlgPfxValidOp_UTILIZZO = false;
        private static bool lFlgPfxValidOp_INIT_BOX = false;
        private static bool lFlgPfxValidOp_INIT_CON = false;
        private static bool lFlgPfxValidOp_RICA_BOX = false;
        private static bool lFlgPfxValidOp_RICA_CON = false;
        /// <summary>
        /// Read from LENGTH_IDTESSERA as a number and returned by LenTessereNonNumerate; it is zero
        /// until InitFlags has run.
        /// </summary>
        private static int nLenTessereNonNumerate = 0;
        /// <summary>
        /// Read from READONLY_MODE and returned by ReadOnlyMode; it is false until InitFlags has
        /// run.
        /// </summary>
        private static bool lReadOnly = false;

        /// <summary>
        /// Card database connection used by every instance query. It is shared by reference with
        /// copies made by the copy constructor and by CopyTo. CheckConnessioneBorsellinoThread may
        /// close and reopen it, which affects every object holding the same reference.
        /// </summary>
        private Priradex.Data.IConnection Connection;

        /// <summary>
        /// cIdTessera and nIdTipo together form the card key, and most statements on B_TESSERE
        /// filter on both. SavePin's existence check and UpdateScadenza filter on IDTESSERA alone.
        /// </summary>
        private string cIdTessera = "";
        private string cTipology = "";
        private int nIdTipo = 0;
        private string cPin = "";
        private bool lEnabled = false;
        /// <summary>
        /// In-memory balance. The Saldo setter changes only this field. UpdateSaldo,
        /// UpdateTransfer, PagaScontrino and VenditaBiglietto write the database value or read it
        /// back.
        /// </summary>
        private decimal nSaldo = 0;
        private DateTime dDataIns;
        private int nIdNegozioIns = 0;
        private DateTime dDataAgg;
        /// <summary>
        /// DateTime.MinValue means no expiry date: Load stores it for a null DATA_SCAD, and
        /// FormatDateOracle turns it back into SQL null. ScadenzaValida treats it as expired, since
        /// its date comes before any current date.
        /// </summary>
        private DateTime dDataScad;
        private decimal nCostoTessera = 0;
        /// <summary>
        /// Source card whose balance was moved into this one, written by Create and UpdateTransfer.
        /// The Transfer_To_ fields below describe the other side: the card this one was emptied
        /// into.
        /// </summary>
        private decimal nTransferSaldo = 0;
        private string cTransferIdTessera = "";
        private int nTransferIdTipo = 0;
        private decimal nTransfer_To_Saldo = 0;
        private string cTransfer_To_IdTessera = "";
        private int nTransfer_To_IdTipo = 0;
        private int nIdNegozioAgg = 0;
        private int nIdAnagrafica = 0;


        /// <summary>
        /// The Ins fields record the till and operator that created or sold the card. The Agg
        /// fields carry the till and operator of the current operation and are read by Vendita,
        /// UpdateTransfer and the InizioEmissione methods.
        /// </summary>
        private int nIdCassaIns = 0;
        private int nIdOperatoreIns = 0;
        private string cDescCassaIns = "";
        private string cDescOperatoreIns = "";
        private string cTipoCassaIns = "";
        private int nIdCassaAgg = 0;
        private int nIdOperatoreAgg = 0;
        private string cDescCassaAgg = "";
        private string cDescOperatoreAgg = "";
        private string cTipoCassaAgg = "";
        /// <summary>
        /// VAT type code. Load falls back to N when the column is null or absent, or when the card
        /// is not found and no RIC_TIPOIVA parameter applies.
        /// </summary>
        private string cTipoIVA = "";

        /// <summary>
        /// Exception from the last failing Create, Vendita or Update method; a later success does
        /// not reset it.
        /// </summary>
        private Exception oLastError = null;

        /// <summary>
        /// Set true when Load's query block finishes without an exception. It is set false on an
        /// exception or when the connection check fails.
        /// </summary>
        private bool lLoaded = false;

        /// <summary>
        /// Presence cache used by IsPresent; lPresent is meaningful only while lCheckPresent is
        /// true. Load fills both as a side effect of its own query.
        /// </summary>
        private bool lCheckPresent = false;
        private bool lPresent = false;

        /// <summary>
        /// Value returned by the insert in Create and exposed as IdOperazioneIns; it stays 0 until
        /// Create succeeds.
        /// </summary>
        private int nIdOperazioneINS = 0;

        /// <summary>
        /// Card lifecycle state. Load sets it to Initialized for a disabled card with no expiry or
        /// for a precharged card, and otherwise to Usable.
        /// </summary>
        private Readers.CardState nState = Readers.CardState.Undefined;

        private static readonly log4net.ILog log = log4net.LogManager.GetLogger(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType);

        // BLUEVO
        private clsUtilizzo oUtilizzo = null;
        /// <summary>
        /// oUtilizzo, declared just above, is the spending session opened by the InizioEmissione
        /// methods and dropped by the Fine methods. oModPag is the payment mode written by Create
        /// and Vendita, and nLastLocalIdTransaction is the B_TRANSACTION id that Vendita reads
        /// back.
        /// </summary>
        private clsModPag oModPag = null;
        private int nLastLocalIdTransaction = 0;
        /// <summary>
        /// Document totals passed by ref to LoadPagamentoEvolution in PagaScontrino. They remain on
        /// the object across payments until FineEmissioneEvolution clears them.
        /// </summary>
        private SortedList TotaliDocumento = null;

        /// <summary>
        /// Leaves Connection null. ScadenzaValida then uses the local clock, and Load fails its
        /// connection check, shows the connection error dialog and returns false.
        /// </summary>
        public clsTessera()
        { }

        /// <summary>
        /// Manual card types loaded by InitFlags. The list is empty until then, so before the first
        /// InitFlags ExistTipiTessereManuali returns false and SelezionaTipoTesseraManuale returns
        /// an empty string.
        /// </summary>
        private static List<clsTipoTesseraIdentificazioneManuale> TipiTessereIdentificazioneManuale = new List<clsTipoTesseraIdentificazioneManuale>();
        /// <summary>
        /// Scratch value for SelezionaTipoTesseraManuale. It is set by a prefix match or by the
        /// button click handler, and reset to null before that method returns.
        /// </summary>
        private static clsTipoTesseraIdentificazioneManuale oTipoTesseraManualeSelezionata = null;
        /// <summary>
        /// Copy of the type chosen by the last SelezionaTipoTesseraManuale call, together with the
        /// full code read. It is null when that call chose nothing, and it is exposed by
        /// TipoTesseraManualeLAST.
        /// </summary>
        private static clsTipoTesseraIdentificazioneManuale oTipoTesseraManualeLAST = null;

        /// <summary>
        /// Field-by-field copy. Reference members such as Connection, oUtilizzo, oModPag and the
        /// working window are shared with the source. TotaliDocumento gets a new SortedList holding
        /// the same keys and values.
        /// </summary>
        public clsTessera(clsTessera oTessera)
        {
            this.Connection = oTessera.Connection;
            this.cIdTessera = oTessera.cIdTessera;
            this.cTipology = oTessera.cTipology;
            this.nIdTipo = oTessera.nIdTipo;
            this.cPin = oTessera.cPin;
            this.lEnabled = oTessera.lEnabled;
            this.nSaldo = oTessera.nSaldo;
            this.dDataIns = oTessera.DataIns;
            this.nIdNegozioIns = oTessera.nIdNegozioIns;
            this.dDataAgg = oTessera.dDataAgg;
            this.dDataScad = oTessera.dDataScad;
            this.nCostoTessera = oTessera.nCostoTessera;
            this.nTransferSaldo = oTessera.nTransferSaldo;
            this.cTransferIdTessera = oTessera.cTransferIdTessera;
            this.nTransferIdTipo = oTessera.nTransferIdTipo;
            this.nTransfer_To_Saldo = oTessera.nTransfer_To_Saldo;
            this.cTransfer_To_IdTessera = oTessera.cTransfer_To_IdTessera;
            this.nTransfer_To_IdTipo = oTessera.nTransfer_To_IdTipo;
            this.nIdNegozioAgg = oTessera.nIdNegozioAgg;
            this.nIdAnagrafica = oTessera.nIdAnagrafica;
            this.nIdCassaIns = oTessera.nIdCassaIns;
            this.nIdOperatoreIns = oTessera.nIdOperatoreIns;
            this.cDescCassaIns = oTessera.cDescCassaIns;
            this.cDescOperatoreIns = oTessera.cDescOperatoreIns;
            this.cTipoCassaIns = oTessera.cTipoCassaIns;
            this.nIdCassaAgg = oTessera.nIdCassaAgg;
            this.nIdOperatoreAgg = oTessera.nIdOperatoreAgg;
            this.cDescCassaAgg = oTessera.cDescCassaAgg;
            this.cDescOperatoreAgg = oTessera.cDescOperatoreAgg;
            this.cTipoCassaAgg = oTessera.cTipoCassaAgg;
            this.oLastError = oTessera.oLastError;
            this.lLoaded = oTessera.lLoaded;
            this.lCheckPresent = oTessera.lCheckPresent;
            this.lPresent = oTessera.lPresent;
            this.nIdOperazioneINS = oTessera.nIdOperazioneINS;
            this.nState = oTessera.nState;
            // BLUEVO
            this.oUtilizzo = oTessera.oUtilizzo;
            this.oModPag = oTessera.oModPag;
            this.nLastLocalIdTransaction = oTessera.nLastLocalIdTransaction;
            this.cTipoIVA = oTessera.cTipoIVA;
            if (oTessera.TotaliDocumento != null)
            {
                // Because the list is separate, FineEmissioneEvolution clearing one object's
                // totals leaves the other object's entries in place. The value objects themselves
                // are still shared.
                this.TotaliDocumento = new SortedList();
                foreach (DictionaryEntry d in oTessera.TotaliDocumento)
                {
                    this.TotaliDocumento.Add(d.Key, d.Value);
                }
            }
            else
            {
                this.TotaliDocumento = null;
            }
            this.oFrmWorking = oTessera.oFrmWorking;
            this.lCheckingConnessione = oTessera.lCheckingConnessione;
            this.lConnessioneIsOk = oTessera.lConnessioneIsOk;
        }

        /// <summary>
        /// Tipology stays empty, so Load and Create replace the IdTipo passed here with the type
        /// that clsTipoTessera.GetTipo(Connection, 0) returns, unless Tipology is set before they
        /// run.
        /// </summary>
        public clsTessera(Priradex.Data.IConnection Connection, string IdTessera, int IdTipo)
        {
            this.Connection = Connection;
            this.cIdTessera = IdTessera;
            this.nIdTipo = IdTipo;
        }

        /// <summary>
        /// Stores the connection, the id and the state. IdTipo stays 0, so Load and Create take
        /// IdTipo and Tipology from clsTipoTessera.GetTipo(Connection, 0).
        /// </summary>
        public clsTessera(Priradex.Data.IConnection Connection, string IdTessera, string Tipology, Borsellino.Readers.CardState State)
        {
            this.Connection = Connection;
            this.cIdTessera = IdTessera;
            this.nState = State;
        }

        /// <summary>
        /// Gives callers the same connection object that the instance methods use.
        /// </summary>
        public Priradex.Data.IConnection ConnessioneBorsellino
        {
            get { return this.Connection; }
        }

        public string IdTessera
        { get { return this.cIdTessera; } set { this.cIdTessera = value; } }

        public string Tipology
        { get { return this.cTipology; } set { this.cTipology = value; } }

        public Borsellino.Readers.CardState State
        { get { return this.nState; } set { this.nState = value; } }

        public int IdTipo
        { get { return this.nIdTipo; } set { this.nIdTipo = value; } }

        /// <summary>
        /// Read-only from outside; Create sets it from the insert's returned value.
        /// </summary>
        public int IdOperazioneIns
        { get { return this.nIdOperazioneINS; } }

        public string PIN
        { get { return this.cPin; } set { this.cPin = value; } }

        public bool Enabled
        { get { return this.lEnabled; } set { this.lEnabled = value; } }

        public decimal Saldo
        { get { return this.nSaldo; } set { this.nSaldo = value; } }

        public DateTime DataIns
        { get { return this.dDataIns; } set { this.dDataIns = value; } }

        public int IdNegozioIns
        { get { return this.nIdNegozioIns; } set { this.nIdNegozioIns = value; } }

        public DateTime DataAgg
        { get { return this.dDataAgg; } set { this.dDataAgg = value; } }

        public DateTime DataScad
        { get { return this.dDataScad; } set { this.dDataScad = value; } }

        public decimal CostoTessera
        { get { return this.nCostoTessera; } set { this.nCostoTessera = value; } }

        public decimal TransferSaldo
        { get { return this.nTransferSaldo; } set { this.nTransferSaldo = value; } }

        public string TransferIdTessera
        { get { return this.cTransferIdTessera; } set { this.cTransferIdTessera = value; } }

        public int TransferIdTipo
        { get { return this.nTransferIdTipo; } set { this.nTransferIdTipo = value; } }

        public decimal Transfer_To_Saldo
        { get { return this.nTransfer_To_Saldo; } set { this.nTransfer_To_Saldo = value; } }

        public string Transfer_To_IdTessera
        { get { return this.cTransfer_To_IdTessera; } set { this.cTransfer_To_IdTessera = value; } }

        public int Transfer_To_IdTipo
        { get { return this.nTransfer_To_IdTipo; } set { this.nTransfer_To_IdTipo = value; } }

        public int IdCassaIns
        { get { return this.nIdCassaIns; } set { this.nIdCassaIns = value; } }

        public int IdOperatoreIns
        { get { return this.nIdOperatoreIns; } set { this.nIdOperatoreIns = value; } }

        public string DescCassaIns
        { get { return this.cDescCassaIns; } set { this.cDescCassaIns = value; } }

        public string DescOperatoreIns
        { get { return this.cDescOperatoreIns; } set { this.cDescOperatoreIns = value; } }

        public string TipoCassaIns
        { get { return this.cTipoCassaIns; } set { this.cTipoCassaIns = value; } }

        public int IdCassaAgg
        { get { return this.nIdCassaAgg; } set { this.nIdCassaAgg = value; } }

        public int IdOperatoreAgg
        { get { return this.nIdOperatoreAgg; } set { this.nIdOperatoreAgg = value; } }

        public string DescCassaAgg
        { get { return this.cDescCassaAgg; } set { this.cDescCassaAgg = value; } }

        public string DescOperatoreAgg
        { get { return this.cDescOperatoreAgg; } set { this.cDescOperatoreAgg = value; } }

        public string TipoCassaAgg
        { get { return this.cTipoCassaAgg; } set { this.cTipoCassaAgg = value; } }

        public clsModPag ModPag
        { get { return this.oModPag; } set { this.oModPag = value; } }

        public int LastLocalIdTransaction
        { get { return this.nLastLocalIdTransaction; } set { this.nLastLocalIdTransaction = value; } }

        /// <summary>
        /// Compares only the date parts of DataScad and of the database's sysdate. A card expiring
        /// on a given day is still valid throughout that day and invalid from the next. The local
        /// clock is used instead when there is no connection, no row, a null value or any error.
        /// </summary>
        public bool ScadenzaValida
        {
            get
            {
                bool lResult = true;

                DateTime dScadenza = this.DataScad;
                if (this.Connection != null)
                {
                    try
                    {
                        // Reading sysdate makes the check follow the database server's clock
                        // rather than the till's clock.
                        string cSqlStatement = "select sysdate as data_ora from dual";

                        Priradex.Data.IRecordSet oRsDataOracle = (Priradex.Data.IRecordSet)this.Connection.ExecuteQuery(cSqlStatement);
                        if (!oRsDataOracle.EOF && !oRsDataOracle.Fields("data_ora").IsNull)
                        {
                            // The value goes through ToString and DateTime.Parse, which both use
                            // the current culture, so the round trip keeps the date as long as the
                            // culture does not change in between.
                            lResult = (dScadenza.Date >= DateTime.Parse(oRsDataOracle.Fields("data_ora").Value.ToString()).Date);
                        }
                        else
                        {
                            lResult = (dScadenza.Date >= DateTime.Now.Date);
                        }
                        oRsDataOracle.Close();
                    }
                    catch
                    {
                        lResult = (dScadenza.Date >= DateTime.Now.Date);
                    }
                }
                else
                {
                    lResult = (dScadenza.Date >= DateTime.Now.Date);
                }
                return lResult;
            }
        }


        public int IdNegozioAgg
        { get { return this.nIdNegozioAgg; } set { this.nIdNegozioAgg = value; } }

        public int IdAnagrafica
        { get { return this.nIdAnagrafica; } set { this.nIdAnagrafica = value; } }

        public string TipoIVA
        { get { return this.cTipoIVA; } set { this.cTipoIVA = value; } }

        /// <summary>
        /// The first call queries B_TESSERE by key and caches the answer; later calls return the
        /// cached value without a query. On an exception it returns false and leaves lCheckPresent
        /// false, so the next call queries again. After Load, the cache already holds Load's
        /// answer.
        /// </summary>
        public bool IsPresent
        {
            get
            {
                bool lResult = false;

                if (!this.lCheckPresent)
                {
                    try
                    {
                        // Single quotes in the id are doubled so that it stays one SQL string
                        // literal; for example, the id O'1 is written as 'O''1'.
                        string cSqlStatement = "select * from B_TESSERE where IDTIPO = " + this.IdTipo.ToString() + " and IDTESSERA = '" + this.IdTessera.Replace("'", "''") + "'";

                        Priradex.Data.IRecordSet oRsTessera = (Priradex.Data.IRecordSet)this.Connection.ExecuteQuery(cSqlStatement);
                        lResult = !oRsTessera.EOF;
                        oRsTessera.Close();

                        lCheckPresent = true;
                        lPresent = lResult;
                    }
                    catch
                    {
                        lResult = false;

                        lCheckPresent = false;
                    }
                }
                else
                {
                    lResult = lPresent;
                }
                lPresent = lResult;

                return lResult;
            }
        }
        /// <summary>
        /// Progress window owned by this instance; OpenWorkingMessage creates it and
        /// CloseWorkingMessage closes it.
        /// </summary>
        private frmBWorking oFrmWorking;
        /// <summary>
        /// Shows a non-modal frmBWorking with the given text. The repeated Refresh calls paint it
        /// at once, because the calling thread keeps working instead of processing window messages.
        /// Any error is swallowed, so a failure leaves no window and raises no exception.
        /// </summary>
        public void OpenWorkingMessage(string Message)
        {
            try
            {
                this.oFrmWorking = new frmBWorking();
                oFrmWorking.Message = Message;
                oFrmWorking.Show();
                oFrmWorking.Refresh();
                oFrmWorking.Refresh();
                oFrmWorking.Refresh();
            }
            catch
            { }
        }
        /// <summary>
        /// Updates and repaints the window if OpenWorkingMessage created one; otherwise it does
        /// nothing.
        /// </summary>
        public void SetWorkingMessage(string Message)
        {
            try
            {
                if (this.oFrmWorking != null)
                {
                    this.oFrmWorking.Message = Message;
                    this.oFrmWorking.Refresh();
                    this.oFrmWorking.Refresh();
                    this.oFrmWorking.Refresh();
                }
            }
            catch
            { }
        }
        /// <summary>
        /// Closes and disposes the window. The field keeps its reference, and errors are swallowed.
        /// </summary>
        public void CloseWorkingMessage()
        {
            try
            {
                if (this.oFrmWorking != null)
                {
                    this.oFrmWorking.Close();
                    this.oFrmWorking.Dispose();
                }
            }
            catch
            { }
        }
        /// <summary>
        /// lCheckingConnessione is true while CheckConnessioneBorsellino waits. lConnessioneIsOk
        /// carries the worker thread's result back to it.
        /// </summary>
        private bool lCheckingConnessione = false;
        private bool lConnessioneIsOk = false;

        /// <summary>
        /// Worker body. It probes the connection with a query that returns one row; if the
        /// connection is not open or the probe fails, it closes the connection, reopens it and
        /// probes again. A null Connection yields false with no reconnect attempt. The outcome
        /// reaches the caller only through lConnessioneIsOk.
        /// </summary>
        public void CheckConnessioneBorsellinoThread()
        {
            bool lResult = false;
            try
            {
                string cSqlStatementFake = "select sysdate from dual";
                try
                {
                    if (Connection != null)
                    {
                        // A closed connection is not queried; the code goes straight to the
                        // reconnect below.
                        if (Connection.State == System.Data.ConnectionState.Open)
                        {
                            IRecordSet oCheckRs = (IRecordSet)Connection.ExecuteQuery(cSqlStatementFake);
                            lResult = !(oCheckRs.EOF);
                            oCheckRs.Close();
                        }
                        else
                        {
                            lResult = false;
                        }
                    }
                }
                catch
                { lResult = false; }

                if (!(lResult))
                { // Non c'è connessione quindi provo a riconnettermi..
                    try
                    {
                        if (Connection != null)
                        {
                            try
                            {
                                // Close errors are ignored so that Open is still attempted on a
                                // connection in a broken state.
                                Connection.Close();
                            }
                            catch
                            { }
                            try
                            {
                                Connection.Open();
                                // A successful Open is not enough on its own: the state must be
                                // Open and the probe must return a row.
                                lResult = (Connection.State == System.Data.ConnectionState.Open);
                                if (lResult)
                                {
                                    IRecordSet oCheckRs = (IRecordSet)Connection.ExecuteQuery(cSqlStatementFake);
                                    lResult = !(oCheckRs.EOF);
                                    oCheckRs.Close();
                                }
                            }
                            catch
                            { lResult = false; }
                        }
                    }
                    catch
                    {
                    }
                }
            }
            catch (Exception ef)
            {
            }
            this.lConnessioneIsOk = lResult;
        }
        /// <summary>
        /// Runs CheckConnessioneBorsellinoThread on a new thread while the calling thread polls it
        /// every 100 ms and repaints the working window. It then closes the window and returns the
        /// worker's result. The caller is blocked until the worker finishes, with no timeout, so a
        /// hanging query holds the caller for as long as it hangs.
        /// </summary>
        public bool CheckConnessioneBorsellino()
        {
            this.lCheckingConnessione = true;
            // Reset first so that a true left over from an earlier check cannot be returned.
            this.lConnessioneIsOk = false;
            // creo il thread
            this.OpenWorkingMessage("Verifica connessione Borsellino in corso...");
            System.Threading.Thread myThread = new System.Threading.Thread(new System.Threading.ThreadStart(this.CheckConnessioneBorsellinoThread));
            myThread.Start();
            // Polling IsAlive instead of calling Join lets the window be repainted between sleeps.
            while (myThread.IsAlive)
            {
                this.SetWorkingMessage("Verifica connessione Borsellino in corso...");
                System.Threading.Thread.Sleep(100);
            }

            this.CloseWorkingMessage();
            this.lCheckingConnessione = false;
            return this.lConnessioneIsOk;
        }


        /// <summary>
        /// Reads every configuration flag once through clsParametroBorsellino.GetValore and
        /// GetFormatedValue. A logical flag is true when the formatted value, trimmed and
        /// upper-cased, equals TRUE. The marker is set before the reads, so if one read throws, the
        /// exception reaches the caller and later calls skip initialisation. Flags not yet read
        /// then stay at their defaults.
        /// </summary>
        public static void InitFlags(Priradex.Data.IConnection oCon)
        {
            if (clsTessera.oFlagsTessere == null)
            {
                oFlagsTessere = new Object();
                lFlagTesserePreNumerate = (clsParametroBorsellino.GetFormatedValue(clsParametroBorsellino.GetValore(oCon, "FLAG_TESSERE_NUMERATE"), clsParametroBorsellino.DefTipoFormatoDato.Logico).ToString().Trim().ToUpper() == "TRUE");

                lFlgPfxValidOp_VENDITA = (clsParametroBorsellino.GetFormatedValue(clsParametroBorsellino.GetValore(oCon, "FLG_PFXVALIDOP_VENDITA"), clsParametroBorsellino.DefTipoFormatoDato.Logico).ToString().Trim().ToUpper() == "TRUE");
                lFlgPfxValidOp_STORNO = (clsParametroBorsellino.GetFormatedValue(clsParametroBorsellino.GetValore(oCon, "FLG_PFXVALIDOP_STORNO"), clsParametroBorsellino.DefTipoFormatoDato.Logico).ToString().Trim().ToUpper() == "TRUE");
                lFlgPfxValidOp_RICARICA = (clsParametroBorsellino.GetFormatedValue(clsParametroBorsellino.GetValore(oCon, "FLG_PFXVALIDOP_RICARICA"), clsParametroBorsellino.DefTipoFormatoDato.Logico).ToString().Trim().ToUpper() == "TRUE");
                lFlgPfxValidOp_TRANSFER = (clsParametroBorsellino.GetFormatedValue(clsParametroBorsellino.GetValore(oCon, "FLG_PFXVALIDOP_TRANSFER"), clsParametroBorsellino.DefTipoFormatoDato.Logico).ToString().Trim().ToUpper() == "TRUE");
                lFlgPfxValidOp_UTILIZZO = (clsParametroBorsellino.GetFormatedValue(clsParametroBorsellino.GetValore(oCon, "FLG_PFXVALIDOP_UTILIZZO"), clsParametroBorsellino.DefTipoFormatoDato.Logico).ToString().Trim().ToUpper() == "TRUE");
                nLenTessereNonNumerate = 0;
                // The explicit cast unboxes the result, which works only when GetFormatedValue
                // returns an int for the Numero format.
                nLenTessereNonNumerate = (int)clsParametroBorsellino.GetFormatedValue(clsParametroBorsellino.GetValore(oCon, "LENGTH_IDTESSERA"), clsParametroBorsellino.DefTipoFormatoDato.Numero);

                lReadOnly = (clsParametroBorsellino.GetFormatedValue(clsParametroBorsellino.GetValore(oCon, "READONLY_MODE"), clsParametroBorsellino.DefTipoFormatoDato.Logico).ToString().Trim().ToUpper() == "TRUE");

                lFlgPfxValidOp_INIT_BOX = (clsParametroBorsellino.GetFormatedValue(clsParametroBorsellino.GetValore(oCon, "FLG_PFXVALIDOP_INIT_BOX"), clsParametroBorsellino.DefTipoFormatoDato.Logico).ToString().Trim().ToUpper() == "TRUE");
                lFlgPfxValidOp_INIT_CON = (clsParametroBorsellino.GetFormatedValue(clsParametroBorsellino.GetValore(oCon, "FLG_PFXVALIDOP_INIT_CON"), clsParametroBorsellino.DefTipoFormatoDato.Logico).ToString().Trim().ToUpper() == "TRUE");
                lFlgPfxValidOp_RICA_BOX = (clsParametroBorsellino.GetFormatedValue(clsParametroBorsellino.GetValore(oCon, "FLG_PFXVALIDOP_RICA_BOX"), clsParametroBorsellino.DefTipoFormatoDato.Logico).ToString().Trim().ToUpper() == "TRUE");
                lFlgPfxValidOp_RICA_CON = (clsParametroBorsellino.GetFormatedValue(clsParametroBorsellino.GetValore(oCon, "FLG_PFXVALIDOP_RICA_CON"), clsParametroBorsellino.DefTipoFormatoDato.Logico).ToString().Trim().ToUpper() == "TRUE");

                // The manual card types come from the same parameter store and, like the flags,
                // are read only on this first call.
                TipiTessereIdentificazioneManuale = clsParametroBorsellino.GetTipiTesseraIdentificazioneManuale(oCon);
            }
        }

        /// <summary>
        /// True when at least one manual card type was loaded; false before InitFlags has run.
        /// </summary>
        public static bool ExistTipiTessereManuali()
        {
            return (TipiTessereIdentificazioneManuale.Count > 0);
        }

        /// <summary>
        /// Turns a manually typed code into a card id. If the code starts with an uppercase letter
        /// that is the Prefisso of exactly one manual type, that type is used directly; otherwise a
        /// dialog lists every type as a button. The chosen type's Dimensione sets how many
        /// characters are kept, and AddLettera decides whether the prefix goes in front. The result
        /// is an empty string when no types exist, the input is blank, the dialog is cancelled or
        /// any step throws.
        /// </summary>
        public static string SelezionaTipoTesseraManuale(string cIdTesseraLetta)
        {
            // Both statics are cleared first, so a failed call leaves TipoTesseraManualeLAST null
            // rather than pointing at an earlier choice.
            oTipoTesseraManualeSelezionata = null;
            oTipoTesseraManualeLAST = null;
            string cIdTesseraFinale = "";
            try
            {
                // A null input throws on Trim; the exception is caught below and the result is an
                // empty string.
                if ((TipiTessereIdentificazioneManuale.Count > 0) && (cIdTesseraLetta.Trim() != ""))
                {
                    clsTipoTesseraIdentificazioneManuale oTipoTesseraFindPrefisso = null;
                    // Only uppercase A to Z count as a prefix. A code starting with a digit or a
                    // lowercase letter goes to the dialog.
                    if ("ABCDEFGHIJKLMNOPQRSTUVWXYZ".Contains(cIdTesseraLetta.Substring(0, 1)))
                    {
                        int nCountPrefissoMatch = 0;
                        foreach (clsTipoTesseraIdentificazioneManuale oTipoTessera in TipiTessereIdentificazioneManuale)
                        {
                            if (oTipoTessera.Prefisso == cIdTesseraLetta.Substring(0, 1))
                            {
                                nCountPrefissoMatch++;
                                oTipoTesseraFindPrefisso = oTipoTessera;
                            }
                        }
                        // No match, or more than one type with the same letter, is treated as
                        // unknown and sends the code to the dialog.
                        if ((oTipoTesseraFindPrefisso == null) || (nCountPrefissoMatch != 1))
                        {
                            oTipoTesseraFindPrefisso = null;
                        }
                    }
                    if (oTipoTesseraFindPrefisso != null)
                    {
                        oTipoTesseraManualeSelezionata = oTipoTesseraFindPrefisso;
                        if (oTipoTesseraManualeSelezionata.AddLettera)
                        {
                            // The letter is skipped and Dimensione characters after it are kept.
                            // With Prefisso T, Dimensione 6 and AddLettera true, T1234567 gives
                            // T123456; with AddLettera false it gives 123456. A code with fewer
                            // than Dimensione characters after the letter makes Substring throw,
                            // so the catch returns an empty string and TipoTesseraManualeLAST
                            // stays null.
                            cIdTesseraFinale = oTipoTesseraManualeSelezionata.Prefisso + cIdTesseraLetta.Substring(1, oTipoTesseraManualeSelezionata.Dimensione);
                        }
                        else
                        {
                            cIdTesseraFinale = cIdTesseraLetta.Substring(1, oTipoTesseraManualeSelezionata.Dimensione);
                        }

                        // A fresh object copies the chosen type plus the full code read, so
                        // TipoTesseraManualeLAST does not share the instance held in the type
                        // list.
                        oTipoTesseraManualeLAST = new clsTipoTesseraIdentificazioneManuale();
                        oTipoTesseraManualeLAST.Prefisso = oTipoTesseraManualeSelezionata.Prefisso;
                        oTipoTesseraManualeLAST.Dimensione = oTipoTesseraManualeSelezionata.Dimensione;
                        oTipoTesseraManualeLAST.Descrizione = oTipoTesseraManualeSelezionata.Descrizione;
                        oTipoTesseraManualeLAST.FullIdReaded = cIdTesseraLetta;
                        oTipoTesseraManualeLAST.AddLettera = oTipoTesseraManualeSelezionata.AddLettera;
                    }
                    else 
                    {
                        // Modal chooser with one fixed-height button per manual type, centred and
                        // kept above other windows.
                        Form oFrmFinestraValori = new Form();
                        oFrmFinestraValori.FormBorderStyle = FormBorderStyle.FixedDialog;
                        oFrmFinestraValori.StartPosition = FormStartPosition.CenterScreen;
                        oFrmFinestraValori.TopMost = true;

                        int nAltezzaPulsanti = 60;

                        // The height is 60 pixels per type; for example, three types give a client
                        // area of 200 by 180.
                        oFrmFinestraValori.ClientSize = new System.Drawing.Size(200, nAltezzaPulsanti * TipiTessereIdentificazioneManuale.Count);

                        foreach (clsTipoTesseraIdentificazioneManuale oTipoTessera in TipiTessereIdentificazioneManuale)
                        {
                            Button oButton = new Button();
                            oButton.Dock = DockStyle.Top;
                            Size oTipoSize = new System.Drawing.Size(oFrmFinestraValori.ClientSize.Width - oFrmFinestraValori.Padding.Horizontal, nAltezzaPulsanti);

                            // Forza l'altezza
                            oButton.MaximumSize = oTipoSize;
                            oButton.MinimumSize = oTipoSize;

                            // The label shows the prefix, a mask of zeros and the description:
                            // Prefisso K with Dimensione 6 gives K000000 followed by the
                            // description. PadRight never shortens a string, so a Dimensione of 0
                            // or 1 still shows one zero.
                            oButton.Text = oTipoTessera.Prefisso + "0".PadRight(oTipoTessera.Dimensione, '0') + " " + oTipoTessera.Descrizione;
                            // The Tag carries the type so that the shared click handler knows
                            // which button was pressed.
                            oButton.Tag = oTipoTessera;
							
                            // A button with DialogResult OK sets the dialog's result and ends
                            // ShowDialog. The Click handler attached below still runs first and
                            // records the chosen type.
                            oButton.DialogResult = DialogResult.OK;
                            oFrmFinestraValori.Controls.Add(oButton);
                            oButton.Click += new EventHandler(oButtonTipoTesseraManualeCLICK);
                        }
                        // Closing the dialog any other way returns Cancel and leaves the result
                        // empty.
                        if (oFrmFinestraValori.ShowDialog() == DialogResult.OK)
                        {
                            if (oTipoTesseraManualeSelezionata != null)
                            {
                                if (oTipoTesseraManualeSelezionata.AddLettera)
                                {
                                    // No letter was removed here, so characters are counted from
                                    // the start of the code. Read 1234567 with Prefisso K,
                                    // Dimensione 6 and AddLettera true gives K123456. A code that
                                    // began with a letter matching no single type keeps that
                                    // letter in the kept part, so X123456 with the same type gives
                                    // KX12345.
                                    cIdTesseraFinale = oTipoTesseraManualeSelezionata.Prefisso + cIdTesseraLetta.Substring(0, oTipoTesseraManualeSelezionata.Dimensione);
                                }
                                else
                                {
                                    cIdTesseraFinale = cIdTesseraLetta.Substring(0, oTipoTesseraManualeSelezionata.Dimensione);
                                }

                                oTipoTesseraManualeLAST = new clsTipoTesseraIdentificazioneManuale();
                                oTipoTesseraManualeLAST.Prefisso = oTipoTesseraManualeSelezionata.Prefisso;
                                oTipoTesseraManualeLAST.Dimensione = oTipoTesseraManualeSelezionata.Dimensione;
                                oTipoTesseraManualeLAST.Descrizione = oTipoTesseraManualeSelezionata.Descrizione;
                                oTipoTesseraManualeLAST.FullIdReaded = cIdTesseraLetta;
                                oTipoTesseraManualeLAST.AddLettera = oTipoTesseraManualeSelezionata.AddLettera;
                            }
                        }
                        oFrmFinestraValori.Close();
                    }
                }
            }
            catch (Exception ex)
            {
            }
            // Only the scratch choice is cleared; TipoTesseraManualeLAST keeps the result for the
            // caller.
            oTipoTesseraManualeSelezionata = null;
            return cIdTesseraFinale;
        }

        public static clsTipoTesseraIdentificazioneManuale TipoTesseraManualeLAST
        {
            get { return clsTessera.oTipoTesseraManualeLAST; }
            set { clsTessera.oTipoTesseraManualeLAST = value; }
        }

        /// <summary>
        /// Stores the clicked button's Tag as the selected type. A sender that is not a Control
        /// throws a cast error, which is swallowed and leaves the selection null.
        /// </summary>
        private static void oButtonTipoTesseraManualeCLICK(object sender, EventArgs e)
        {
            try
            {
                oTipoTesseraManualeSelezionata = (clsTipoTesseraIdentificazioneManuale)((Control)sender).Tag;
            }
            catch (Exception ex)
            {
            }
        }

        /// <summary>
        /// Each static accessor below calls InitFlags first. Whichever connection is passed on the
        /// very first call supplies the values for all later calls, whatever connection those calls
        /// pass.
        /// </summary>
        public static bool FlagTesserePreNumerate(Priradex.Data.IConnection oCon)
        {
            InitFlags(oCon);
            return lFlagTesserePreNumerate;
        }

        public static int LenTessereNonNumerate(Priradex.Data.IConnection oCon)
        {
            InitFlags(oCon);
            return clsTessera.nLenTessereNonNumerate;
        }

        public static bool ReadOnlyMode(Priradex.Data.IConnection oCon)
        {
            InitFlags(oCon);
            return clsTessera.lReadOnly;
        }

        public static bool FlgPfxValidOp_VENDITA(Priradex.Data.IConnection oCon)
        {
            InitFlags(oCon);
            return lFlgPfxValidOp_VENDITA;
        }

        public static bool FlgPfxValidOp_STORNO(Priradex.Data.IConnection oCon)
        {
            InitFlags(oCon);
            return lFlgPfxValidOp_STORNO;
        }

        public static bool FlgPfxValidOp_RICARICA(Priradex.Data.IConnection oCon)
        {
            InitFlags(oCon);
            return lFlgPfxValidOp_RICARICA;
        }

        public static bool FlgPfxValidOp_TRANSFER(Priradex.Data.IConnection oCon)
        {
            InitFlags(oCon);
            return lFlgPfxValidOp_TRANSFER;
        }

        public static bool FlgPfxValidOp_UTILIZZO(Priradex.Data.IConnection oCon)
        {
            InitFlags(oCon);
            return lFlgPfxValidOp_UTILIZZO;
        }

        public static bool FlgPfxValidOp_INIT_BOX(Priradex.Data.IConnection oCon)
        {
            InitFlags(oCon);
            return lFlgPfxValidOp_INIT_BOX;
        }

        public static bool FlgPfxValidOp_INIT_CON(Priradex.Data.IConnection oCon)
        {
            InitFlags(oCon);
            return lFlgPfxValidOp_INIT_CON;
        }

        public static bool FlgPfxValidOp_RICA_BOX(Priradex.Data.IConnection oCon)
        {
            InitFlags(oCon);
            return lFlgPfxValidOp_RICA_BOX;
        }

        public static bool FlgPfxValidOp_RICA_CON(Priradex.Data.IConnection oCon)
        {
            InitFlags(oCon);
            return lFlgPfxValidOp_RICA_CON;
        }


        /// <summary>
        /// Copies the public state of one card into another through the property setters, sharing
        /// Connection and ModPag by reference. Unlike the copy constructor, it leaves out the
        /// presence cache, lLoaded, IdOperazioneIns, the spending session, TotaliDocumento and the
        /// working window.
        /// </summary>
        private void CopyTo(clsTessera oTesseraSource, clsTessera oTesseraTarget)
        {
            oTesseraTarget.Connection = oTesseraSource.Connection;
            oTesseraTarget.CostoTessera = oTesseraSource.CostoTessera;
            oTesseraTarget.DataAgg = oTesseraSource.DataAgg;
            oTesseraTarget.DataIns = oTesseraSource.DataIns;
            oTesseraTarget.DataScad = oTesseraSource.DataScad;
            oTesseraTarget.DescCassaAgg = oTesseraSource.DescCassaAgg;
            oTesseraTarget.DescCassaIns = oTesseraSource.DescCassaIns;
            oTesseraTarget.DescOperatoreAgg = oTesseraSource.DescOperatoreAgg;
            oTesseraTarget.DescOperatoreIns = oTesseraSource.DescOperatoreIns;
            oTesseraTarget.Enabled = oTesseraSource.Enabled;
            oTesseraTarget.IdAnagrafica = oTesseraSource.IdAnagrafica;
            oTesseraTarget.IdCassaAgg = oTesseraSource.IdCassaAgg;
            oTesseraTarget.IdCassaIns = oTesseraSource.IdCassaIns;
            oTesseraTarget.IdNegozioAgg = oTesseraSource.IdNegozioAgg;
            oTesseraTarget.IdNegozioIns = oTesseraSource.IdNegozioIns;
            oTesseraTarget.IdOperatoreAgg = oTesseraSource.IdOperatoreAgg;
            oTesseraTarget.IdOperatoreIns = oTesseraSource.IdOperatoreIns;
            oTesseraTarget.IdTessera = oTesseraSource.IdTessera;
            oTesseraTarget.IdTipo = oTesseraSource.IdTipo;
            oTesseraTarget.LastLocalIdTransaction = oTesseraSource.LastLocalIdTransaction;
            oTesseraTarget.ModPag = oTesseraSource.ModPag;
            oTesseraTarget.PIN = oTesseraSource.PIN;
            oTesseraTarget.Saldo = oTesseraSource.Saldo;
            oTesseraTarget.State = oTesseraSource.State;
            oTesseraTarget.TipoCassaAgg = oTesseraSource.TipoCassaAgg;
            oTesseraTarget.TipoCassaIns = oTesseraSource.TipoCassaIns;
            oTesseraTarget.TipoIVA = oTesseraSource.TipoIVA;
            oTesseraTarget.Tipology = oTesseraSource.Tipology;
            oTesseraTarget.TransferIdTessera = oTesseraSource.TransferIdTessera;
            oTesseraTarget.TransferIdTipo = oTesseraSource.TransferIdTipo;
            oTesseraTarget.TransferSaldo = oTesseraSource.TransferSaldo;
            oTesseraTarget.Transfer_To_IdTessera = oTesseraSource.Transfer_To_IdTessera;
            oTesseraTarget.Transfer_To_IdTipo = oTesseraSource.Transfer_To_IdTipo;
            oTesseraTarget.Transfer_To_Saldo = oTesseraSource.Transfer_To_Saldo;
        }

        /// <summary>
        /// Fills this object from the database. After a successful connection check it reads the
        /// card from B_TESSERE. If the card is absent and pre-numbered cards are enabled, it tries
        /// B_TESSERE_PRECARICATE; a card found in neither table has its data reset to blanks. The
        /// result is true whenever the query work finishes without an exception, even for a card
        /// found in neither table, so IsPresent, not the return value, tells whether the card
        /// exists.
        /// </summary>
        public bool Load()
        {
            bool lResult = false;

            // The connection check runs first, with its working window. On failure, the outer else
            // branch blanks the card fields and shows a modal error that blocks until the user
            // dismisses it.
            if (this.CheckConnessioneBorsellino())
            {
                try
                {
                    // A missing type or Tipology is replaced by the type GetTipo returns for 0,
                    // overwriting any IdTipo set before.
                    if ((IdTipo == 0) || (Tipology == ""))
                    {
                        // GET WELCOME Tipology
                        clsTipoTessera oTipo = clsTipoTessera.GetTipo(this.Connection, 0);
                        this.IdTipo = oTipo.IdTipo;
                        this.Tipology = oTipo.Tipology;
                    }

                    string cSqlStatement = "select * from B_TESSERE" + "" + " where IDTIPO = " + this.IdTipo.ToString() + " and IDTESSERA = '" + this.IdTessera.Replace("'", "''") + "'";

                    Priradex.Data.IRecordSet oRsTessera = (Priradex.Data.IRecordSet)Connection.ExecuteQuery(cSqlStatement);
                    lResult = !oRsTessera.EOF;
                    // The presence cache is filled here, so a later IsPresent call needs no query.
                    lPresent = lResult;
                    lCheckPresent = true;
                    if (!oRsTessera.EOF)
                    {
                        if (!oRsTessera.Fields("pin").IsNull)
                        {
                            this.PIN = oRsTessera.Fields("pin").Value.ToString();
                        }
                        if (!oRsTessera.Fields("enabled").IsNull)
                        {
                            // Only 1 counts as enabled: any other integer gives false, and a
                            // non-integer value throws and makes Load return false.
                            this.Enabled = (int.Parse(oRsTessera.Fields("enabled").Value.ToString()) == 1);
                        }
                        if (!oRsTessera.Fields("saldo").IsNull)
                        {
                            // Numbers and dates are read by formatting the field as text and
                            // parsing it back with the current culture.
                            this.Saldo = decimal.Parse(oRsTessera.Fields("saldo").Value.ToString());
                        }
                        if (!oRsTessera.Fields("data_scad").IsNull)
                        {
                            this.DataScad = DateTime.Parse(oRsTessera.Fields("data_scad").Value.ToString());
                        }
                        else
                        {
                            this.DataScad = DateTime.MinValue;
                        }
                        if (!oRsTessera.Fields("costo_tessera").IsNull)
                        {
                            this.CostoTessera = decimal.Parse(oRsTessera.Fields("costo_tessera").Value.ToString());
                        }
                        if (!oRsTessera.Fields("idanagrafica").IsNull)
                        {
                            this.IdAnagrafica = int.Parse(oRsTessera.Fields("idanagrafica").Value.ToString());
                        }
                        // State rule, combined with the check further down: a disabled card with
                        // no expiry is Initialized, and an enabled card or one with an expiry is
                        // Usable. For ENABLED 0 and a null DATA_SCAD the state becomes Initialized
                        // and stays so. For ENABLED 0 with an expiry set, this test is skipped and
                        // the later test sets Usable.
                        if ((this.Enabled == false) && (oRsTessera.Fields("data_scad").IsNull))
                        {
                            this.State = Borsellino.Readers.CardState.Initialized;
                        }
                        if (!oRsTessera.Fields("data_ins").IsNull)
                        {
                            this.DataIns = DateTime.Parse(oRsTessera.Fields("data_ins").Value.ToString());
                        }
                        else
                        {
                            this.DataIns = DateTime.MinValue;
                        }
                        if (!oRsTessera.Fields("idnegozio_ins").IsNull)
                        {
                            this.IdNegozioIns = int.Parse(oRsTessera.Fields("idnegozio_ins").Value.ToString());
                        }
                        if (!oRsTessera.Fields("idcassa_ins").IsNull)
                        {
                            this.IdCassaIns = int.Parse(oRsTessera.Fields("idcassa_ins").Value.ToString());
                        }
                        if (!oRsTessera.Fields("idoperatore_ins").IsNull)
                        {
                            this.IdOperatoreIns = int.Parse(oRsTessera.Fields("idoperatore_ins").Value.ToString());
                        }
                        if (!oRsTessera.Fields("desc_cassa_ins").IsNull)
                        {
                            this.DescCassaIns = oRsTessera.Fields("desc_cassa_ins").Value.ToString();
                        }
                        if (!oRsTessera.Fields("desc_operatore_ins").IsNull)
                        {
                            this.DescOperatoreIns = oRsTessera.Fields("desc_operatore_ins").Value.ToString();
                        }
                        if (!oRsTessera.Fields("tipo_cassa_ins").IsNull)
                        {
                            this.TipoCassaIns = oRsTessera.Fields("tipo_cassa_ins").Value.ToString();
                        }
                        if (!oRsTessera.Fields("data_agg").IsNull)
                        {
                            this.DataAgg = DateTime.Parse(oRsTessera.Fields("data_agg").Value.ToString());
                        }
                        else
                        {
                            // Writes the field directly, with the same effect as the DataAgg
                            // setter.
                            this.dDataAgg = DateTime.MinValue;
                        }
                        if (!oRsTessera.Fields("idnegozio_agg").IsNull)
                        {
                            this.IdNegozioAgg = int.Parse(oRsTessera.Fields("idnegozio_agg").Value.ToString());
                        }
                        if (!oRsTessera.Fields("idcassa_agg").IsNull)
                        {
                            this.IdCassaAgg = int.Parse(oRsTessera.Fields("idcassa_agg").Value.ToString());
                        }
                        if (!oRsTessera.Fields("idoperatore_agg").IsNull)
                        {
                            this.IdOperatoreAgg = int.Parse(oRsTessera.Fields("idoperatore_agg").Value.ToString());
                        }
                        if (!oRsTessera.Fields("desc_cassa_agg").IsNull)
                        {
                            this.DescCassaAgg = oRsTessera.Fields("desc_cassa_agg").Value.ToString();
                        }
                        if (!oRsTessera.Fields("desc_operatore_agg").IsNull)
                        {
                            this.DescOperatoreAgg = oRsTessera.Fields("desc_operatore_agg").Value.ToString();
                        }
                        if (!oRsTessera.Fields("tipo_cassa_agg").IsNull)
                        {
                            this.TipoCassaAgg = oRsTessera.Fields("tipo_cassa_agg").Value.ToString();
                        }
                        if (!oRsTessera.Fields("transfer_idtessera").IsNull)
                        {
                            this.TransferIdTessera = oRsTessera.Fields("transfer_idtessera").Value.ToString();
                        }
                        if (!oRsTessera.Fields("transfer_idtipo").IsNull)
                        {
                            this.TransferIdTipo = int.Parse(oRsTessera.Fields("transfer_idtipo").Value.ToString());
                        }
                        if (!oRsTessera.Fields("transfer_saldo").IsNull)
                        {
                            this.TransferSaldo = decimal.Parse(oRsTessera.Fields("transfer_saldo").Value.ToString());
                        }
                        if (!oRsTessera.Fields("transfer_to_idtessera").IsNull)
                        {
                            this.Transfer_To_IdTessera = oRsTessera.Fields("transfer_to_idtessera").Value.ToString();
                        }
                        if (!oRsTessera.Fields("transfer_to_idtipo").IsNull)
                        {
                            this.Transfer_To_IdTipo = int.Parse(oRsTessera.Fields("transfer_to_idtipo").Value.ToString());
                        }
                        if (!oRsTessera.Fields("transfer_to_saldo").IsNull)
                        {
                            this.Transfer_To_Saldo = decimal.Parse(oRsTessera.Fields("transfer_to_saldo").Value.ToString());
                        }
                        if (!oRsTessera.Fields("idmod_pag").IsNull)
                        {
                            // The payment mode is looked up by id through clsModPag.GetmodPag on
                            // the same connection.
                            this.ModPag = clsModPag.GetmodPag(this.Connection, int.Parse(oRsTessera.Fields("idmod_pag").Value.ToString()));
                        }
                        // Any state other than Initialized, including one given to the
                        // constructor, becomes Usable here.
                        if ((this.Enabled == true) || !(oRsTessera.Fields("data_scad").IsNull) || (this.State != Borsellino.Readers.CardState.Initialized))
                        {
                            this.State = Borsellino.Readers.CardState.Usable;
                        }
                        // BLUEVO ATTENZIONE!!!!!.. trappato per eventuale passaggio a Borsellino 1.2
                        try
                        {
                            // Wrapped in its own try so that a table without the TIPO_IVA column
                            // still loads, with N as the VAT type.
                            if (!oRsTessera.Fields("tipo_iva").IsNull)
                            {
                                this.TipoIVA = oRsTessera.Fields("tipo_iva").Value.ToString();
                            }
                            else
                            {
                                this.TipoIVA = "N";
                            }
                        }
                        catch
                        {
                            this.TipoIVA = "N";
                        }
                    }
                    else
                    {
                        // The card is not in B_TESSERE. With pre-numbered cards enabled, it may
                        // exist as a precharged entry, which is reported as present, in the
                        // Initialized state, with its value as the balance.
                        if (FlagTesserePreNumerate(this.Connection))
                        {
                            // GESTIONE TESSERE PRECARICATE PER QUESTO PARTNER.
                            try
                            {
                                cSqlStatement = "select * from B_TESSERE_PRECARICATE" + "" + " where IDTIPO = " + this.IdTipo.ToString() + " and IDTESSERA = '" + this.IdTessera.Replace("'", "''") + "'";

                                // This query overwrites the presence cache with its own answer.
                                oRsTessera = (Priradex.Data.IRecordSet)Connection.ExecuteQuery(cSqlStatement);
                                lResult = !oRsTessera.EOF;
                                lPresent = lResult;
                                lCheckPresent = true;
                                if (!oRsTessera.EOF)
                                {
                                    this.State = Borsellino.Readers.CardState.Initialized;
                                    if (!oRsTessera.Fields("pin").IsNull)
                                    {
                                        this.PIN = oRsTessera.Fields("pin").Value.ToString();
                                    }
                                    if (!oRsTessera.Fields("valore").IsNull)
                                    {
                                        this.Saldo = decimal.Parse(oRsTessera.Fields("valore").Value.ToString());
                                    }
                                    if (!oRsTessera.Fields("scadenza").IsNull)
                                    {
                                        this.DataScad = DateTime.Parse(oRsTessera.Fields("scadenza").Value.ToString());
                                    }
                                    else
                                    {
                                        this.DataScad = DateTime.MinValue;
                                    }
                                    if (!oRsTessera.Fields("costo_tessera").IsNull)
                                    {
                                        this.CostoTessera = decimal.Parse(oRsTessera.Fields("costo_tessera").Value.ToString());
                                    }
                                }
                            }
                            catch (Exception ex)
                            {
                            }
                            // Reached even when the precharged lookup threw. Any card missing from
                            // B_TESSERE while pre-numbered cards are enabled therefore has a
                            // Usable state demoted to Initialized.
                            if (this.State == Borsellino.Readers.CardState.Usable)
                            {
                                this.State = Borsellino.Readers.CardState.Initialized;
                            }
                        }

                        // Found in neither table, so the card data is zeroed.
                        if (!lPresent)
                        {
                            this.PIN = "";
                            this.lEnabled = false;
                            this.nSaldo = 0;
                            this.IdNegozioIns = 0;
                            this.IdNegozioAgg = 0;
                            this.IdAnagrafica = 0;

                            this.PIN = "";
                            this.Enabled = false;
                            this.Saldo = decimal.Zero;
                            this.DataScad = DateTime.MinValue;
                            this.CostoTessera = decimal.Zero;
                        }
                        // Audit, transfer and payment fields are blanked for every card missing
                        // from B_TESSERE. A precharged card therefore keeps only its PIN, balance,
                        // expiry and cost from its row.
                        this.IdAnagrafica = 0;
                        this.DataIns = DateTime.MinValue;
                        this.IdNegozioIns = 0;
                        this.IdCassaIns = 0;
                        this.IdOperatoreIns = 0;
                        this.DescCassaIns = "";
                        this.DescOperatoreIns = "";
                        this.TipoCassaIns = "";
                        this.dDataAgg = DateTime.MinValue;
                        this.IdNegozioAgg = 0;
                        this.IdCassaAgg = 0;
                        this.IdOperatoreAgg = 0;
                        this.DescCassaAgg = "";
                        this.DescOperatoreAgg = "";
                        this.TipoCassaAgg = "";
                        this.TransferSaldo = decimal.Zero;
                        this.TransferIdTessera = "";
                        this.TransferIdTipo = 0;
                        this.Transfer_To_Saldo = decimal.Zero;
                        this.Transfer_To_IdTessera = "";
                        this.Transfer_To_IdTipo = 0;
                        // A placeholder payment mode with id 0 rather than null, so code that
                        // reads ModPag.IdModPag, such as Vendita, does not hit a null.
                        this.ModPag = new clsModPag(0, "");
                        this.TipoIVA = "N";

                        try
                        {
                            // The per-card parameter RIC_TIPOIVA overrides the N default when it
                            // is present and not blank; any error keeps N.
                            string cTipoIVA = clsParametroBorsellino.GetValore_DOTAZIONE(this.Connection, "RIC_TIPOIVA", clsParametroBorsellino.DefTipoFormatoDato.Testo, this.IdTessera).ToString();
                            if (cTipoIVA.Trim() != "")
                            {
                                this.TipoIVA = cTipoIVA;
                            }
                        }
                        catch
                        {
                        }
                        lResult = true;
                    }
                    lLoaded = true;
                    oRsTessera.Close();
                }
                catch (Exception ex)
                {
                    // On any exception the presence cache is invalidated, while fields assigned
                    // before the failure keep their new values.
                    lLoaded = false;
                    lPresent = false;
                    lCheckPresent = false;
                    lResult = false;
                }
            }
            else
            {
                // The connection check failed, so the card fields are blanked and the state flags
                // cleared before the modal error is shown.
                this.PIN = "";
                this.lEnabled = false;
                this.nSaldo = 0;
                this.IdNegozioIns = 0;
                this.IdNegozioAgg = 0;
                this.IdAnagrafica = 0;

                this.PIN = "";
                this.Enabled = false;
                this.Saldo = decimal.Zero;
                this.DataScad = DateTime.MinValue;
                this.CostoTessera = decimal.Zero;
                this.IdAnagrafica = 0;
                this.DataIns = DateTime.MinValue;
                this.IdNegozioIns = 0;
                this.IdCassaIns = 0;
                this.IdOperatoreIns = 0;
                this.DescCassaIns = "";
                this.DescOperatoreIns = "";
                this.TipoCassaIns = "";
                this.dDataAgg = DateTime.MinValue;
                this.IdNegozioAgg = 0;
                this.IdCassaAgg = 0;
                this.IdOperatoreAgg = 0;
                this.DescCassaAgg = "";
                this.DescOperatoreAgg = "";
                this.TipoCassaAgg = "";
                this.TransferSaldo = decimal.Zero;
                this.TransferIdTessera = "";
                this.TransferIdTipo = 0;
                this.Transfer_To_Saldo = decimal.Zero;
                this.Transfer_To_IdTessera = "";
                this.Transfer_To_IdTipo = 0;
                this.ModPag = new clsModPag(0, "");
                this.TipoIVA = "N";

                lLoaded = false;
                lPresent = false;
                lCheckPresent = false;
                lResult = false;
                frmMessage.ShowDialog("Impossibile stabilire la connesione al database del Borsellino.", "Errore di connessione.");
            }
            return lResult;
        }

        /// <summary>
        /// Inserts this card as a new B_TESSERE row unless a row with the same key exists. When
        /// TransferIdTessera is set, the same transaction also records a B_TRANSFER row and empties
        /// and disables the source card. It returns false and sets oLastError on a duplicate, a
        /// failed statement or any exception, and the transaction is rolled back when a step inside
        /// it fails.
        /// </summary>
        public bool Create()
        {
            bool lResult = true;

            try
            {
                if ((IdTipo == 0) || (Tipology == ""))
                {
                    // GET WELCOME Tipology
                    clsTipoTessera oTipo = clsTipoTessera.GetTipo(this.Connection, 0);
                    this.IdTipo = oTipo.IdTipo;
                    this.Tipology = oTipo.Tipology;
                }

                if (!lResult)
                {
                    this.oLastError = new Exception("Non tutti i dati della tessera sono validi.");
                }
                else
                {
                    #region Controllo che la tessera non sia già presente
                    string cSqlStatement = "";
                    // The duplicate check runs before the transaction opens, using the type that
                    // may have been replaced just above.
                    cSqlStatement = "select * from B_TESSERE where IDTIPO = " + this.IdTipo.ToString() + " and IDTESSERA = '" + this.IdTessera.Replace("'", "''") + "'";
                    Priradex.Data.IRecordSet oRsTessera = (Priradex.Data.IRecordSet)Connection.ExecuteQuery(cSqlStatement);
                    lResult = (oRsTessera.EOF);
                    oRsTessera.Close();

                    if (!lResult)
                    {
                        this.oLastError = new Exception("Questa tessera è già stata creata.");
                    }
                    else
                    {
                        Connection.BeginTransaction();
                        try
                        {
                            // Decimal values have their comma turned into a point so that Oracle
                            // reads them as numbers under a comma-decimal culture; for example,
                            // 12,50 becomes 12.50. Dates go through FormatDateOracle, so
                            // DateTime.MinValue becomes null, and the Agg columns are inserted as
                            // null.
                            cSqlStatement = "insert into B_TESSERE" + "" + " " + " (" + " IDTESSERA, " + " IDTIPO, " + " PIN, " + " ENABLED, " + " TIPO_IVA, " + " SALDO, " + " DATA_SCAD, " + " COSTO_TESSERA, " + " IDMOD_PAG, " + " TRANSFER_SALDO, " + " TRANSFER_IDTESSERA, " + " TRANSFER_IDTIPO, " + " IDANAGRAFICA, " + " DATA_INS, " + " IDNEGOZIO_INS, " + " IDCASSA_INS, " + " IDOPERATORE_INS, " + " DESC_CASSA_INS, " + " DESC_OPERATORE_INS, " + " TIPO_CASSA_INS, " + " DATA_AGG, " + " IDNEGOZIO_AGG, " + " IDCASSA_AGG, " + " IDOPERATORE_AGG, " + " DESC_CASSA_AGG, " + " DESC_OPERATORE_AGG, " + " TIPO_CASSA_AGG " + " ) " + " values " + " ( " + " '" + this.IdTessera.Replace("'", "''") + "', " + this.IdTipo.ToString() + ", " + " '" + this.PIN.Replace("'", "''") + "', " + " " + (this.Enabled == true ? "1" : "0") + ", " + " '" + this.TipoIVA.Replace("'", "''") + "'," + this.Saldo.ToString().Replace(",", ".") + ", " + this.FormatDateOracle(this.DataScad) + ", " + this.CostoTessera.ToString().Replace(',', '.') + ",";
                            if (ModPag == null)
                            {
                                // A missing payment mode is written as id 0.
                                cSqlStatement += " 0,";
                            }
                            else
                            {
                                cSqlStatement += " " + this.ModPag.IdModPag.ToString() + ",";
                            }
                            cSqlStatement += " " + this.TransferSaldo.ToString().Replace(',', '.') + ", " + " '" + this.TransferIdTessera.Replace("'", "''") + "', " + " " + this.TransferIdTipo.ToString() + ", " + this.IdAnagrafica.ToString() + ", " + this.FormatDateOracle(this.DataIns) + ", " + " " + this.IdNegozioIns.ToString() + ", " + " " + this.IdCassaIns.ToString() + ", " + " " + this.IdOperatoreIns.ToString() + ", " + " '" + this.DescCassaIns.Replace("'", "''") + "', " + " '" + this.DescOperatoreIns.Replace("'", "''") + "', " + " '" + this.TipoCassaIns.Replace("'", "''") + "', " + " null, " + " null, " + " null, " + " null, " + " null, " + " null, " + " null " + " ) ";

                            // The value returned for IDOPERAZIONE becomes IdOperazioneIns; zero or
                            // less counts as failure and leads to the rollback.
                            this.nIdOperazioneINS = int.Parse(Connection.ExecuteNonQuery(cSqlStatement, "IDOPERAZIONE", false).ToString());
                            lResult = (this.nIdOperazioneINS > 0);

                            //Aggiungo anche il trasferimento e il relativo storno
                            if (lResult && this.TransferIdTessera != "")
                            {
                                // Transfer record for the new card: previous balance 0 and value
                                // TransferSaldo, with the insert till and operator.
                                cSqlStatement = "insert into B_TRANSFER" + "" + " ( " + " IDTESSERA, " + " IDTIPO, " + " SALDO_PREC, " + " VALORE, " + " TRANSFER_IDTESSERA, " + " TRANSFER_IDTIPO, " + " IDNEGOZIO, " + " IDCASSA, " + " IDOPERATORE, " + " DESC_CASSA, " + " DESC_OPERATORE, " + " TIPO_CASSA " + " ) " + " values " + " ( " + " '" + this.IdTessera.Replace("'", "''") + "', " + this.IdTipo.ToString() + ", " + " 0, " +
                                    this.TransferSaldo.ToString().Replace(",", ".") + ", " + " '" + this.TransferIdTessera.Replace("'", "''") + "', " + " " + this.TransferIdTipo.ToString() + ", " + " " + this.IdNegozioIns.ToString() + ", " + " " + this.IdCassaIns.ToString() + ", " + " " + this.IdOperatoreIns.ToString() + ", " + " '" + this.DescCassaIns.Replace("'", "''") + "', " + " '" + this.DescOperatoreIns.Replace("'", "''") + "', " + " '" + this.TipoCassaIns.Replace("'", "''") + "' " + " ) ";

                                lResult = (int.Parse(Connection.ExecuteNonQuery(cSqlStatement, false).ToString()) > 0);


                                // 24-05-2006 -- Le tessere si disattivano e vengono svuotate solo al primo storno/transfer.
                                //Aggiorno anche la tessera da cui sto facendo il transfer "storno"
                                if (lResult)
                                {
                                    // In an Oracle UPDATE every right-hand side sees the row as it
                                    // was before the statement. TRANSFER_TO_SALDO therefore
                                    // receives the old balance even though SALDO is set to 0 in
                                    // the same statement.
                                    cSqlStatement = "" + "" + "update B_TESSERE set " + " TRANSFER_TO_SALDO = SALDO, " + " SALDO = 0, " + // STORNO del saldo sulla vecchia tessera
                                     " ENABLED = 0, " + " TRANSFER_TO_IDTESSERA = '" + this.IdTessera.Replace("'", "''") + "', " + " TRANSFER_TO_IDTIPO = " + this.IdTipo.ToString() + " " + " where IDTESSERA = '" + this.TransferIdTessera.Replace("'", "''") + "'" + " and IDTIPO = " + this.TransferIdTipo.ToString();
                                    // If the source card does not exist, no row is updated, the
                                    // result is false and the whole creation is rolled back.
                                    lResult = (int.Parse(Connection.ExecuteNonQuery(cSqlStatement, false).ToString()) > 0);
                                }
                            }

                        }
                        catch (Exception ex)
                        {
                            lResult = false;
                            this.oLastError = ex;
                        }

                        if (lResult)
                        {
                            Connection.EndTransaction();
                        }
                        else
                        {
                            Connection.RollBack();
                        }

                    }
                    #endregion
                }
            }
            catch (Exception ex)
            {
                lResult = false;
                this.oLastError = ex;
            }

            return lResult;
        }

        /// <summary>
        /// Builds an Oracle to_date expression from the year, month, day, hour, minute and second,
        /// dropping fractions of a second. For month 7, day 3 and time 14:05:09, the digits after
        /// the four-digit year are 0703140509. DateTime.MinValue yields the literal null.
        /// </summary>
        public string FormatDateOracle(DateTime dDate)
        {
            if (dDate == DateTime.MinValue)
            {
                return "null";
            }
            else
            {
                return "to_date('" +
                    dDate.Year.ToString("0000") +
                    dDate.Month.ToString("00") +
                    dDate.Day.ToString("00") +
                    dDate.Hour.ToString("00") +
                    dDate.Minute.ToString("00") +
                    dDate.Second.ToString("00") +
                    "','YYYYMMDDHH24MISS')";
            }
        }

        /// <summary>
        /// Records the sale of an existing card. One transaction copies the current till and
        /// operator (the Agg fields) into the INS columns, writes cost, payment mode and expiry,
        /// and enables the card. When clsDriverTessera has a local session and the cost is above 0,
        /// a VENDITA row is also written to B_TRANSACTION and its id is stored in
        /// LastLocalIdTransaction. ModPag must not be null: the update reads ModPag.IdModPag, and a
        /// null throws, which rolls the transaction back.
        /// </summary>
        public bool Vendita()
        {
            bool lResult = true;

            try
            {
                string cSqlStatement = "";

                Connection.BeginTransaction();
                try
                {
                    // The sale time, DataAgg, is written as DATA_INS, so the card's insert data
                    // becomes the sale data.
                    cSqlStatement = "update B_TESSERE" + "" + " set " + " IDANAGRAFICA = " + this.IdAnagrafica.ToString() + ", " + " DATA_INS = " + this.FormatDateOracle(this.DataAgg) + ", " + " IDNEGOZIO_INS = " + this.IdNegozioAgg.ToString() + ", " + " IDCASSA_INS = " + this.IdCassaAgg.ToString() + ", " + " IDOPERATORE_INS = " + this.IdOperatoreAgg.ToString() + ", " + " DESC_CASSA_INS = '" + this.DescCassaAgg.Replace("'", "''") + "', " + " DESC_OPERATORE_INS = '" + this.DescOperatoreAgg.Replace("'", "''") + "', " + " TIPO_CASSA_INS = '" + this.TipoCassaAgg.Replace("'", "''") + "', "
                        + " COSTO_TESSERA = " + this.CostoTessera.ToString().Replace(",", ".") + ", "
                        + " IDMOD_PAG = " + this.ModPag.IdModPag.ToString() + ", "
                        + " DATA_SCAD = " + this.FormatDateOracle(this.DataScad) + ", "
                        + " ENABLED = 1"
                        + " where IDTIPO = " + this.IdTipo.ToString() + " and IDTESSERA = '" + this.IdTessera.Replace("'", "''") + "'";

                    lResult = (int.Parse(Connection.ExecuteNonQuery(cSqlStatement, false).ToString()) > 0);

                    if (lResult)
                    {
                        // With no local session or a zero cost, the B_TRANSACTION row is skipped
                        // entirely.
                        if ((clsDriverTessera.LocalIdSessione > 0) && (CostoTessera > 0))
                        {
                            // Se viene trovata una connessione ad un'altro database
                            // sulla stessa macchina. Viene inserita inoltre la riga 
                            // in tabella sul db remoto

                            string cDbLinkCinema = "";
                            // For the EVOLUTION user the table is reached through the
                            // @DBLINK_CINEMA database link; for CINEMA or any other user, the
                            // plain table name is used.
                            if (clsDriverTessera.LocalOracleUser == "CINEMA")
                            {
                            }
                            else if (clsDriverTessera.LocalOracleUser == "EVOLUTION")
                            {
                                cDbLinkCinema = "@DBLINK_CINEMA";
                            }
                            // Solo se è stata determinata una connessione valida sul database EXTERN 
                            // inserisco la riga anche su B_TRANSACTION AS400

                            string cRepartoVendita = clsParametroBorsellino.GetValore(this.Connection, "INIT_REPARTO_SCONTRINO");
                            // COD_REPARTO is included only when INIT_REPARTO_SCONTRINO is not
                            // blank. The value list below follows the same rule, so columns and
                            // values stay aligned.
                            cSqlStatement = "insert into B_TRANSACTION" + cDbLinkCinema;
                            if (cRepartoVendita.Trim() != "")
                            {
                                cSqlStatement += " (IDTESSERA, IDTIPO, IDSESSIONE, OPERAZIONE, TIPO, IMPORTO, COD_REPARTO, MOD_PAG)";
                            }
                            else
                            {
                                cSqlStatement += " (IDTESSERA, IDTIPO, IDSESSIONE, OPERAZIONE, TIPO, IMPORTO, MOD_PAG)";
                            }
                            cSqlStatement += " values ";
                            cSqlStatement += " (";
                            cSqlStatement += " '" + this.IdTessera.Replace("'", "''") + "',";
                            cSqlStatement += this.IdTipo.ToString() + ",";
                            cSqlStatement += " " + clsDriverTessera.LocalIdSessione.ToString() + ",";
                            cSqlStatement += " 'VENDITA', 'V',";
                            cSqlStatement += " " + this.CostoTessera.ToString().Replace(",", ".") + ",";
                            if (cRepartoVendita.Trim() != "")
                            {
                                cSqlStatement += " '" + cRepartoVendita.Replace("'", "''") + "',";
                            }
                            // The payment code comes from the trimmed, upper-cased description:
                            // CONTANTI gives CS, BANCOMAT gives BK, CARTA DI CREDITO gives CC, and
                            // anything else, or no payment mode, gives CS. The lookup below
                            // repeats the same mapping so that it matches the inserted row.
                            if (ModPag == null)
                            { cSqlStatement += " 'CS'"; }
                            else if (ModPag.Descr.Trim().ToUpper().StartsWith("CONTANTI"))
                            { cSqlStatement += " 'CS'"; }
                            else if (ModPag.Descr.Trim().ToUpper().StartsWith("BANCOMAT"))
                            { cSqlStatement += " 'BK'"; }
                            else if (ModPag.Descr.Trim().ToUpper().StartsWith("CARTA DI CREDITO"))
                            { cSqlStatement += " 'CC'"; }
                            else
                            { cSqlStatement += " 'CS'"; }
                            cSqlStatement += " )";
                            // Runs on clsDriverTessera.LocalConnection, not on this.Connection.
                            clsDriverTessera.LocalConnection.ExecuteNonQuery(cSqlStatement, true);

                            // OTTIENE IDTRANSACTION
                            this.LastLocalIdTransaction = 0;
                            // The new id is read back as the highest IDTRANSACTION among rows
                            // matching every value just inserted; if identical rows already exist,
                            // the highest of them is taken.
                            cSqlStatement = "select MAX(IDTRANSACTION) as IDTRANSACTION from B_TRANSACTION" + cDbLinkCinema;
                            cSqlStatement += " where ";
                            cSqlStatement += " IDTESSERA = '" + this.IdTessera.Replace("'", "''") + "'";
                            cSqlStatement += " and IDTIPO = " + this.IdTipo.ToString();
                            cSqlStatement += " and IDSESSIONE = " + clsDriverTessera.LocalIdSessione.ToString();
                            cSqlStatement += " and OPERAZIONE = 'VENDITA'";
                            cSqlStatement += " and TIPO = 'V'";
                            cSqlStatement += " and IMPORTO = " + this.CostoTessera.ToString().Replace(",", ".");
                            if (cRepartoVendita.Trim() != "")
                            {
                                cSqlStatement += " and COD_REPARTO = '" + cRepartoVendita.Replace("'", "''") + "'";
                            }
                            if (ModPag == null)
                            { cSqlStatement += " and MOD_PAG = 'CS'"; }
                            else if (ModPag.Descr.Trim().ToUpper().StartsWith("CONTANTI"))
                            { cSqlStatement += " and MOD_PAG = 'CS'"; }
                            else if (ModPag.Descr.Trim().ToUpper().StartsWith("BANCOMAT"))
                            { cSqlStatement += " and MOD_PAG = 'BK'"; }
                            else if (ModPag.Descr.Trim().ToUpper().StartsWith("CARTA DI CREDITO"))
                            { cSqlStatement += " and MOD_PAG = 'CC'"; }
                            else
                            { cSqlStatement += " and MOD_PAG = 'CS'"; }


                            Priradex.Data.IRecordSet oRs = (Priradex.Data.IRecordSet)clsDriverTessera.LocalConnection.ExecuteQuery(cSqlStatement);
                            if (!oRs.EOF)
                            {
                                if (!oRs.Fields("idtransaction").IsNull)
                                {
                                    this.LastLocalIdTransaction = int.Parse(oRs.Fields("idtransaction").Value.ToString());
                                }
                            }
                            oRs.Close();
                        }



                    }
                    this.lEnabled = true;
                }
                catch (Exception ex)
                {
                    lResult = false;
                    this.oLastError = ex;
                }


                if (lResult)
                {
                    Connection.EndTransaction();
                }
                else
                {
                    Connection.RollBack();
                }

            }
            catch (Exception ex)
            {
                lResult = false;
                this.oLastError = ex;
            }
            return lResult;
        }


        /// <summary>
        /// Writes ENABLED as 1 or 0 in its own transaction. The in-memory flag changes only after a
        /// commit in which at least one row was updated.
        /// </summary>
        public bool UpdateEnable(bool NuovoEnabled)
        {
            bool lResult = true;

            try
            {
                if (!lResult)
                {
                    this.oLastError = new Exception("Non tutti i dati della tessera sono validi.");
                }
                else
                {
                    string cSqlStatement = "";

                    Connection.BeginTransaction();
                    try
                    {
                        cSqlStatement = "update B_TESSERE" + "" + " set ";

                        if (NuovoEnabled)
                        {
                            cSqlStatement += " ENABLED = 1 ";
                        }
                        else
                        {
                            cSqlStatement += " ENABLED = 0 ";
                        }


                        cSqlStatement += " where IDTIPO = " + this.IdTipo.ToString() + " and IDTESSERA = '" + this.IdTessera.Replace("'", "''") + "'";

                        lResult = (int.Parse(Connection.ExecuteNonQuery(cSqlStatement, false).ToString()) > 0);
                    }
                    catch (Exception ex)
                    {
                        lResult = false;
                        this.oLastError = ex;
                    }


                    if (lResult)
                    {
                        Connection.EndTransaction();
                        this.lEnabled = NuovoEnabled;
                    }
                    else
                    {
                        Connection.RollBack();
                    }

                }
            }
            catch (Exception ex)
            {
                lResult = false;
                this.oLastError = ex;
            }

            return lResult;
        }

        /// <summary>
        /// Writes SALDO for this card's key without opening a transaction of its own;
        /// StornoUtilizzo calls it while its own transaction is open. The in-memory balance changes
        /// only when a row was updated, and failures set oLastError and return false.
        /// </summary>
        public bool UpdateSaldo(decimal NuovoSaldo)
        {
            bool lResult = true;

            try
            {
                if (!lResult)
                {
                    this.oLastError = new Exception("Non tutti i dati della tessera sono validi.");
                }
                else
                {
                    string cSqlStatement = "";
                    try
                    {
                        // The comma is turned into a point so that the decimal literal parses in
                        // SQL; for example, 7,25 becomes 7.25.
                        cSqlStatement = "update B_TESSERE set SALDO = " + NuovoSaldo.ToString().Replace(",", ".");

                        cSqlStatement += " where IDTIPO = " + this.IdTipo.ToString() + " and IDTESSERA = '" + this.IdTessera.Replace("'", "''") + "'";

                        lResult = (int.Parse(Connection.ExecuteNonQuery(cSqlStatement, false).ToString()) > 0);
                    }
                    catch (Exception ex)
                    {
                        lResult = false;
                        this.oLastError = ex;
                    }

                    if (lResult)
                    {
                        this.nSaldo = NuovoSaldo;
                    }

                }
            }
            catch (Exception ex)
            {
                lResult = false;
                this.oLastError = ex;
            }

            return lResult;
        }

        /// <summary>
        /// Moves the whole balance of the card named by TransferIdTessera and TransferIdTipo into
        /// this card, in one transaction of three statements. With this card at 10 and the source
        /// at 25, B_TRANSFER gets SALDO_PREC 10 and VALORE 25, and this card gets SALDO 35 and
        /// TRANSFER_SALDO 25. The source then gets TRANSFER_TO_SALDO 25, SALDO 0 and ENABLED 0. The
        /// source is emptied last because the first two statements read its balance through
        /// subqueries.
        /// </summary>
        public bool UpdateTransfer()
        {
            bool lResult = true;

            try
            {
                if (!lResult)
                {
                    this.oLastError = new Exception("Non tutti i dati della tessera sono validi.");
                }
                else
                {

                    string cSqlStatement = "";

                    Connection.BeginTransaction();
                    try
                    {
                        if (lResult)
                        {
                            // Both amounts come from subqueries at execution time, not from the
                            // in-memory Saldo fields, and the record uses the Agg till and
                            // operator.
                            cSqlStatement = "insert into B_TRANSFER" + "" + " ( " + " IDTESSERA, " + " IDTIPO, " + " SALDO_PREC, " + " VALORE, " + " TRANSFER_IDTESSERA, " + " TRANSFER_IDTIPO, " + " IDNEGOZIO, " + " IDCASSA, " + " IDOPERATORE, " + " DESC_CASSA, " + " DESC_OPERATORE, " + " TIPO_CASSA " + " ) " + " values " + " ( " + " '" + this.IdTessera.Replace("'", "''") + "', " + this.IdTipo.ToString() + ", " + " (SELECT SALDO FROM B_TESSERE WHERE IDTESSERA = '" + this.IdTessera.Replace("'", "''") + "' AND IDTIPO = " + this.IdTipo.ToString() + ")," +
                                " (SELECT SALDO FROM B_TESSERE WHERE IDTESSERA = '" + this.TransferIdTessera.Replace("'", "''") + "' AND IDTIPO = " + this.TransferIdTipo.ToString() + ")," + " '" + this.TransferIdTessera.Replace("'", "''") + "', " + " " + this.TransferIdTipo.ToString() + ", " + " " + this.IdNegozioAgg.ToString() + ", " + " " + this.IdCassaAgg.ToString() + ", " + " " + this.IdOperatoreAgg.ToString() + ", " + " '" + this.DescCassaAgg.Replace("'", "''") + "', " + " '" + this.DescOperatoreAgg.Replace("'", "''") + "', " + " '" + this.TipoCassaAgg.Replace("'", "''") + "' " + " ) ";

                            lResult = (int.Parse(Connection.ExecuteNonQuery(cSqlStatement, false).ToString()) > 0);
                        }

                        if (lResult)
                        {
                            // SALDO plus the subquery adds the source balance as stored in the
                            // database at this moment.
                            cSqlStatement = "update B_TESSERE" + "" + " set " + " TRANSFER_IDTESSERA = '" + this.TransferIdTessera.Replace("'", "''") + "', " + " TRANSFER_IDTIPO = " + this.TransferIdTipo.ToString() + ", " + " TRANSFER_SALDO = (SELECT SALDO FROM B_TESSERE WHERE IDTESSERA = '" + this.TransferIdTessera.Replace("'", "''") + "' AND IDTIPO = " + this.TransferIdTipo.ToString() + "), " + " SALDO = SALDO + (SELECT SALDO FROM B_TESSERE WHERE IDTESSERA = '" + this.TransferIdTessera.Replace("'", "''") + "' AND IDTIPO = " + this.TransferIdTipo.ToString() + ") " + " where IDTIPO = " + this.IdTipo.ToString() + " and IDTESSERA = '" + this.IdTessera.Replace("'", "''") + "'";

                            lResult = (int.Parse(Connection.ExecuteNonQuery(cSqlStatement, false).ToString()) > 0);
                        }

                        if (lResult)
                        {
                            // 24-05-2006 -- Le tessere si disattivano e vengono svuotate solo al primo storno/transfer.
                            //Aggiorno anche la tessera da cui sto facendo il transfer "storno"
                            cSqlStatement = "" + "" + "update B_TESSERE set " + " TRANSFER_TO_SALDO = SALDO, " + " SALDO = 0, " + // STORNO del saldo sulla vecchia tessera
                             " ENABLED = 0, " + " TRANSFER_TO_IDTESSERA = '" + this.IdTessera.Replace("'", "''") + "', " + " TRANSFER_TO_IDTIPO = " + this.IdTipo.ToString() + " " + " where IDTESSERA = '" + this.TransferIdTessera.Replace("'", "''") + "'" + " and IDTIPO = " + this.TransferIdTipo.ToString();
                            lResult = (int.Parse(Connection.ExecuteNonQuery(cSqlStatement, false).ToString()) > 0);
                        }

                    }
                    catch (Exception ex)
                    {
                        lResult = false;
                        this.oLastError = ex;
                    }


                    if (lResult)
                    {
                        Connection.EndTransaction();
                        // The balance is read back after the commit so that the object matches the
                        // database total.
                        nSaldo = GetSaldoTessera(this.Connection, this.IdTessera, this.IdTipo);
                    }
                    else
                    {
                        Connection.RollBack();
                    }

                }
            }
            catch (Exception ex)
            {
                lResult = false;
                this.oLastError = ex;
            }

            return lResult;
        }
        /// <summary>
        /// Returns the stored balance, or 0 when the row is missing, SALDO is null or the query
        /// fails; callers cannot tell these cases from a real zero balance.
        /// </summary>
        public static decimal GetSaldoTessera(Priradex.Data.IConnection Connection, string IdTessera, int IdTipo)
        {
            decimal nResult = 0;
            try
            {
                string cSqlStatement = "select SALDO from B_TESSERE where IDTESSERA = '" + IdTessera.Replace("'", "''") + "' and IDTIPO = " + IdTipo.ToString();
                IRecordSet oRs = (IRecordSet)Connection.ExecuteQuery(cSqlStatement);
                if (!(oRs.EOF))
                {
                    if (!(oRs.Fields("saldo").IsNull))
                    {
                        nResult = decimal.Parse(oRs.Fields("saldo").Value.ToString());
                    }
                }
                oRs.Close();
            }
            catch
            { }
            return nResult;
        }

        /// <summary>
        /// Highest operation id linked to the card, taken across its own row, valid recharges
        /// (STATO 1, TIPO V), transfers in either direction and valid usage details. MAX over the
        /// union skips the null that each empty branch returns. With no ids anywhere, or on an
        /// error, the result is 0.
        /// </summary>
        public static int GetMaxIdOperazione(Priradex.Data.IConnection Connection, string IdTessera, int IdTipo)
        {
            int nResult = 0;
            try
            {
                string cSqlStatement = "";

                cSqlStatement = "select MAX(IDOPERAZIONE) as IDOPERAZIONE from " +
                        " ( " +
                        "select IDOPERAZIONE from B_TESSERE where IDTESSERA = '" + IdTessera.Replace("'", "''") + "' and IDTIPO = " + IdTipo.ToString() +

                        " union all " +
                        " select MAX(IDOPERAZIONE) AS IDOPERAZIONE from B_RICARICA where STATO = 1 and TIPO = 'V' and IDTESSERA = '" + IdTessera.Replace("'", "''") + "' and IDTIPO = " + IdTipo.ToString() +

                        " union all " +
                        " select MAX(IDOPERAZIONE) AS IDOPERAZIONE from B_TRANSFER where IDTESSERA = '" + IdTessera.Replace("'", "''") + "' and IDTIPO = " + IdTipo.ToString() +
                        " union all " +
                        " select MAX(IDOPERAZIONE) AS IDOPERAZIONE from B_TRANSFER where TRANSFER_IDTESSERA = '" + IdTessera.Replace("'", "''") + "' and TRANSFER_IDTIPO = " + IdTipo.ToString() +
                        " union all " +
                        " select MAX(IDOPERAZIONE) AS IDOPERAZIONE from B_UTILIZZI_DET where STATO = 1 and IDTESSERA = '" + IdTessera.Replace("'", "''") + "' and IDTIPO = " + IdTipo.ToString() +
                        " )";

                IRecordSet oRs = (IRecordSet)Connection.ExecuteQuery(cSqlStatement);
                if (!(oRs.EOF))
                {
                    if (!(oRs.Fields("idoperazione").IsNull))
                    {
                        nResult = int.Parse(oRs.Fields("idoperazione").Value.ToString());
                    }
                }
                oRs.Close();
            }
            catch
            { }

            return nResult;
        }


        /// <summary>
        /// Writes the PIN of Tessera and commits. The existence check uses IDTESSERA alone, while
        /// the update also matches IDTIPO, so the result is true whenever any row has that id, even
        /// if the update itself matched none.
        /// </summary>
        public static bool SavePin(Priradex.Data.IConnection Connection, clsTessera Tessera)
        {
            bool lResult = false;
            try
            {
                string cSql = "select * from B_TESSERE where IDTESSERA = '" + Tessera.IdTessera.Replace("'", "''") + "'";
                IRecordSet oRsPin = (IRecordSet)Connection.ExecuteQuery(cSql);
                lResult = !(oRsPin.EOF);
                oRsPin.Close();
                if (lResult)
                {
                    cSql = "update B_TESSERE set PIN = '" + Tessera.PIN.Replace("'", "''") + "' where IDTESSERA = '" + Tessera.IdTessera.Replace("'", "''") + "' and IDTIPO = " + Tessera.IdTipo.ToString();
                    Connection.ExecuteNonQuery(cSql, false);
                    // An explicit commit statement ends the session's current work, including
                    // anything else pending on this connection.
                    Connection.ExecuteNonQuery("commit", false);

                    lResult = true;
                }

            }
            catch
            {
                lResult = false;
            }
            return lResult;
        }

        /// <summary>
        /// Produces an 8-digit PIN from four cryptographically random bytes: the unsigned value
        /// modulo 99999999, plus 1, lies between 1 and 99999999 and is zero-padded. A raw value of
        /// 123 gives 124 and the string 00000124. On any error the result is an empty string.
        /// </summary>
        public static string GetRandomPIN(Priradex.Data.IConnection Connection, clsTessera oTessera)
        {
            string cResult = "";
            try
            {
                byte[] aRandom = new byte[4];
                using (System.Security.Cryptography.RNGCryptoServiceProvider oRng = new System.Security.Cryptography.RNGCryptoServiceProvider())
                {
                    oRng.GetBytes(aRandom);
                }
                uint nPin = (BitConverter.ToUInt32(aRandom, 0) % 99999999u) + 1u;
                cResult = nPin.ToString("00000000");
            }
            catch
            {
                cResult = "";
            }

            return cResult;
        }

        /// <summary>
        /// Sets DATA_SCAD for every row with this IDTESSERA, whatever its type, then commits;
        /// DateTime.MinValue writes null. The in-memory DataScad is not changed.
        /// </summary>
        public bool UpdateScadenza(DateTime dScadenza)
        {
            bool lResult = false;
            try
            {
                string cSql = "update B_TESSERE set DATA_SCAD = " + this.FormatDateOracle(dScadenza) + " where IDTESSERA = '" + this.IdTessera.Replace("'", "''") + "'";
                Connection.ExecuteNonQuery(cSql, false);
                Connection.ExecuteNonQuery("commit", false);

                lResult = true;


            }
            catch
            {
                lResult = false;
            }
            return lResult;

        }

        /// <summary>
        /// True between InizioEmissione or InizioEmissioneEvolution and the matching Fine call.
        /// </summary>
        public bool InEmissione
        { get { return (this.oUtilizzo != null); } }


        /***
         * BLUEVO
         * InizioEmissioneEvolution
         * FineEmissioneEvolution
         **/
        public bool InizioEmissioneEvolution(int IdNegozioEmissione)
        {
            // Opens a spending session in memory only. It creates a clsUtilizzo with a fresh id,
            // this card's key, the given shop, state 1 and the current balance as both previous
            // and current saldo; nothing is written to the database here.
            log.Debug("clsTessera.InizioEmissioneEvolution");

            this.oUtilizzo = new clsUtilizzo(Connection);
            this.oUtilizzo.IdUtilizzo = clsUtilizzo.GetNewIdUtilizzo(Connection);
            this.oUtilizzo.IdTessera = this.IdTessera;
            this.oUtilizzo.IdTipo = this.IdTipo;
            this.oUtilizzo.IdNegozio = IdNegozioEmissione;
            this.oUtilizzo.Stato = 1;
            // 24-05-2006 Metto subito il saldo precedente.. decrementato sul PagaScontrino
            this.oUtilizzo.SaldoPrecedente = this.Saldo;
            this.oUtilizzo.Saldo = this.Saldo;
            // Usage type C marks sessions paid through PagaScontrino; StornoUtilizzo deletes the
            // mirrored B_TRANSACTION row only for type C.
            this.oUtilizzo.TipoUso = "C";
            this.oUtilizzo.IdCassa = this.IdCassaAgg;
            this.oUtilizzo.IdOperatore = this.IdOperatoreAgg;
            this.oUtilizzo.DescCassa = this.DescCassaAgg;
            this.oUtilizzo.DescOperatore = this.DescOperatoreAgg;
            return true;
        }

        public bool FineEmissioneEvolution()
        {
            // Ends the session in memory only, so saved details stay in the database. The document
            // totals are cleared too, so the next session starts without them.
            log.Debug("clsTessera.FineEmissioneEvolution");
            this.oUtilizzo = null;

            // BLUEVO 02/06/2006 devo svuotare anche il TotaliDocumento
            if (this.TotaliDocumento != null)
            {
                this.TotaliDocumento.Clear();
            }
            this.TotaliDocumento = null;

            return true;
        }

        /// <summary>
        /// Pays one payment, IdPag, read from the other connection, with this card. An open session
        /// is required: the debug line below reads oUtilizzo.Valore, and without a session that
        /// throws and the method returns false. With a balance of 30 and a payment of 12.5, the
        /// saved detail has SaldoPrecedente 30, Valore 12.5 and Saldo 17.5.
        /// </summary>
        public bool PagaScontrino(Priradex.Data.IConnection ConnectionEvolution, int IdPag)
        {
            bool lResult = true;

            try
            {
                log.Debug("clsTessera.PagaScontrino ConnectionEvolution, IdPag = " + IdPag.ToString());

                clsUtilizzoDettaglio oDett = new clsUtilizzoDettaglio(Connection);


                // Passing the field by ref lets LoadPagamentoEvolution read and replace the totals
                // held on this object, which then carry over to later payments until
                // FineEmissioneEvolution.
                lResult = oDett.LoadPagamentoEvolution(ConnectionEvolution, IdPag, ref this.TotaliDocumento);
                log.Debug("clsTessera.PagaScontrino LoadPagamentoEvolution " + lResult.ToString());
                if (lResult)
                {
                    // An insufficient balance returns false before any transaction is opened.
                    lResult = (this.Saldo >= oDett.ImportoPagamento);
                    log.Debug("clsTessera.PagaScontrino this.Saldo = " + this.Saldo.ToString() + " this.oUtilizzo.Valore = " + this.oUtilizzo.Valore.ToString() + " Dettaglio.ImportoPagamento = " + oDett.ImportoPagamento.ToString());
                }
                if (lResult)
                {

                    try
                    {
                        Connection.BeginTransaction();

                        if (lResult)
                        {
                            // The detail is tied to the open session and the current shop, with
                            // usage type C, operation P and the payment amount as its value.
                            oDett.IdUtilizzo = this.oUtilizzo.IdUtilizzo;
                            oDett.IdNegozio = this.IdNegozioAgg;
                            oDett.IdTessera = this.IdTessera;
                            oDett.IdTipo = this.IdTipo;
                            oDett.TipoUso = "C";
                            oDett.Stato = 1;
                            oDett.Operazione = "P";
                            oDett.Valore = oDett.ImportoPagamento;
                            oDett.SaldoPrecedente = this.Saldo;
                            oDett.Saldo = (oDett.SaldoPrecedente - oDett.Valore);

                            lResult = oDett.SaveUtilizzoDettaglio();
                            log.Debug("clsTessera.PagaScontrino Dettaglio.SaveUtilizzoDettaglio() " + lResult.ToString());

                            // Dettagli is keyed by its current count, so details get keys 0, 1, 2
                            // in the order they are paid. The balance is then read back from the
                            // database instead of being computed here.
                            if (lResult)
                            {
                                // POSSO AGGIORNARE L'UTILIZZO IN MEMORIA IN QUANTO PER LA CHIUSURA L'UTILIZZO SI RILEGGE ANCHE I DETTAGLI
                                this.oUtilizzo.Dettagli.Add(this.oUtilizzo.Dettagli.Count, oDett);


                                // AGGIORNO IL SALDO PER SICUREZZA
                                this.Saldo = GetSaldoTessera(Connection, IdTessera, IdTipo);
                                // Se viene trovata una connessione ad un'altro database
                                // sulla stessa macchina. Viene inserita inoltre la riga 
                                // in tabella sul db remoto
                                if (clsDriverTessera.LocalIdSessione > 0)
                                {
                                    // With a local session present, a UTILIZZO row with payment
                                    // code BS and the paid amount is mirrored into B_TRANSACTION,
                                    // through the @DBLINK_CINEMA link for the EVOLUTION user.
                                    string cDbLinkCinema = "";
                                    if (clsDriverTessera.LocalOracleUser == "CINEMA")
                                    {
                                    }
                                    else if (clsDriverTessera.LocalOracleUser == "EVOLUTION")
                                    {
                                        cDbLinkCinema = "@DBLINK_CINEMA";
                                    }
                                    // Solo se è stata determinata una connessione valida sul database EXTERN 
                                    // inserisco la riga anche su B_TRANSACTION AS400

                                    string cSqlStatementOnRemote = "insert into B_TRANSACTION" + cDbLinkCinema;

                                    // IDTRANSACTION is written only when clsDriverTessera holds
                                    // one; the value list below applies the same test.
                                    if (clsDriverTessera.LocalIdTransaction > 0)
                                    {
                                        cSqlStatementOnRemote += " (IDTESSERA, IDTIPO, IDTRANSACTION, IDSESSIONE, OPERAZIONE, TIPO, IMPORTO, MOD_PAG)";
                                    }
                                    else
                                    {
                                        cSqlStatementOnRemote += " (IDTESSERA, IDTIPO, IDSESSIONE, OPERAZIONE, TIPO, IMPORTO, MOD_PAG)";
                                    }
                                    cSqlStatementOnRemote += " values ";
                                    cSqlStatementOnRemote += " (";
                                    cSqlStatementOnRemote += " '" + this.IdTessera.Replace("'", "''") + "',";
                                    cSqlStatementOnRemote += this.IdTipo.ToString() + ",";
                                    if (clsDriverTessera.LocalIdTransaction > 0)
                                    {
                                        cSqlStatementOnRemote += " " + clsDriverTessera.LocalIdTransaction.ToString() + ",";
                                    }
                                    cSqlStatementOnRemote += " " + clsDriverTessera.LocalIdSessione.ToString() + ",";
                                    cSqlStatementOnRemote += " 'UTILIZZO', 'V',";
                                    cSqlStatementOnRemote += " " + oDett.Valore.ToString().Replace(",", ".") + ",";
                                    cSqlStatementOnRemote += " 'BS'";
                                    cSqlStatementOnRemote += " )";
                                    clsDriverTessera.LocalConnection.ExecuteNonQuery(cSqlStatementOnRemote, true);
                                }
                            }
                        }
                        if (lResult)
                        {
                            log.Debug("clsTessera.PagaScontrino EndTransaction");
                            Connection.EndTransaction();
                        }
                        else
                        {
                            log.Debug("clsTessera.PagaScontrino RollBack");
                            Connection.RollBack();
                        }
                    }
                    catch
                    {
                        // Any exception inside the transaction rolls it back.
                        lResult = false;
                        Connection.RollBack();
                    }
                }
            }
            catch (Exception ex)
            {
                lResult = false;
            }

            return lResult;
        }

        /// <summary>
        /// Returns the usage details of type C and operation P that match the shop, card, document,
        /// due entry and payment, using bound parameters. The result is null when nothing matches
        /// or on any error. Columns read without a null check must be filled, or the parse throws
        /// and the whole result becomes null; a null STATO is read as 1.
        /// </summary>
        public static clsUtilizzoDettaglio[] GetIdUtilizzoEvolutionFromIdPag(Priradex.Data.IConnection ConnectionBorsellino, Priradex.Data.IConnection ConnectionEvolution, int IdNegozio, string IdTessera, int IdDoc, int IdScad, int IdPag)
        {
            clsUtilizzoDettaglio[] dResult = null;
            try
            {
                System.Text.StringBuilder cSqlStatement = new System.Text.StringBuilder();
                cSqlStatement.Append("select * from b_utilizzi_det where ");
                cSqlStatement.Append(" idnegozio = :pIDNEGOZIO and ");
                cSqlStatement.Append(" idtessera = :pIDTESSERA and ");
                cSqlStatement.Append(" iddoc = :pIDDOC and ");
                cSqlStatement.Append(" idscad = :pIDSCAD and ");
                cSqlStatement.Append(" idpag = :pIDPAG and ");
                cSqlStatement.Append(" tipo_uso = 'C' and ");
                cSqlStatement.Append(" operazione = 'P' and ");
                cSqlStatement.Append(" idtessera is not null and ");
                cSqlStatement.Append(" idtipo is not null");

                Priradex.Data.clsParameters oParam = new clsParameters();
                oParam.Add(":pIDNEGOZIO", IdNegozio);
                oParam.Add(":pIDTESSERA", IdTessera);
                oParam.Add(":pIDDOC", IdDoc);
                oParam.Add(":pIDSCAD", IdScad);
                oParam.Add(":pIDPAG", IdPag);

                IRecordSet oRs = (IRecordSet)ConnectionBorsellino.ExecuteQuery(cSqlStatement.ToString(), oParam);
                if (!(oRs.EOF))
                {
                    // The array is sized from RecordCount before the loop fills it in order.
                    dResult = new clsUtilizzoDettaglio[int.Parse(oRs.RecordCount.ToString())];
                    int nCounter = 0;
                    while (!(oRs.EOF))
                    {
                        clsUtilizzoDettaglio oDettaglio = new clsUtilizzoDettaglio(ConnectionBorsellino);
                        oDettaglio.IdOperazione = int.Parse(oRs.Fields("idoperazione").Value.ToString());
                        oDettaglio.IdUtilizzo = int.Parse(oRs.Fields("idutilizzo").Value.ToString());
                        oDettaglio.IdTessera = oRs.Fields("idtessera").Value.ToString();
                        oDettaglio.IdTipo = int.Parse(oRs.Fields("idtipo").Value.ToString());
                        // A direct cast, so the field value must already be a DateTime.
                        oDettaglio.DataIns = (DateTime)oRs.Fields("data_ins").Value;
                        oDettaglio.IdNegozio = int.Parse(oRs.Fields("idnegozio").Value.ToString());
                        if (!(oRs.Fields("stato").IsNull))
                        {
                            oDettaglio.Stato = int.Parse(oRs.Fields("stato").Value.ToString());
                        }
                        else
                        {
                            oDettaglio.Stato = 1;
                        }
                        if (!(oRs.Fields("saldo_precedente").IsNull))
                        {
                            oDettaglio.SaldoPrecedente = decimal.Parse(oRs.Fields("saldo_precedente").Value.ToString());
                        }
                        if (!(oRs.Fields("valore").IsNull))
                        {
                            oDettaglio.Valore = decimal.Parse(oRs.Fields("valore").Value.ToString());
                        }
                        if (!(oRs.Fields("saldo").IsNull))
                        {
                            oDettaglio.Saldo = decimal.Parse(oRs.Fields("saldo").Value.ToString());
                        }
                        oDettaglio.TipoUso = oRs.Fields("tipo_uso").Value.ToString();
                        oDettaglio.Operazione = oRs.Fields("operazione").Value.ToString();
                        if (!(oRs.Fields("idcassa").IsNull))
                        {
                            oDettaglio.IdCassa = int.Parse(oRs.Fields("idcassa").Value.ToString());
                        }
                        if (!(oRs.Fields("idoperatore").IsNull))
                        {
                            oDettaglio.IdOperatore = int.Parse(oRs.Fields("idoperatore").Value.ToString());
                        }
                        if (!(oRs.Fields("desc_cassa").IsNull))
                        {
                            oDettaglio.DescCassa = oRs.Fields("desc_cassa").Value.ToString();
                        }
                        if (!(oRs.Fields("desc_operatore").IsNull))
                        {
                            oDettaglio.DescOperatore = oRs.Fields("desc_operatore").Value.ToString();
                        }
                        if (!(oRs.Fields("data_emi").IsNull))
                        {
                            oDettaglio.DataEmi = (DateTime)oRs.Fields("data_emi").Value;
                        }
                        if (!(oRs.Fields("idstorno").IsNull))
                        {
                            oDettaglio.IdStorno = int.Parse(oRs.Fields("idstorno").Value.ToString());
                        }
                        oDettaglio.IdDoc = int.Parse(oRs.Fields("iddoc").Value.ToString());
                        if (!(oRs.Fields("idtip_doc").IsNull))
                        {
                            oDettaglio.IdTipDoc = int.Parse(oRs.Fields("idtip_doc").Value.ToString());
                        }
                        if (!(oRs.Fields("desc_tipo_documento").IsNull))
                        {
                            oDettaglio.DescTipoDocumento = oRs.Fields("desc_tipo_documento").Value.ToString();
                        }
                        oDettaglio.IdScad = int.Parse(oRs.Fields("idscad").Value.ToString());

                        oDettaglio.IdPag = int.Parse(oRs.Fields("idpag").Value.ToString());
                        if (!(oRs.Fields("importo_pagamento").IsNull))
                        {
                            oDettaglio.ImportoPagamento = decimal.Parse(oRs.Fields("importo_pagamento").Value.ToString());
                        }
                        if (!(oRs.Fields("importo_documento").IsNull))
                        {
                            oDettaglio.TotaleDocumentoEvolution = decimal.Parse(oRs.Fields("importo_documento").Value.ToString());
                        }
                        if (!(oRs.Fields("perc_scont").IsNull))
                        {
                            oDettaglio.PercScontoEvolution = decimal.Parse(oRs.Fields("perc_scont").Value.ToString());
                        }
                        if (!(oRs.Fields("val_sconto").IsNull))
                        {
                            oDettaglio.ValScontoEvolution = decimal.Parse(oRs.Fields("val_sconto").Value.ToString());
                        }
                        if (!(oRs.Fields("importo_documento_scontato").IsNull))
                        {
                            oDettaglio.TotaleDocumentoScontatoEvolution = decimal.Parse(oRs.Fields("importo_documento_scontato").Value.ToString());
                        }
                        dResult[nCounter] = oDettaglio;
                        nCounter++;
                        oRs.MoveNext();
                    }
                }
                oRs.Close();
            }
            catch (Exception ex)
            {
                dResult = null;
            }
            return dResult;
        }

        /// <summary>
        /// Same as InizioEmissioneEvolution but with usage type B, the type used by
        /// VenditaBiglietto.
        /// </summary>
        public bool InizioEmissione(int IdNegozioEmissione)
        {
            log.Debug("clsTessera.InizioEmissione");

            this.oUtilizzo = new clsUtilizzo(this.Connection);
            this.oUtilizzo.IdUtilizzo = clsUtilizzo.GetNewIdUtilizzo(this.Connection);
            this.oUtilizzo.IdTessera = this.IdTessera;
            this.oUtilizzo.IdTipo = this.IdTipo;
            this.oUtilizzo.IdNegozio = IdNegozioEmissione;
            this.oUtilizzo.Stato = 1;
            // 24-05-2006 Metto subito il saldo precedente.. decrementato sul PagaScontrino
            this.oUtilizzo.SaldoPrecedente = this.Saldo;
            this.oUtilizzo.Saldo = this.Saldo;
            this.oUtilizzo.TipoUso = "B";
            this.oUtilizzo.IdCassa = this.IdCassaAgg;
            this.oUtilizzo.IdOperatore = this.IdOperatoreAgg;
            this.oUtilizzo.DescCassa = this.DescCassaAgg;
            this.oUtilizzo.DescOperatore = this.DescOperatoreAgg;
            return true;
        }

        /// <summary>
        /// Drops the session only; unlike FineEmissioneEvolution, it leaves TotaliDocumento as it
        /// is.
        /// </summary>
        public bool FineEmissione()
        {
            log.Debug("clsTessera.FineEmissione");
            this.oUtilizzo = null;

            return true;
        }
        /// <summary>
        /// Opens a separate Oracle connection to the given TNS alias as the cinema user, runs the
        /// other overload on it and then closes it. A failed open or any exception is logged and
        /// returns false.
        /// </summary>
        public bool VenditaBiglietto(string TnsNameCinema, int IdVend, int IdNegozioVendita)
        {
            log.Debug("clsTessera.VenditaBiglietto TnsNameCinema = " + TnsNameCinema + " IdVend = " + IdVend.ToString());

            try
            {
                Priradex.Data.IConnection ConnectionCinema = new Priradex.Data.oracle.CConnectionOracle();
                ConnectionCinema.ConnectionString = "user=cinema;password=<password>;data source=" + TnsNameCinema + ";";

                if (ConnectionCinema.Open())
                {
                    bool lEsito = this.VenditaBiglietto(
                        ConnectionCinema,
                        IdVend,
                        IdNegozioVendita);

                    // Reached on both success and failure, because the other overload catches its
                    // own exceptions.
                    ConnectionCinema.Close();
                    return lEsito;
                }
                else
                {
                    log.Debug("clsTessera.VenditaBiglietto TnsNameCinema = " + TnsNameCinema + " IdVend = " + IdVend.ToString() + " Errore apertura connessione");
                    return false;
                }
            }
            catch (Exception ex)
            {
                log.Error("clsTessera.VenditaBiglietto TnsNameCinema = " + TnsNameCinema + " IdVend = " + IdVend.ToString(), ex);
                return false;
            }
        }

        /// <summary>
        /// Pays one cinema sale, IdVend, with this card. It loads the sale with LoadVenditaCinema
        /// and checks that the balance covers TotaleVendita. In a transaction it then saves a usage
        /// detail with operation T and type B and adds it to the open session. Unlike PagaScontrino
        /// it writes no B_TRANSACTION row, and an open session is required because the debug line
        /// reads oUtilizzo.Valore.
        /// </summary>
        public bool VenditaBiglietto(
            Priradex.Data.IConnection ConnectionCinema,
            int IdVend,
            int IdNegozioVendita)
        {
            bool lResult = true;

            try
            {
                log.Debug("clsTessera.VenditaBiglietto ConnectionCinema, IdVend = " + IdVend.ToString());

                clsUtilizzoDettaglio oDett = new clsUtilizzoDettaglio(this.Connection);
                // The shop is set before the sale is loaded and is replaced by IdNegozioAgg before
                // saving.
                oDett.IdNegozio = IdNegozioVendita;

                //
                // CARICA INTERAMENTE LA VENDITA CON I DATI DELLA TESSERA NELLA CONNESSIONE CINEMA.
                //
                lResult = oDett.LoadVenditaCinema(ConnectionCinema, IdVend);
                log.Debug("clsTessera.VenditaBiglietto LoadVenditaCinema " + lResult.ToString());
                if (lResult)
                {
                    // VERIFICA IL SALDO SUFFICIENTE
                    lResult = (this.Saldo >= oDett.TotaleVendita);

                    log.Debug("clsTessera.VenditaBiglietto this.Saldo = " + this.Saldo.ToString() + " this.oUtilizzo.Valore = " + this.oUtilizzo.Valore.ToString() + " Dettaglio.TotaleVendita = " + oDett.TotaleVendita.ToString());
                }
                if (lResult)
                {
                    try
                    {

                        // COMINCIA LA TRANSAZIONE PER POSSIBILE ANNULLAMENTO 
                        // SE FALLISSE OPERAZIONE STORNATA.
                        Connection.BeginTransaction();
                        try
                        {
                            if (lResult)
                            {
                                oDett.IdUtilizzo = this.oUtilizzo.IdUtilizzo;
                                oDett.IdNegozio = this.IdNegozioAgg;
                                oDett.IdTessera = this.IdTessera;
                                oDett.IdTipo = this.IdTipo;
                                oDett.TipoUso = "B";
                                oDett.Stato = 1;
                                oDett.Operazione = "T";
                                oDett.Valore = oDett.TotaleVendita;
                                oDett.SaldoPrecedente = this.Saldo;
                                // For example, a balance of 20 and a sale of 8 give
                                // SaldoPrecedente 20, Valore 8 and Saldo 12.
                                oDett.Saldo = (oDett.SaldoPrecedente - oDett.Valore);

                                lResult = oDett.SaveUtilizzoDettaglio();
                                log.Debug("clsTessera.VenditaBiglietto Dettaglio.SaveUtilizzoDettaglio() " + lResult.ToString());

                                if (lResult)
                                {
                                    // IN STATO PAGATO LO AGGIUNGO SUBITO
                                    this.oUtilizzo.Dettagli.Add(this.oUtilizzo.Dettagli.Count, oDett);
                                    // AGGIORNO IL SALDO PER SICUREZZA
                                    this.Saldo = GetSaldoTessera(Connection, IdTessera, IdTipo);
                                }
                            }
                            if (lResult)
                            {
                                log.Debug("clsTessera.VenditaBiglietto EndTransaction");
                                Connection.EndTransaction();
                            }
                            else
                            {
                                log.Debug("clsTessera.VenditaBiglietto RollBack");
                                Connection.RollBack();
                            }
                        }
                        catch (Exception ex)
                        {
                            log.Error("clsTessera.VenditaBiglietto RollBack exTransaction", ex);
                            lResult = false;
                            Connection.RollBack();
                        }
                    }
                    catch (Exception ex)
                    {
                        log.Error("clsTessera.VenditaBiglietto exVenditaBigliettoInternal", ex);
                        lResult = false;
                    }
                }
            }
            catch (Exception ex)
            {
                log.Error("clsTessera.VenditaBiglietto exVenditaBiglietto", ex);
                lResult = false;
            }

            return lResult;
        }

        /// <summary>
        /// Reverses one usage detail by operation id. It loads the detail, its parent usage and the
        /// card, then in one transaction sets the detail's STATO to 0, takes the value off the
        /// usage and puts it back on the card balance. With a usage VALORE of 20 and a detail of 5,
        /// the usage drops to 15 and stays open; with both at 5, it drops to 0 and gets STATO 0. It
        /// returns false when a record is missing or a statement fails.
        /// </summary>
        public bool StornoUtilizzo(int IdOperazione)
        {
            bool lResult = false;

            try
            {
                clsUtilizzoDettaglio oDett = clsUtilizzoDettaglio.GetUtilizzoDettaglio(this.Connection, IdOperazione);
                clsUtilizzo oUt = null;
                clsTessera oTessera = null;
                string cSqlStatement = "";

                lResult = (oDett != null);

                if (lResult)
                {
                    oUt = clsUtilizzo.GetUtilizzo(this.Connection, oDett.IdUtilizzo);
                    lResult = (oUt != null);
                }

                if (lResult)
                {
                    // The card is loaded to get its current balance, which UpdateSaldo then raises
                    // by the detail's value.
                    oTessera = new clsTessera(this.Connection, oUt.IdTessera, oUt.IdTipo);
                    lResult = (oTessera != null);
                    if (lResult)
                    {
                        oTessera.Load();
                    }
                }
                if (lResult)
                {
                    try
                    {
                        Connection.BeginTransaction();

                        // The in-memory detail is marked as reversed before the database update.
                        oDett.Stato = 0;

                        cSqlStatement = "update B_UTILIZZI_DET set " + " STATO = 0 where IDOPERAZIONE = " + oDett.IdOperazione.ToString();

                        lResult = (int.Parse(Connection.ExecuteNonQuery(cSqlStatement, false).ToString()) > 0);

                        if (lResult)
                        {
                            // The usage stays open while its value is greater than the amount
                            // being reversed; otherwise it is closed with STATO 0.
                            if (oUt.Valore > oDett.Valore)
                            {
                                // The usage's SALDO rises by the same amount that its VALORE
                                // falls.
                                cSqlStatement = " update B_UTILIZZI set " + " VALORE = VALORE - " + oDett.Valore.ToString().Replace(",", ".") + "" + ", SALDO  = SALDO  + " + oDett.Valore.ToString().Replace(",", ".") + "" + " where IDUTILIZZO = " + oUt.IdUtilizzo.ToString();

                                lResult = (int.Parse(Connection.ExecuteNonQuery(cSqlStatement, false).ToString()) > 0);
                            }
                            else
                            {
                                cSqlStatement = "" + " update B_UTILIZZI set " + " VALORE = VALORE - " + oDett.Valore.ToString().Replace(",", ".") + "" + ", SALDO  = SALDO  + " + oDett.Valore.ToString().Replace(",", ".") + "" + ", STATO  = 0" + " where IDUTILIZZO = " + oUt.IdUtilizzo.ToString();

                                lResult = (int.Parse(Connection.ExecuteNonQuery(cSqlStatement, false).ToString()) > 0);
                            }

                            if (lResult)
                            {
                                // The card's new balance is its loaded balance plus the reversed
                                // value; for example, 17.5 plus 5 gives 22.5.
                                oTessera.UpdateSaldo(oTessera.Saldo + oDett.Valore);
                            }

                            // SE POSSIBILE DOBBIAMO CANCELLARE LA RIGA SU B_TRANSACTION
                            if (oUt.TipoUso == "C")
                            {
                                try
                                {
                                    // The mirror row is deleted only when both a local session and
                                    // a transaction id exist. Any error here is swallowed so that
                                    // it does not undo the reversal.
                                    if ((clsDriverTessera.LocalIdSessione > 0) && (clsDriverTessera.LocalIdTransaction > 0))
                                    {
                                        // ESISTE LA TABBELLA REMOTA!!!
                                        string cDbLinkCinema = "";
                                        if (clsDriverTessera.LocalOracleUser == "CINEMA")
                                        {
                                        }
                                        else if (clsDriverTessera.LocalOracleUser == "EVOLUTION")
                                        {
                                            cDbLinkCinema = "@DBLINK_CINEMA";
                                        }

                                        // The bound parameters match the UTILIZZO row that
                                        // PagaScontrino writes, with payment code BS and type V.
                                        cSqlStatement = "delete from B_TRANSACTION" + cDbLinkCinema + " where " +
                                            " IDTESSERA = :pIDTESSERA and " +
                                            " IDTIPO = :pIDTIPO and " +
                                            " OPERAZIONE = 'UTILIZZO' and " +
                                            " MOD_PAG = 'BS' and " +
                                            " TIPO = 'V' and " +
                                            " IDSESSIONE = :pIDSESSIONE and " +
                                            " IDTRANSACTION = :pIDTRANSACTION";
                                        clsParameters oParam = new clsParameters();
                                        oParam.Add(":pIDTESSERA", oTessera.IdTessera);
                                        oParam.Add(":pIDTIPO", oTessera.IdTipo);
                                        oParam.Add(":pIDSESSIONE", clsDriverTessera.LocalIdSessione);
                                        oParam.Add(":pIDTRANSACTION", clsDriverTessera.LocalIdTransaction);

                                        clsDriverTessera.LocalConnection.ExecuteNonQuery(cSqlStatement, oParam, true);
                                    }
                                }
                                catch
                                {
                                }
                            }
                        }

                        if (lResult)
                        {
                            Connection.EndTransaction();
                        }
                        else
                        {
                            Connection.RollBack();
                        }
                    }
                    catch
                    {
                        lResult = false;
                        Connection.RollBack();
                    }
                }
            }
            catch
            {
                lResult = false;
            }
            return lResult;
        }

        /// <summary>
        /// One-line dump of key, type, PIN, dates, balance, session and State for logging; an
        /// exception returns whatever was built before it.
        /// </summary>
        public override string ToString()
        {
            string cResult = "";
            try
            {
                cResult = "IdTessera " + this.IdTessera + " IdTipo " + this.IdTipo.ToString() +
                    " PIN " + this.PIN + " DataScad " + this.GetDataToString(this.DataScad) + " DataIns " + this.GetDataToString(this.DataIns) + " DataAgg " + this.GetDataToString(this.DataAgg) +
                    " Saldo " + this.Saldo.ToString() + " ";
                if (this.oUtilizzo == null)
                {
                    cResult += "Utilizzo NULL ";
                }
                else
                {
                    cResult += "Utilizzo " + oUtilizzo.ToString() + " ";
                }
                cResult += "State " + this.State.ToString();
            }
            catch
            { }
            return cResult;
        }
        /// <summary>
        /// Formats with the current culture. DateTime.MinValue prints as an ordinary date, because
        /// only an exception leads to the null text.
        /// </summary>
        private string GetDataToString(DateTime Date)
        {
            string cResult = "";
            try
            {
                cResult = Date.ToString();
            }
            catch
            { cResult = "null"; }
            return cResult;
        }
        /// <summary>
        /// Sets the balance and the Agg till and operator columns directly, in a transaction on the
        /// connection passed in, which hides the field of the same name. Success means the update
        /// ran without an exception: the row count is not checked, and the in-memory Saldo stays
        /// unchanged.
        /// </summary>
        public bool ChangeSaldo(Priradex.Data.IConnection Connection, decimal NewSaldo, int IdNegozioChange, int IdCassaChange, string DescCassaChange, int IdOperatoreChange, string DescOperatoreChange, string TipoCassaChange)
        {
            bool lResult = false;
            // Started outside the try, so a failure to begin the transaction reaches the caller
            // instead of returning false.
            Connection.BeginTransaction();
            try
            {
                string cSqlStatement = "";

                cSqlStatement = "update B_TESSERE set ";
                cSqlStatement += " SALDO = " + NewSaldo.ToString().Replace(",", ".") + ",";
                cSqlStatement += " IDNEGOZIO_AGG = " + IdNegozioChange.ToString() + ",";
                cSqlStatement += " IDCASSA_AGG = " + IdCassaChange.ToString() + ",";
                cSqlStatement += " IDOPERATORE_AGG = " + IdOperatoreChange.ToString() + ",";
                cSqlStatement += " DESC_CASSA_AGG = '" + DescCassaChange.Replace("'", "''") + "',";
                cSqlStatement += " DESC_OPERATORE_AGG = '" + DescOperatoreChange.Replace("'", "''") + "',";
                cSqlStatement += " TIPO_CASSA_AGG = '" + TipoCassaChange.Replace("'", "''") + "'";
                cSqlStatement += " where ";
                cSqlStatement += " IDTESSERA = '" + IdTessera.Replace("'", "''") + "'";
                cSqlStatement += " and ";
                cSqlStatement += " IDTIPO = " + IdTipo.ToString();
                Connection.ExecuteNonQuery(cSqlStatement, false);
                Connection.EndTransaction();
                lResult = true;
            }
            catch
            {
                Connection.RollBack();
                lResult = false;
            }

            return lResult;
        }
    }
}
