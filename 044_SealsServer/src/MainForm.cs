/*
 * Builds the server window and starts the service once the form is shown: StartServer opens the
 * two Oracle connections, runs the database update, loads the smart cards, fills the reader queue,
 * adds one reader control per slot, and then starts one listener. The listener's Notify event is
 * wired to Log. On closing, StopServer shuts these down in reverse order, checking each one for
 * null.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using SealsServer.Listener;
using SealsServer.Models;
using SealsServer.Oracle;
using SIAELib.SmartCardLibrary;

namespace SealsServer
{
    /// <summary>
    /// Form principale: apre le connessioni Oracle, la coda dei lettori di smart card e il listener
    /// (TLS se FiscalServerWithTLS), mostra il log e un riquadro per ogni lettore, e dal menu apre
    /// i parametri di sistema.
    /// </summary>
    public class MainForm : Form
    {
        private readonly RichTextBox logBox = new RichTextBox { Dock = DockStyle.Fill, ReadOnly = true, BackColor = Color.White };
        private readonly FlowLayoutPanel readersPanel = new FlowLayoutPanel { Dock = DockStyle.Top, Height = 150 };
        private OracleLib oracleLib;
        private SCLibrary scLib;
        private SynchronousSocketListener listener;
        private SynchronousSocketListenerTLS listenerTLS;

        public MainForm()
        {
            Text = "Server Sigilli Fiscali";
            Size = new Size(900, 600);
            var menu = new MenuStrip();
            var parametri = new ToolStripMenuItem("Parametri di sistema");
            // The menu text drops the first character of each type name, so "cSmartCS" shows as
            // "SmartCS".
            foreach (var t in new[] { typeof(cSmartCS), typeof(cSmartSocket), typeof(cSmartClient), typeof(cSmartClientCasse) })
            {
                Type classType = t;
                // The lambda reads oracleLib when the item is clicked, not when the menu is built,
                // so it gets null if StartServer has not opened the connections yet.
                parametri.DropDownItems.Add(classType.Name.Substring(1), null, (s, e) => new SystemAdminParametersForm(oracleLib, classType).ShowDialog(this));
            }
            menu.Items.Add(parametri);
            Controls.Add(logBox);
            Controls.Add(readersPanel);
            Controls.Add(menu);
            MainMenuStrip = menu;
            // By the time Shown fires the window handle exists, which the BeginInvoke in Log needs
            // when listeners report from other threads.
            Shown += (s, e) => StartServer();
            FormClosing += (s, e) => StopServer();
        }

        public void Log(Color color, string text)
        {
            // Listener threads call Log through Notify; BeginInvoke queues the call on the UI
            // thread and returns without waiting.
            if (InvokeRequired)
            {
                BeginInvoke(new Action<Color, string>(Log), color, text);
                return;
            }
            // Putting the caret at the end before setting the color applies that color only to the
            // text appended next.
            logBox.SelectionStart = logBox.TextLength;
            logBox.SelectionColor = color;
            logBox.AppendText(DateTime.Now.ToString("HH:mm:ss") + " " + text + Environment.NewLine);
        }

        private void StartServer()
        {
            string errorMessage = "";
            int errorCode = 0;
            try
            {
                oracleLib = new OracleLib(true);
                oracleLib.openConnectionCinema();
                oracleLib.openConnectionFiscale();
                // A failed update is only logged; startup goes on with the open connections.
                if (!oracleLib.databaseUpdate(oracleLib.connCinema, ref errorMessage, ref errorCode))
                    Log(Color.Red, "Aggiornamento database: " + errorMessage);
                Log(Color.Black, "Connessioni al database aperte");
            }
            catch (Exception ex)
            {
                Log(Color.Red, ex.Message);
                // On a connection failure scLib and the listeners stay null, and StopServer's null
                // checks cover that.
                return;
            }

            scLib = new SCLibrary();
            var smartCards = new List<SmartCard>();
            // Failures in these three reader steps are logged but do not stop startup.
            if (!oracleLib.loadSmartCards(smartCards, ref errorMessage, ref errorCode))
                Log(Color.Red, "Lettura smart card: " + errorMessage);
            if (!scLib.InitReadersQueue(smartCards, ref errorMessage, ref errorCode))
                Log(Color.Red, "Lettori: " + errorMessage);
            if (!scLib.InitializeReadersQueue(ServerBehaviors.PinVerificationManually, ref errorMessage, ref errorCode))
                Log(Color.Red, "Verifica PIN: " + errorMessage);
            foreach (var reader in scLib.readers)
            {
                var control = new SmartCardReaderControl.SmartCardReaderControl(reader.nSlot);
                if (reader.isCardIn)
                    control.cardIsIn(reader.SerialNumber ?? "", scLib.smartCardReaders.Exists(r => r.nSlot == reader.nSlot && r.Status == 2));
                else
                    control.cardIsOut();
                readersPanel.Controls.Add(control);
            }
            Log(Color.Black, String.Format("Lettori: {0}, smart card pronte: {1}", scLib.readers.Count, scLib.smartCardReaders.FindAll(r => r.Status == 2).Count));

            // Only one listener is created, so StopServer finds at most one non-null.
            if (ServerBehaviors.FiscalServerWithTLS)
            {
                listenerTLS = new SynchronousSocketListenerTLS(oracleLib, scLib);
                listenerTLS.Notify += Log;
                listenerTLS.runListener();
            }
            else
            {
                listener = new SynchronousSocketListener(oracleLib, scLib);
                listener.Notify += Log;
                listener.runListener();
            }
        }

        private void StopServer()
        {
            string errorMessage = "";
            int errorCode = 0;
            // The listeners stop first, so no request reaches the readers or the database while
            // those are being released.
            if (listener != null) listener.stopListener();
            if (listenerTLS != null) listenerTLS.stopListener();
            if (scLib != null) scLib.FinalizeReadersQueue(ref errorMessage, ref errorCode);
            if (oracleLib != null) oracleLib.dbCloseAllConnection();
        }
    }
}
