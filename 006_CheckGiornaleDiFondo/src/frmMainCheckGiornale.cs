/*
 * Lets a user connect to a database, choose a workstation and a date range or a folder of files,
 * and run a journal check on a background thread; it can also be built with a connection,
 * workstation and day and start on its own once shown. Check reads each journal through
 * clsFileGiornale and passes every document with errors to AddDoc, which marshals onto the UI
 * thread and fills both the grid and the tree. The UI thread and the worker share lStopThread and
 * oCurrentGiornale to stop a run, and lErrors, which CloseMonitor reads at the end. CloseMonitor
 * shows the FinalMessage button only when no document was added and Check did not throw.
 */
using System;
using System.Drawing;
using System.Data;
using System.Text;
using System.Windows.Forms;
using System.Threading;
using Priradex.Data;
using System.IO;

namespace CheckGiornaleDiFondo
{
    public partial class frmMainCheckGiornale : Form
    {
        /// <summary>
        /// Progress window created for each run; it receives CaptureAnalisi calls from the worker
        /// and is closed by CloseMonitor.
        /// </summary>
        frmMonitorCheck oFormMonitor;

        /// <summary>
        /// Check reads a non-blank value as file mode (scan this folder) and a blank one as
        /// database mode; the second constructor never sets it, so it always runs in database mode.
        /// </summary>
        string Path = "";

        /// <summary>
        /// Set either by btnConnect_Click, from the clsFileGiornale built on the connection text,
        /// or by the second constructor; the database-mode query runs on it.
        /// </summary>
        IConnection Connection;
        /// <summary>
        /// Starts with only the IDDOC column; AddDoc appends ERRORE_n string columns as documents
        /// with more errors arrive.
        /// </summary>
        DataTable oTable;
        DataView oDataView;
        /// <summary>
        /// A value of 0 or less means no workstation filter in Check's query.
        /// </summary>
        long IdPostazione;
        DateTime dInizio;
        DateTime dTermin;
        
        /// <summary>
        /// Set by AddDoc for every invalid document and by Check's outer catch; CloseMonitor shows
        /// the final message only while it is still false.
        /// </summary>
        bool lErrors;
        /// <summary>
        /// btnAvvioControllo_Click starts a run while this is null and treats any later click as a
        /// stop request.
        /// </summary>
        Thread oThread;
        /// <summary>
        /// Polled by Check after each file or record, so a stop takes effect between items.
        /// </summary>
        bool lStopThread;

        /// <summary>
        /// Journal the worker is reading now; the UI thread sets its StopCheck so the stop can cut
        /// a read short.
        /// </summary>
        clsFileGiornale oCurrentGiornale;

        /// <summary>
        /// Interactive mode: the start button keeps its designer state (disabled) until a
        /// connection succeeds, and both dates default to today.
        /// </summary>
        public frmMainCheckGiornale()
        {
            InitializeComponent();
            lErrors = false;
            HideFinalMessage();
            btnConnect.Click += new EventHandler(btnConnect_Click);
            btnAvvioControllo.Click += new EventHandler(btnAvvioControllo_Click);
            dtDal.Value = System.DateTime.Now.Date;
            dtAl.Value = System.DateTime.Now.Date;
            oTable = new DataTable();
            oTable.Columns.Add(new DataColumn("IDDOC", typeof(long)));
            chkFiles.CheckedChanged += new EventHandler(chkFiles_CheckedChanged);
            btnBrowse.Click += new EventHandler(btnBrowse_Click);
            FinalMessage.Click += new EventHandler(FinalMessage_Click);
            this.FormClosing += new FormClosingEventHandler(frmMainCheckGiornale_FormClosing);
        }

        /// <summary>
        /// Embedded mode: the parameter panel is hidden, the range is the single day given, and the
        /// check starts from the Shown handler.
        /// </summary>
        public frmMainCheckGiornale(IConnection oConnection, long nIdPostazione, DateTime dGiorno)
        {
            InitializeComponent();
            lErrors = false;
            HideFinalMessage();
            this.pnlParameters.Visible = false;
            this.pnlParameters.Enabled = false;
            Connection = oConnection;
            IdPostazione = nIdPostazione;
            dInizio = dGiorno;
            dTermin = dGiorno;
            oTable = new DataTable();
            oTable.Columns.Add(new DataColumn("IDDOC", typeof(long)));
            this.Shown += new EventHandler(frmMainCheckGiornale_Shown);
            FinalMessage.Click += new EventHandler(FinalMessage_Click);
            this.FormClosing += new FormClosingEventHandler(frmMainCheckGiornale_FormClosing);
        }

        /// <summary>
        /// Starting on Shown, not in the constructor, lets the form be on screen before the monitor
        /// is placed relative to it.
        /// </summary>
        void frmMainCheckGiornale_Shown(object sender, EventArgs e)
        {
            AvvioControllo();
        }

        /// <summary>
        /// Closing asks the worker to stop and interrupts the current journal; any exception is
        /// swallowed so closing is never blocked.
        /// </summary>
        private void frmMainCheckGiornale_FormClosing(object sender, FormClosingEventArgs e)
        {
            lStopThread = true;
            try
            {
                if (oCurrentGiornale != null)
                {
                    oCurrentGiornale.StopCheck = true;
                }
            }
            catch
            {
            }
        }

        void btnBrowse_Click(object sender, EventArgs e)
        {
            if (folderBrowserDialog.ShowDialog() == System.Windows.Forms.DialogResult.OK)
            {
                txtPath.Text = folderBrowserDialog.SelectedPath;
            }
        }

        void chkFiles_CheckedChanged(object sender, EventArgs e)
        {
            txtPath.Enabled = chkFiles.Checked;
            btnBrowse.Enabled = chkFiles.Checked;
        }

        /// <summary>
        /// The first item, "Tutte" with id 0, stands for all workstations. Because all exceptions
        /// are swallowed, a failed connection leaves only that item and does not enable the start
        /// button.
        /// </summary>
        private void btnConnect_Click(object sender, EventArgs e)
        {
            clsItemPostazione oItem = new clsItemPostazione(0, "Tutte");
            cmbPostazioni.Items.Clear();
            cmbPostazioni.Items.Add(oItem);
            cmbPostazioni.SelectedItem = oItem;
            try
            {
                clsFileGiornale oFileGiornale = new clsFileGiornale(txtConnessione.Text);
                Connection = oFileGiornale.Connection;
                IRecordSet oRecordSet = (IRecordSet)Connection.ExecuteQuery("SELECT IDPOSTAZIONE, DESCR FROM POSTAZIONI ORDER BY DESCR");

                while(!oRecordSet.EOF)
                {
                    // The id is read through ToString and long.Parse, so the combo holds a long
                    // whatever numeric type the field comes back as.
                    oItem = new clsItemPostazione(long.Parse(oRecordSet.Fields("idpostazione").Value.ToString()), oRecordSet.Fields("descr").Value.ToString());
                    cmbPostazioni.Items.Add(oItem);
                    oRecordSet.MoveNext();
                }
                oRecordSet.Close();
                btnAvvioControllo.Enabled = true;
            }
            catch
            {
            }
        }

        /// <summary>
        /// Used only by the embedded constructor: the monitor is placed at the grid's screen
        /// position, and DoEvents lets it paint before the worker starts.
        /// </summary>
        private void AvvioControllo()
        {
            oFormMonitor = new frmMonitorCheck();
            oFormMonitor.Show();
            oFormMonitor.Location = this.PointToScreen(dgvDocNonValidi.Location);
            Application.DoEvents();
            oThread = new Thread(new ThreadStart(Check));
            lStopThread = false;
            oThread.Start();
        }

        /// <summary>
        /// The first click takes the parameters and starts the worker; every later click only asks
        /// for a stop.
        /// </summary>
        private void btnAvvioControllo_Click(object sender, EventArgs e)
        {
            btnAvvioControllo.Enabled = false;

            if (oThread == null)
            {
                // Choosing "Tutte" (id 0) leaves IdPostazione at its current value, which is 0 in
                // interactive mode.
                if (cmbPostazioni.SelectedItem != null && ((clsItemPostazione)cmbPostazioni.SelectedItem).IdPostazione > 0)
                {
                    IdPostazione = ((clsItemPostazione)cmbPostazioni.SelectedItem).IdPostazione;
                }
                dInizio = dtDal.Value.Date;
                dTermin = dtAl.Value.Date;
                // When the box is unchecked Path becomes blank, so Check queries the database.
                Path = chkFiles.Checked ? txtPath.Text : "";

                oFormMonitor = new frmMonitorCheck();
                oFormMonitor.Show();
                oFormMonitor.Left = this.Right;
                Application.DoEvents();
                oThread = new Thread(new ThreadStart(Check));
                lStopThread = false;
                oThread.Start();
                // Enabled again and relabelled so the next click goes to the stop branch below.
                btnAvvioControllo.Enabled = true;
                btnAvvioControllo.Text = "Interrompi";
                return;
            }

            // Stop request: the worker sees the flag after the current item, and StopCheck may end
            // that item early.
            lStopThread = true;

            try
            {
                if (oCurrentGiornale != null)
                {
                    oCurrentGiornale.StopCheck = true;
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// Runs on the worker thread; the finally block always calls CloseMonitor, whether the run
        /// ends normally, stops or throws.
        /// </summary>
        void Check()
        {
           
            try
            {
                string cPath = new FileInfo(System.Reflection.Assembly.GetExecutingAssembly().Location).Directory.FullName;
                oFormMonitor.CaptureAnalisi(null, "Avvio...", null);

                // File mode: every file whose upper-cased extension does not end in LOG (so ".log"
                // is skipped) is read as a journal. Invalid documents reach AddDoc only through
                // the SendOut chain, which also feeds CaptureAnalisiMain.
                if (Path.Trim() != "")
                {
                    FileInfo[] aFiles= new DirectoryInfo(Path).GetFiles();
                    foreach (FileInfo oFile in aFiles)
                    {
                        if (!oFile.Extension.ToUpper().Trim().EndsWith("LOG"))
                        {
                            clsFileGiornale oFileGiornale = new clsFileGiornale(txtConnessione.Text, oFile.FullName);
                            oCurrentGiornale = oFileGiornale;
                            oFileGiornale.SendOut = new clsFileGiornale.DelegateSendout(oFormMonitor.CaptureAnalisi);
                            oFileGiornale.SendOut += new clsFileGiornale.DelegateSendout(CaptureAnalisiMain);

                            oFileGiornale.Read();

                            // Removing with a new delegate works because delegates with the same
                            // target and method are equal; the handlers are removed before
                            // Dispose.
                            oFileGiornale.SendOut -= new clsFileGiornale.DelegateSendout(oFormMonitor.CaptureAnalisi);
                            oFileGiornale.SendOut -= new clsFileGiornale.DelegateSendout(CaptureAnalisiMain);
                            oFileGiornale.Dispose();
                        }
                        // Checked after each file, so the file in progress finishes unless its
                        // StopCheck ended it.
                        if (lStopThread)
                        {
                            break;
                        }
                    }
                }
                else
                {
                    // Database mode: TRUNC on both sides compares whole days, so with dInizio and
                    // dTermin on the same day every row of that day, at any time, is included.
                    clsParameters aParms = new clsParameters();
                    aParms.Add(":pINIZIO", dInizio);
                    aParms.Add(":pTERMIN", dTermin);
                    StringBuilder sQuery = new StringBuilder();
                    sQuery.Append("SELECT MEMORIA_FISCALE_POSTAZIONE.GIORNO, POSTAZIONI.IDPOSTAZIONE, POSTAZIONI.DESCR, MEMORIA_FISCALE_POSTAZIONE.LOG FROM MEMORIA_FISCALE_POSTAZIONE, POSTAZIONI " +
                                    "WHERE TRUNC(MEMORIA_FISCALE_POSTAZIONE.GIORNO) >= TRUNC(:pINIZIO) AND TRUNC(MEMORIA_FISCALE_POSTAZIONE.GIORNO) <= TRUNC(:pTERMIN) " +
                                    "AND MEMORIA_FISCALE_POSTAZIONE.LOG IS NOT NULL AND LENGTH(MEMORIA_FISCALE_POSTAZIONE.LOG) > 0 " +
                                    "AND MEMORIA_FISCALE_POSTAZIONE.IDPOSTAZIONE = POSTAZIONI.IDPOSTAZIONE");
                    // The workstation filter and its parameter are added only for a positive id.
                    if (IdPostazione > 0)
                    {
                        aParms.Add(":pIDPOSTAZIONE", IdPostazione);
                        sQuery.Append(" AND MEMORIA_FISCALE_POSTAZIONE.IDPOSTAZIONE = :pIDPOSTAZIONE");
                    }
                    // Rows come in day order, then by workstation description within a day.
                    sQuery.Append(" ORDER BY MEMORIA_FISCALE_POSTAZIONE.GIORNO, POSTAZIONI.DESCR");
                    
                    IRecordSet oPostazioniRecordSet = (IRecordSet)Connection.ExecuteQuery(sQuery.ToString(), aParms);
                    while (!oPostazioniRecordSet.EOF)
                    {
                        // Each record has its own try, so a failure on one record (a bad cast or a
                        // read error) skips it and the loop moves on.
                        try
                        {
                            if (!oPostazioniRecordSet.Fields("log").IsNull)
                            {
                                DateTime dGiorno = (DateTime)oPostazioniRecordSet.Fields("giorno").Value;
                                string cDescrPostazione = oPostazioniRecordSet.Fields("descr").Value.ToString();
                                string cCodPostazione = oPostazioniRecordSet.Fields("idpostazione").Value.ToString();
                                oFormMonitor.CaptureAnalisi(null, dGiorno.ToShortDateString() + " " + cDescrPostazione, null);

                                // The LOG column is cast to a byte array; a value of another type
                                // throws and the record is skipped by the catch below.
                                byte[] aContents = (byte[])oPostazioniRecordSet.Fields("log").Value;

                                clsFileGiornale oFileGiornale = new clsFileGiornale(Connection, aContents);
                                oCurrentGiornale = oFileGiornale;
                                // Only the monitor is subscribed here; invalid documents are taken
                                // from Documenti after Read rather than through
                                // CaptureAnalisiMain.
                                oFileGiornale.SendOut = new clsFileGiornale.DelegateSendout(oFormMonitor.CaptureAnalisi);
                                // The monitor gets the journal object itself before Read starts.
                                oFormMonitor.CaptureAnalisi(oFileGiornale, "", null);
                                oFileGiornale.Read();
                                oFileGiornale.SendOut -= new clsFileGiornale.DelegateSendout(oFormMonitor.CaptureAnalisi);
                                if (oFileGiornale.Documenti != null && oFileGiornale.Documenti.Count > 0)
                                {
                                    foreach (clsDocumentoGiornale oDocumento in oFileGiornale.Documenti)
                                    {
                                        AddDoc(oDocumento);
                                    }
                                }
                                oFileGiornale.Dispose();
                            }
                        }
                        catch
                        {
                        }
                        // Checked before MoveNext, so a stop leaves the loop at once and the
                        // recordset is still closed.
                        if (lStopThread)
                        {
                            break;
                        }
                        oPostazioniRecordSet.MoveNext();
                    }
                    oPostazioniRecordSet.Close();
                }

                return;

            }
            catch
            {
                // Any failure outside the per-record try, such as a missing folder or a failed
                // query, counts as an error and keeps the final message hidden.
                lErrors = true;
                return;
            }
            finally
            {
                CloseMonitor();
            }
        }

        /// <summary>
        /// Matches clsFileGiornale.DelegateSendout; calls that carry only a message (Doc null) are
        /// ignored, and each reported document is added.
        /// </summary>
        public void CaptureAnalisiMain(clsFileGiornale oFileGiornale, string Message, clsDocumentoGiornale Doc)
        {
            if (Doc != null)
            {
                AddDoc(Doc);
            }
        }
        
        /// <summary>
        /// Called from the worker's finally; when called off the monitor's thread it re-enters
        /// itself through Invoke, so closing the monitor and updating the final message both run on
        /// the UI thread.
        /// </summary>
        private void CloseMonitor()
        {
            if (oFormMonitor.InvokeRequired) 
            {
                MethodInvoker oDelegate = new MethodInvoker(CloseMonitor);
                oFormMonitor.Invoke(oDelegate);
                return;
            }
            oFormMonitor.Close();

            if (!lErrors)
            {
                ShowFinalMessage();
            }
            else
            {
                HideFinalMessage();
            }
        }
        
        /// <summary>
        /// Centres the button on the form's outer size with integer division: for a form Width of
        /// 652 and a button Width of 239, X is (652 - 239) / 2 = 206.
        /// </summary>
        private void ShowFinalMessage()
        {
            if (FinalMessage.InvokeRequired)
            {
                MethodInvoker oDelegate = new MethodInvoker(ShowFinalMessage);
                FinalMessage.Invoke(oDelegate);
                return;
            }

            FinalMessage.Location = new Point((this.Width - FinalMessage.Width) / 2, (this.Height - FinalMessage.Height) / 2);
            FinalMessage.Visible = true;
            FinalMessage.BringToFront();
            FinalMessage.Enabled = true;
        }
        
        private void HideFinalMessage()
        {
            if (FinalMessage.InvokeRequired)
            {
                MethodInvoker oDelegate = new MethodInvoker(HideFinalMessage);
                FinalMessage.Invoke(oDelegate);
                return;
            }
            FinalMessage.Location = new Point((this.Width - FinalMessage.Width) / 2, (this.Height - FinalMessage.Height) / 2);
            FinalMessage.Visible = false;
            FinalMessage.Enabled = false;
        }

        /// <summary>
        /// Clicking the final message closes and disposes the whole form.
        /// </summary>
        void FinalMessage_Click(object sender, EventArgs e)
        {
            this.Close();
            this.Dispose();
        }

        /// <summary>
        /// Lets AddDoc pass its document through Invoke when it is called from the worker thread.
        /// </summary>
        private delegate void DelegateAddDoc(clsDocumentoGiornale oDoc);
        /// <summary>
        /// Marshals itself to the UI thread, since it touches oTable and the controls. Every
        /// document passed in counts as invalid and sets lErrors.
        /// </summary>
        private void AddDoc(clsDocumentoGiornale oDocumento)
        {
            if (this.InvokeRequired)
            {
                DelegateAddDoc oDelegate = new DelegateAddDoc(AddDoc);
                this.Invoke(oDelegate, new object[] { oDocumento });
                return;
            }

            try
            {
                lErrors = true;

                // Error columns are added until the table has one per error after IDDOC. With only
                // IDDOC and 2 errors: 0 < 2 adds ERRORE_1, 1 < 2 adds ERRORE_2, and 2 < 2 ends the
                // loop. The Contains check skips names that already exist.
                int nNuoveColonne = 0;
                while ((oTable.Columns.Count-1) < oDocumento.Errori.Count)
                {
                    nNuoveColonne++;
                    if (!oTable.Columns.Contains("ERRORE_" + nNuoveColonne.ToString()))
                    {
                        oTable.Columns.Add(new DataColumn("ERRORE_" + nNuoveColonne.ToString(), typeof(string)));
                    }
                }
                
                DataRow oRow = oTable.NewRow();
                oRow["IDDOC"] = oDocumento.IdDoc;
                nNuoveColonne = 0;
                foreach (Exception oErr in oDocumento.Errori)
                {
                    // Error i goes into column i + 1, right after IDDOC; rows with fewer errors
                    // leave the extra columns empty.
                    oRow[nNuoveColonne + 1] = oErr.Message;
                    nNuoveColonne++;
                }
                oTable.Rows.Add(oRow);
                
                // A new view is bound after every added row so the grid shows the new row and any
                // new columns.
                oDataView = new DataView(oTable);
                dgvDocNonValidi.DataSource = oDataView;

                // Each invalid document also gets a tree node with its full breakdown.
                treeViewDocs.Nodes.Add(new clsItemTree(oDocumento));
            }
            catch (Exception e)
            {
                string cErr;
                cErr = e.Message;
            }
        }

        /// <summary>
        /// Item for the workstation combo; ToString supplies the text the combo shows.
        /// </summary>
        private class clsItemPostazione
        {
            public long IdPostazione;
            public string Descr = "";
            public clsItemPostazione(long nIdPostazione, string cDescr)
            {
                IdPostazione = nIdPostazione;
                Descr = cDescr;
            }

            public override string ToString()
            {
                return Descr;
            }
        }

        /// <summary>
        /// Tree node for one document, with child groups for journal lines, document discounts,
        /// products, sales, journal payments, transaction payments and errors. A group's text gets
        /// a "??" prefix once if any of its entries is unverified; the StartsWith check stops the
        /// prefix being added again.
        /// </summary>
        private class clsItemTree : TreeNode
        {
            public clsItemTree(clsDocumentoGiornale oDocumento)
            {
                this.Text = oDocumento.IdDoc.ToString();

                TreeNode oItem;

                // The header shows the count or "nessuna" when the list is null or empty; the loop
                // below enumerates Righe directly.
                oItem = new TreeNode("Righe Giornale " + 
                    ((oDocumento.Righe != null && oDocumento.Righe.Count != 0) ? oDocumento.Righe.Count.ToString() : "nessuna"));
                this.Nodes.Add(oItem);
                foreach (clsRigaGiornale oRiga in oDocumento.Righe)
                {
                    TreeNode oTreeRow = new TreeNode(oRiga.Line);
                    oItem.Nodes.Add(oTreeRow);
                }
                if (oDocumento.ScontiDocumentoGiornale != null && oDocumento.ScontiDocumentoGiornale.Count > 0)
                {
                    
                    TreeNode oTreeScontiDoc = new TreeNode("Sconti Documento");
                    this.Nodes.Add(oTreeScontiDoc);
                    foreach (clsRigaGiornale oRiga in oDocumento.ScontiDocumentoGiornale)
                    {
                        TreeNode oTreeRow = new TreeNode(oRiga.Line);
                        oTreeScontiDoc.Nodes.Add(oTreeRow);
                    }
                }

                oItem = new TreeNode("Prodotti Giornale " + 
                    ((oDocumento.ProdottiGiornale != null && oDocumento.ProdottiGiornale.Count != 0) ?  oDocumento.ProdottiGiornale.Count.ToString() : "nessuno"));
                this.Nodes.Add(oItem);
                foreach (clsRigaGiornale oRiga in oDocumento.ProdottiGiornale)
                {
                    // Each product line shows OK or ??, with its description, its value (two
                    // decimals and grouping in the current culture) and, when present, the line it
                    // refers to.
                    TreeNode oTreeRow = new TreeNode((oRiga.Verificata ? "OK" : "??") + " " + oRiga.Line);
                    
                    oTreeRow.Nodes.Add(oRiga.DescProdotto);
                    oTreeRow.Nodes.Add(oRiga.Valore.ToString("#,##0.00"));
                    if (oRiga.RigaRif != null)
                    {
                        oTreeRow.Nodes.Add(new TreeNode(oRiga.RigaRif.Line));
                    }
                    oItem.Nodes.Add(oTreeRow);

                    if (!oRiga.Verificata && !oItem.Text.StartsWith("??"))
                    {
                        oItem.Text = "??" + oItem.Text;
                    }
                }

                oItem = new TreeNode("Vendite " + 
                    ((oDocumento.Vendite != null && oDocumento.Vendite.Count != 0) ? oDocumento.Vendite.Count.ToString() : "nessuna"));
                this.Nodes.Add(oItem);
                foreach (clsVenditaDiControllo oVendita in oDocumento.Vendite)
                {
                    // PadLeft(15) right-aligns the amount so the sale lines form a column.
                    TreeNode oTreeRow = new TreeNode((oVendita.VenditaVerificata ? "OK" : "??") + " " 
                        + oVendita.Importo.ToString("#,##0.00").PadLeft(15) + " "
                        + oVendita.Codice + " " + oVendita.Descr);
                    oItem.Nodes.Add(oTreeRow);

                    if (!oVendita.VenditaVerificata && !oItem.Text.StartsWith("??"))
                    {
                        oItem.Text = "??" + oItem.Text;
                    }
                }

                // This header has no count; the prefix added below is "?? " with a space, which
                // the StartsWith("??") check still matches.
                oItem = new TreeNode("Pagamenti Giornale");
                this.Nodes.Add(oItem);
                foreach (clsRigaGiornale oRiga in oDocumento.PagamentiGiornale)
                {
                    TreeNode oTreeRow = new TreeNode(oRiga.Line);

                    oTreeRow.Nodes.Add(oRiga.DescPagamento);
                    oTreeRow.Nodes.Add(oRiga.Valore.ToString("#,##0.00"));
                    oItem.Nodes.Add(oTreeRow);
                    if (!oRiga.Verificata && !oItem.Text.StartsWith("??"))
                    {
                        oItem.Text = "?? " + oItem.Text;
                    }
                }

                oItem = new TreeNode("Pagamenti Transazioni " + 
                    ((oDocumento.PagamentiTransFiscali != null && oDocumento.PagamentiTransFiscali.Count != 0) ? oDocumento.PagamentiTransFiscali.Count.ToString() : "nessuno"));
                this.Nodes.Add(oItem);
                foreach (clsPagamentoDiControllo oPagamento in oDocumento.PagamentiTransFiscali)
                {
                    TreeNode oTreeRow = new TreeNode((oPagamento.PagamentoVerificato ? "OK" : "??") + " " 
                        + oPagamento.Importo.ToString("#,##0.00").PadLeft(15) + " " 
                        + oPagamento.Descr);
                    oTreeRow.Nodes.Add(oPagamento.Descr);
                    oTreeRow.Nodes.Add(oPagamento.Importo.ToString("#,##0.00"));
                    oItem.Nodes.Add(oTreeRow);
                    if (!oPagamento.PagamentoVerificato && !oItem.Text.StartsWith("??"))
                    {
                        oItem.Text = "?? " + oItem.Text;
                    }
                }

                // Lists the message of each error kept on the document.
                oItem = new TreeNode("Errori");
                this.Nodes.Add(oItem);
                foreach (Exception oErr in oDocumento.Errori)
                {
                    oItem.Nodes.Add(oErr.Message);
                }
            }
        }
    }
}
