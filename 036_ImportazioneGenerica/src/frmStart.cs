/*
 * Shows a small splash window that, once its timer first fires, opens the database connection and
 * then runs the whole session from a menu loop. Each menu choice opens the models form or the
 * import form, or runs an export to an Excel or CSV file, and an empty choice ends the loop. The
 * connection is held statically by clsImportazione and is closed only after the loop ends, just
 * before this window closes and disposes itself. During an export the writer's progress events are
 * forwarded to the wait window held in oFrmWait, which exists only while that export runs.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics;
using System.IO;
using System.Windows.Forms;

namespace ImportazioneGenerica
{
    public partial class frmStart : frmImportazioneBaseForm
    {
        /// <summary>
        /// Non-null only between its creation and its disposal inside the export branch, which
        /// covers the whole span in which OWriter_InProgress is subscribed.
        /// </summary>
        private frmWaitProgress oFrmWait;

        public frmStart()
        {
            InitializeComponent();

            // The work starts from the timer rather than from the constructor, so the form can be
            // created and shown before the connection and menu loop take over.
            timerStart.Tick += TimerStart_Tick;
            timerStart.Start();
        }

        public frmStart(Priradex.Data.IConnection oConnection)
        {
            InitializeComponent();

            // Storing the supplied connection before the timer fires makes the null check at tick
            // time find it, so no new connection is opened.
            clsImportazione.SetConnection(oConnection);

            timerStart.Tick += TimerStart_Tick;
            timerStart.Start();
        }

        private void TimerStart_Tick(object sender, EventArgs e)
        {
            // The timer is stopped first so the 250 ms interval cannot fire again while the modal
            // dialogs below pump messages.
            timerStart.Stop();

            labelstart.Text = "Connessione...";
            // DoEvents lets the label repaint before the connection attempt blocks the UI thread.
            Application.DoEvents();

            // A connection is opened only when none was supplied; if opening fails, the
            // application exits without showing the menu.
            if (clsImportazione.Connection==null&&!clsImportazione.OpenConnection())
            {
                MessageBox.Show("Impossibile stabilire la connessione.", "Connessione", MessageBoxButtons.OK, MessageBoxIcon.Error);
                Application.Exit();
                return;
            }

            Hide();

            // Each pass creates a fresh menu dialog; closing it without OK leaves the option
            // empty, which ends the loop.
            while (true)
            {
                frmImportazioneMENU oFrmMenu = new frmImportazioneMENU();

                string strOption = "";

                if (oFrmMenu.ShowDialog() == DialogResult.OK)
                    strOption = oFrmMenu.Opzione;

                oFrmMenu.Dispose();

                if (strOption.Trim() == "")
                    break;

                switch (strOption)
                {
                    case "MODEL":
                        {
                            frmModelli oFrmModelli = new frmModelli();
                            oFrmModelli.ShowDialog();
                            oFrmModelli.Close();
                            oFrmModelli.Dispose();
                        }
                        break;

                    case "IMPORT":
                        {
                            frmImportazione oFrmImportazione = new frmImportazione();
                            oFrmImportazione.ShowDialog();
                            oFrmImportazione.Close();
                            oFrmImportazione.Dispose();
                        }
                        break;

                    case "EXPORT":
                        {
                            bool bCreaFile = false;

                            string strFileName = "";

                            SaveFileDialog oSaveDlg = new SaveFileDialog();
                            oSaveDlg.RestoreDirectory = true;
                            oSaveDlg.Filter = "Files Excel|*.xls|Files CSV|*.csv";

                            if (oSaveDlg.ShowDialog() == DialogResult.OK)
                            {
                                strFileName = oSaveDlg.FileName;
                                bCreaFile = strFileName.Trim() != "";
                            }

                            oSaveDlg.Dispose();

                            clsModello oModello = null;

                            // The model question is asked only after a file name was chosen;
                            // answering No keeps oModello null and exports without a model, while
                            // answering Yes and then cancelling the selection sets bCreaFile to
                            // false below, so nothing is exported.
                            if ((bCreaFile) && MessageBox.Show("Utilizzare un modello ?", "Esportazione", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                            {
                                frmSelezioneModello oFrmModello = new frmSelezioneModello();
                                if (oFrmModello.ShowDialog() == DialogResult.OK)
                                {
                                    oModello = oFrmModello.Modello;
                                    bCreaFile = true;
                                }
                                
                                oFrmModello.Close();
                                oFrmModello.Dispose();

                                bCreaFile = oModello != null;
                                
                            }

                            if (bCreaFile)
                            {
                                oFrmWait = new frmWaitProgress();
                                oFrmWait.SetMessage("Elaborazione dati...");
                                oFrmWait.Show();

                                try
                                {
                                    Dictionary<string, string> listFieldHeaders = null;

                                    // GetQueryArticoli builds the query from the model, which may
                                    // be null, and fills listFieldHeaders through the out
                                    // parameter; both are then handed to the writer with the
                                    // resulting table.
                                    DataTable oTable = clsImportazione.Connection.ExecuteQuery(clsImportazione.GetQueryArticoli(clsImportazione.Connection, oModello, out listFieldHeaders));

                                    bCreaFile = oTable != null;

                                    if (bCreaFile)
                                    {
                                        clsExcelWriter oWriter = new clsExcelWriter(oTable, strFileName, oModello, listFieldHeaders);

                                        // Subscribed only for the duration of the write and
                                        // removed before oFrmWait is disposed, so progress events
                                        // never reach a disposed window.
                                        oWriter.InProgress += OWriter_InProgress;

                                        FileInfo oFileInfo = new FileInfo(strFileName);
                                        // The extension is trimmed and upper-cased before a
                                        // substring test, so both ".xls" and ".XLS" choose
                                        // CreateXls.
                                        if (oFileInfo.Extension.Trim().ToUpper().Contains("XLS"))
                                            bCreaFile = oWriter.CreateXls(false,"");
                                        else if (oFileInfo.Extension.Trim().ToUpper().Contains("CSV"))
                                            bCreaFile = oWriter.CreateCsv(false,"");

                                        oWriter.InProgress -= OWriter_InProgress;
                                    }
                                }
                                catch (Exception oExc)
                                {
                                    oExc.ToString();
                                    // Any exception from the query or the writer reaches the user
                                    // only as the generic error message below.
                                    bCreaFile = false;
                                }

                                oFrmWait.Close();
                                oFrmWait.Dispose();
                                oFrmWait = null;

                                if (!bCreaFile)
                                    MessageBox.Show("Errore durante la generazione.", "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error);
                                else
                                {
                                    if (MessageBox.Show("Generazione terminata. Aprire il file ?", "Esportazione", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                                    {
                                        try
                                        {
                                            // Starting a process from the file name alone opens
                                            // the file with the program associated to its
                                            // extension; any failure is ignored.
                                            Process oProc = new Process();
                                            oProc.StartInfo = new ProcessStartInfo(strFileName);
                                            oProc.Start();
                                        }
                                        catch (Exception)
                                        { }
                                    }
                                }
                            }
                        }
                        break;
                }
            }
            // The window is shown again so the closing message is visible while the connection
            // closes.
            Show();
            labelstart.Text = "Chiusura...";
            Application.DoEvents();

            clsImportazione.CloseConnection();

            Close();
            Dispose();
        }

        /// <summary>
        /// A Max of zero or less shows the text only, which keeps the three-argument overload from
        /// dividing by zero.
        /// </summary>
        private void OWriter_InProgress(string Message, long Max, long Counter)
        {
            if(Max>0)
                oFrmWait.SetMessage(Message, Max, Counter);
            else
                oFrmWait.SetMessage(Message);
        }
    }
}
