/*
 * Shows the uses of one stored-value card in a dialog grid, loaded from database tables in one of
 * two layouts, and lets the operator reverse a single operation. In the summary layout each row is
 * one use, and an extra cell lists that use's detail records. In the detail layout each row is one
 * operation, and the row carries the hidden ids that the reversal button needs. The constructor
 * stores the connection, the card and the mode flags, builds the columns in InitGrid, and starts
 * SearchUtilizzi on a worker thread. SearchUtilizzi builds the SQL, then clears the grid and adds
 * rows through Invoke-marshalled helpers, so every grid change and record-set read happens on the
 * UI thread. The one-shot filters nIdutilizzoLoad and lAllUtilizzi apply to the first search only
 * and are then reset, so later searches use the date range control.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Threading;
using System.Windows.Forms;
using Priradex.Data;

namespace Borsellino

{
    /// <summary>
    /// Summary description for frmDettaglioUtilizzi.
    /// </summary>
    public class frmDettaglioUtilizzi : Borsellino.frmBaseBorsellino
    {
        private usrNumTessera usrNumTessera;
        private usrRangeDate usrRangeDateUtilizzo;
        private ProgressBar progressBarLoad;
        /// <summary>
        /// Holds the most recent search thread. btnSearch_Click checks IsAlive on it to refuse a
        /// second concurrent search.
        /// </summary>
        private Thread oThreadSearch;
        private Panel pnlTopSearch;
        private Panel pnlMenuSearch;
        private Button btnSearch;
        private Button btnresetRicerca;
        private Button btnClose;
        private Panel pnlDATA;
        /// <summary>
        /// Shared by the worker thread's main query, the per-row detail queries run on the UI
        /// thread inside AddRowToGridInternal, and the reversal logic.
        /// </summary>
        private IConnection Connection;
        private clsTessera Tessera;
        /// <summary>
        /// When greater than zero, the first search is restricted to this single use id and ignores
        /// the date range. SearchUtilizzi resets it to 0 after building its SQL.
        /// </summary>
        private int nIdutilizzoLoad;
        /// <summary>
        /// Chooses the layout. False means summary rows from B_UTILIZZI with a DETTAGLI cell; true
        /// means per-operation rows from B_UTILIZZI_DET with the reversal ids. It is read by
        /// InitGrid, AddRowToGridInternal, dgvUtilizzi_CellEnter and SearchUtilizzi. Changing it
        /// after construction would leave the columns and the queries out of step.
        /// </summary>
        private bool lDetails;
        /// <summary>
        /// When true and no single id is requested, the first search adds no date filter at all. It
        /// is cleared after that first search's SQL is built.
        /// </summary>
        private bool lAllUtilizzi;
        private DataGridView dgvUtilizzi;
        private Button btnStorno;
        private Panel panel1;


        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// The caller supplies the open connection, the card whose uses are listed, the layout
        /// flag, the one-shot "all uses" flag and an optional single use id (0 or less for none).
        /// </summary>
        public frmDettaglioUtilizzi(IConnection Connection, clsTessera Tessera, bool lDetails, bool lAllUtilizzi, int Idutilizzo)
        {
            //
            // Required for Windows Form Designer support
            //
            InitializeComponent();

            this.Connection = Connection;
            this.Tessera = Tessera;
            // Tessera is dereferenced immediately, so a null card fails construction. The header
            // control shows the card id, state, expiry as a long date, and balance.
            usrNumTessera.SetValoriTessera(this.Tessera.IdTessera, this.Tessera.State.ToString(), this.Tessera.DataScad.ToLongDateString(), this.Tessera.Saldo);

            // The flags must be stored before InitGrid, because InitGrid reads lDetails to decide
            // which trailing columns to create.
            this.lDetails = lDetails;
            this.lAllUtilizzi = lAllUtilizzi;
            this.nIdutilizzoLoad = Idutilizzo;
          
            this.InitGrid();
            // The first search starts as soon as the form is built, using the values given by the
            // caller. The grid columns must exist before it starts, which is why InitGrid runs
            // first.
            // The handle must exist before the thread starts so that grid changes are marshalled
            // to this thread.
            IntPtr hWnd = this.Handle;
            oThreadSearch = new Thread(new ThreadStart(SearchUtilizzi));
            oThreadSearch.Start();
        }


        /// <summary>
        /// Button.OnClick first copies the button's Cancel result to the form, and then this
        /// handler replaces it with Abort. The Escape key reaches this handler too, through
        /// CancelButton. The caller therefore sees Abort on close and OK only after a successful
        /// reversal.
        /// </summary>
        private void btnClose_Click(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.Abort;
        }


        /// <summary>
        /// Each accepted click starts a fresh worker. It reads whatever period the date range
        /// control holds at that moment, because the one-shot filters were already reset by the
        /// first search.
        /// </summary>
        private void btnSearch_Click(object sender, EventArgs e)
        {
            // A click while a search is still loading is ignored, so two searches never interleave
            // their rows in the grid.
            if (oThreadSearch != null && oThreadSearch.IsAlive)
            {
                return;
            }
            oThreadSearch = new Thread(new ThreadStart(SearchUtilizzi));
            oThreadSearch.Start();
        }


        /// <summary>
        /// Defines the grid columns in a fixed order. AddRowToGridInternal walks Columns in this
        /// same order and fills one cell per column, reading the record-set field named by
        /// DataPropertyName. The grid is not data-bound, so DataPropertyName serves only as that
        /// field key. A non-empty Tag marks a column as numeric and gives its format string. The
        /// hidden IDUTILIZZO, IDTESSERA and IDTIPO columns exist in both layouts so that the
        /// reversal logic can read keys from the current row.
        /// </summary>
        private void InitGrid()
        {
            DataGridViewTextBoxColumn dgvCol;

            // The handler is attached once here. It only has an effect in the summary layout,
            // where rows carry an expanded height in their Tag.
            dgvUtilizzi.CellEnter   += new DataGridViewCellEventHandler(dgvUtilizzi_CellEnter);
            // Rows are removed before the columns, since rows cannot outlive the column set that
            // defines their cells.
            dgvUtilizzi.Rows.Clear();

            dgvUtilizzi.Columns.Clear();

            dgvCol = new DataGridViewTextBoxColumn();

            dgvCol.DataPropertyName = "IDUTILIZZO";
            dgvCol.Visible = false;
            dgvCol.HeaderText = "";
            dgvCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
            dgvCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet;
            dgvUtilizzi.Columns.Add(dgvCol);

            dgvCol = new DataGridViewTextBoxColumn();

            dgvCol.DataPropertyName = "IDTESSERA";
            dgvCol.Visible = false;
            dgvCol.HeaderText = "";
            dgvCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
            dgvCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet;
            dgvUtilizzi.Columns.Add(dgvCol);

            dgvCol = new DataGridViewTextBoxColumn();

            dgvCol.DataPropertyName = "IDTIPO";
            dgvCol.Visible = false;
            dgvCol.HeaderText = "";
            dgvCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
            dgvCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet;
            dgvUtilizzi.Columns.Add(dgvCol);

            dgvCol = new DataGridViewTextBoxColumn();

            dgvCol.DataPropertyName = "DATA_INS";
            dgvCol.Visible = true;
            dgvCol.HeaderText = "Data";
            dgvCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
            dgvCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells;
            dgvUtilizzi.Columns.Add(dgvCol);

            dgvCol = new DataGridViewTextBoxColumn();

            dgvCol.DataPropertyName = "NEGOZIO";
            dgvCol.Visible = true;
            dgvCol.HeaderText = "Negozio";
            dgvCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
            dgvCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet;
            dgvUtilizzi.Columns.Add(dgvCol);

            dgvCol = new DataGridViewTextBoxColumn();

            dgvCol.DataPropertyName = "SALDO_PRECEDENTE";
            // This Tag is the format string applied after decimal.Parse, so the field must hold a
            // parseable number. A null or non-numeric value stops the search.
            dgvCol.Tag= "#,##0.00 €";
            dgvCol.Visible = true;
            dgvCol.HeaderText = "Saldo precedente";
            dgvCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
            dgvCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet;
            dgvUtilizzi.Columns.Add(dgvCol);

            dgvCol = new DataGridViewTextBoxColumn();

            dgvCol.DataPropertyName = "VALORE";
            dgvCol.Tag= "#,##0.00 €";
            dgvCol.Visible = true;
            dgvCol.HeaderText = "Importo";
            dgvCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
            dgvCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet;
            dgvUtilizzi.Columns.Add(dgvCol);

            dgvCol = new DataGridViewTextBoxColumn();

            dgvCol.DataPropertyName = "SALDO";
            dgvCol.Tag= "#,##0.00 €";
            dgvCol.Visible = true;
            dgvCol.HeaderText = "Saldo";
            dgvCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
            dgvCol.AutoSizeMode= DataGridViewAutoSizeColumnMode.NotSet;
            dgvUtilizzi.Columns.Add(dgvCol);

            dgvCol = new DataGridViewTextBoxColumn();

            dgvCol.DataPropertyName = "TIPO_USO";
            dgvCol.Tag= "";
            dgvCol.Visible = true;
            dgvCol.HeaderText = "Tipo Utilizzo";
            dgvCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
            dgvCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet;
            dgvUtilizzi.Columns.Add(dgvCol);

            dgvCol = new DataGridViewTextBoxColumn();

            dgvCol.DataPropertyName = "DESC_CASSA";
            dgvCol.Tag= "";
            dgvCol.Visible = true;
            dgvCol.HeaderText = "Cassa";
            dgvCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
            dgvCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet;
            dgvUtilizzi.Columns.Add(dgvCol);

            dgvCol = new DataGridViewTextBoxColumn();

            dgvCol.DataPropertyName = "DESC_OPERATORE";
            dgvCol.Tag = "";
            dgvCol.Visible = true;
            dgvCol.HeaderText = "Operatore";
            dgvCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
            dgvCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet;
            dgvUtilizzi.Columns.Add(dgvCol);

            // DETTAGLI has no matching field in the summary query. AddRowToGridInternal skips it
            // in the column loop and appends its cell after the loop, so this column must stay the
            // last one added.
            if (!lDetails)
            {
                dgvCol = new DataGridViewTextBoxColumn();

                dgvCol.DataPropertyName = "DETTAGLI";
                dgvCol.Tag = "";
                dgvCol.Visible = true;
                dgvCol.HeaderText = "Dettagli";
                dgvCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
                dgvCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells;
                dgvUtilizzi.Columns.Add(dgvCol);

            }
            else
            {
                dgvCol = new DataGridViewTextBoxColumn();

                dgvCol.DataPropertyName = "OPERAZIONE";
                dgvCol.Tag= "";
                dgvCol.Visible = true;
                dgvCol.HeaderText = "Operazione";
                dgvCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
                dgvCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells;
                dgvUtilizzi.Columns.Add(dgvCol);


                dgvCol = new DataGridViewTextBoxColumn();

                // This hidden column holds the operation id that btnStorno_Click reads. It exists
                // only in the detail layout, so in the summary layout the lookup returns -1 and no
                // reversal is attempted.
                dgvCol.DataPropertyName = "IDOPERAZIONE";
                dgvCol.Tag = "";
                dgvCol.Visible = false;
                dgvCol.HeaderText = "";
                dgvCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.NotSet;
                dgvCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet;
                dgvUtilizzi.Columns.Add(dgvCol);

                dgvCol = new DataGridViewTextBoxColumn();

                dgvCol.DataPropertyName = "DESC_SALA";
                dgvCol.Tag= "";
                dgvCol.Visible = true;
                dgvCol.HeaderText = "Sala";
                dgvCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
                dgvCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells;
                dgvUtilizzi.Columns.Add(dgvCol);

                dgvCol = new DataGridViewTextBoxColumn();

                dgvCol.DataPropertyName = "TITOLO";
                dgvCol.Tag= "";
                dgvCol.Visible = true;
                dgvCol.HeaderText = "Titolo";
                dgvCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
                dgvCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells;
                dgvUtilizzi.Columns.Add(dgvCol);

                dgvCol = new DataGridViewTextBoxColumn();

                dgvCol.DataPropertyName = "DATA_ORA";
                dgvCol.Tag= "";
                dgvCol.Visible = true;
                dgvCol.HeaderText = "Data/Ora Evento";
                dgvCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
                dgvCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells;
                dgvUtilizzi.Columns.Add(dgvCol);

                dgvCol = new DataGridViewTextBoxColumn();

                dgvCol.DataPropertyName = "DESC_BIGLIETTO";
                dgvCol.Tag= "";
                dgvCol.Visible = true;
                dgvCol.HeaderText = "Biglietto";
                dgvCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
                dgvCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells;
                dgvUtilizzi.Columns.Add(dgvCol);

                dgvCol = new DataGridViewTextBoxColumn();

                dgvCol.DataPropertyName = "IDPOSTO";
                dgvCol.Tag = "";
                dgvCol.Visible = true;
                dgvCol.HeaderText = "Posto";
                dgvCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
                dgvCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells;
                dgvUtilizzi.Columns.Add(dgvCol);

                dgvCol = new DataGridViewTextBoxColumn();

                dgvCol.DataPropertyName = "SERIAL_NUMBER";
                dgvCol.Tag = "";
                dgvCol.Visible = true;
                dgvCol.HeaderText = "Carta";
                dgvCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
                dgvCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells;
                dgvUtilizzi.Columns.Add(dgvCol);

                dgvCol = new DataGridViewTextBoxColumn();

                dgvCol.DataPropertyName = "SIGILLO";
                dgvCol.Tag = "";
                dgvCol.Visible = true;
                dgvCol.HeaderText = "Sigillo";
                dgvCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
                dgvCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells;
                dgvUtilizzi.Columns.Add(dgvCol);

                dgvCol = new DataGridViewTextBoxColumn();

                dgvCol.DataPropertyName = "NUM_PROG";
                dgvCol.Tag = "";
                dgvCol.Visible = true;
                dgvCol.HeaderText = "Prog.Titolo";
                dgvCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
                dgvCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells;
                dgvUtilizzi.Columns.Add(dgvCol);

            }
        }

        /// <summary>
        /// Entering a DETTAGLI cell toggles the row between the template height and the expanded
        /// height stored in the row's Tag. For example, with a template height of 22 and two detail
        /// records, Tag is 220. A row at 22 grows to 220, and entering the cell again shrinks it
        /// back to 22. When no details exist, Tag equals the template height, so both branches give
        /// the same height. Any exception, such as a null CurrentRow or a non-integer Tag, is
        /// absorbed so that clicking the grid never raises an error.
        /// </summary>
        private void dgvUtilizzi_CellEnter(object sender, DataGridViewCellEventArgs e)
        {
            try
            {
                if (!lDetails)
                {
                    if (dgvUtilizzi.Columns[e.ColumnIndex].DataPropertyName == "DETTAGLI")
                    {
                        if (dgvUtilizzi.CurrentRow.Height == (int)dgvUtilizzi.CurrentRow.Tag)
                        {
                            dgvUtilizzi.CurrentRow.Height = dgvUtilizzi.RowTemplate.Height;
                        }
                        else
                        {
                            dgvUtilizzi.CurrentRow.Height = (int)dgvUtilizzi.CurrentRow.Tag;
                        }
                    }                    
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// The synchronous Invoke makes the worker wait until the old rows are gone before any new
        /// row is added.
        /// </summary>
        delegate void DelegateClearRowToGrid();
        private void ClearRowToGrid()
        {
            if (this.InvokeRequired)
            {
                Invoke(new DelegateClearRowToGrid(ClearRowToGridInternal));
                return;
            }

            ClearRowToGridInternal();
        }

        private void ClearRowToGridInternal()
        {
            dgvUtilizzi.Rows.Clear();
        }

        delegate void DelegateAddRowToGrid(IRecordSet oRS);
        /// <summary>
        /// Called from the worker once per record. Invoke is synchronous, so the UI thread reads
        /// the current record while the worker is blocked. The worker's MoveNext therefore cannot
        /// run until this row is built from the shared cursor.
        /// </summary>
        private void AddRowToGrid(IRecordSet oRS)
        {
            if (this.InvokeRequired)
            {
                Invoke(new DelegateAddRowToGrid(AddRowToGridInternal), oRS);
                return;
            }

            AddRowToGridInternal(oRS);
        }

        /// <summary>
        /// Builds one grid row from the current record. It also advances the progress bar and, in
        /// the summary layout, runs a second query that collects the use's detail records into a
        /// wrapped text cell.
        /// </summary>
        private void AddRowToGridInternal(IRecordSet oRS)
        {
            try
            {
                // An empty grid marks the first record of a search, because ClearRowToGrid emptied
                // the grid just before. The bar's range is set to the record set's RecordCount
                // only then.
                if (dgvUtilizzi.Rows.Count == 0)
                {
                    progressBarLoad.Minimum = 0;
                    progressBarLoad.Maximum = int.Parse(oRS.RecordCount.ToString());
                    progressBarLoad.Value = 0;
                }

                // If RecordCount were smaller than the rows actually read, this increment would
                // exceed Maximum and throw, and the search would stop there with the error shown.
                progressBarLoad.Value ++;

                DataGridViewRow     dgvRow = new DataGridViewRow();

                DataGridViewTextBoxCell dgvTBC = null;

                // Creates one cell per column in column order. Hidden columns get cells as well,
                // so that cell indexes match column indexes for GetGridPropertyNameIndex.
                foreach (DataGridViewColumn dgvColumn in dgvUtilizzi.Columns)
                {
                    if (!lDetails)
                    {
                        // The DETTAGLI column is skipped here. Its cell is built from the detail
                        // query after the loop, which keeps cell order equal to column order only
                        // while DETTAGLI is last.
                        if (dgvColumn.DataPropertyName.Trim() != "DETTAGLI")
                        {
                            dgvTBC = new DataGridViewTextBoxCell();
                            // A non-empty column Tag is used as a numeric format string. Such a
                            // column must hold a decimal value: for example, 1234.5 with "#,##0.00
                            // €" displays as 1.234,50 € under an Italian culture. Any parse
                            // failure stops the search with the error shown.
                            if (dgvColumn.Tag != null && dgvColumn.Tag.ToString() != "")
                            {
                                dgvTBC.Value = decimal.Parse(oRS.Fields(dgvColumn.DataPropertyName).Value.ToString()).ToString(dgvColumn.Tag.ToString());
                                dgvTBC.Style.Alignment = DataGridViewContentAlignment.TopRight;
                            }
                            else
                            {
                                dgvTBC.Value = oRS.Fields(dgvColumn.DataPropertyName).Value.ToString();
                                dgvTBC.Style.Alignment = DataGridViewContentAlignment.TopLeft;
                            }
                            dgvRow.Cells.Add(dgvTBC);
                        }
                    }
                    else
                    {
                        dgvTBC = new DataGridViewTextBoxCell();
                        if (dgvColumn.Tag != null && dgvColumn.Tag.ToString() != "")
                        {
                            dgvTBC.Value = decimal.Parse(oRS.Fields(dgvColumn.DataPropertyName).Value.ToString()).ToString(dgvColumn.Tag.ToString());
                            dgvTBC.Style.Alignment = DataGridViewContentAlignment.TopRight;
                        }
                        else
                        {
                            dgvTBC.Value = oRS.Fields(dgvColumn.DataPropertyName).Value.ToString();
                            dgvTBC.Style.Alignment = DataGridViewContentAlignment.TopLeft;
                        }
                        dgvRow.Cells.Add(dgvTBC);
                    }
                }

                // In the summary layout this issues one extra query per use row, keyed on the
                // current record's idutilizzo. Because this method runs under Invoke, the query
                // runs on the UI thread. Each detail record adds five text lines and five template
                // heights. For example, three records at a template height of 22 give nHeight 330.
                if (!lDetails)
                {
                    string strSQL = "select * from B_UTILIZZI_DET where IDUTILIZZO = " + oRS.Fields("idutilizzo").Value.ToString();
                    IRecordSet oRSDETTAGLI = null;
                    oRSDETTAGLI = (IRecordSet)Connection.ExecuteQuery(strSQL);
                    string strValue = "";
                    string strValues = "";
                    int nHeight =0;

                    while (!oRSDETTAGLI.EOF)
                    {
                        // The five lines are: the title; the hall name joined directly to the show
                        // time formatted dd-MM-yyyy HH.mm; the ticket description; "Importo" with
                        // the sum of the two amount fields; and the card serial, progressive
                        // number and seal. For example, amounts of 7.50 and 1.00 print as 8.50 in
                        // the current culture's decimal format.
                        strValue = oRSDETTAGLI.Fields("titolo").Value.ToString() + "\r\n"
                                 + oRSDETTAGLI.Fields("desc_sala").Value.ToString() + DateTime.Parse(oRSDETTAGLI.Fields("data_ora").Value.ToString()).ToString("dd-MM-yyyy HH.mm") + "\r\n"
                                 + oRSDETTAGLI.Fields("desc_biglietto").Value.ToString() + "\r\n"
                                 + "Importo " + (decimal.Parse(oRSDETTAGLI.Fields("corrispettivotitolo").Value.ToString()) + decimal.Parse(oRSDETTAGLI.Fields("corrispettivoprevendita").Value.ToString())).ToString() + "\r\n"
                                 + "Carta " + oRSDETTAGLI.Fields("serial_number").Value.ToString() + " Progressivo " + oRSDETTAGLI.Fields("num_prog").Value.ToString() + " Sigillo " + oRSDETTAGLI.Fields("sigillo").Value.ToString();

                       // The line break is added only between blocks, so the first block starts
                       // the cell without a leading blank line.
                       if (strValues.Trim() != "")
                       {
                           strValues += "\r\n";
                       }
                       nHeight += dgvUtilizzi.RowTemplate.Height * 5;
                       strValues += strValue;

                        oRSDETTAGLI.MoveNext();
                    }
                    oRSDETTAGLI.Close();

                    // When no detail records exist, the cell shows a fixed placeholder. The stored
                    // height is one template row, so toggling in CellEnter changes nothing.
                    if (strValues.Trim() == "")
                    {
                        strValues = "Non Disponibile";
                        nHeight = dgvUtilizzi.RowTemplate.Height;
                    }

                    dgvTBC = new DataGridViewTextBoxCell();
                    dgvTBC.Style.WrapMode = DataGridViewTriState.True;
                    dgvTBC.Value = strValues;
                    dgvRow.Cells.Add(dgvTBC);
                    // The row is added at its default height. The Tag keeps the expanded height
                    // for dgvUtilizzi_CellEnter to switch to.
                    dgvRow.Tag = nHeight;
                }

                dgvUtilizzi.Rows.Add(dgvRow);

                // DoEvents lets the grid and the progress bar repaint between rows while the
                // worker is waiting on Invoke.
                System.Windows.Forms.Application.DoEvents();
            }
            catch (System.Exception)
            {
                // The search shows the error and stops; the row is not left out unseen.
                throw;
            }
        }

        /// <summary>
        /// Runs on the worker thread. It builds the SQL text in stages: the layout's base select
        /// with card placeholders, then at most one kind of extra filter, then the join to the
        /// store table and the ordering. Next it replaces the placeholders, resets the one-shot
        /// filters, and streams each record to the grid. Any failure, including one rethrown from
        /// AddRowToGridInternal through Invoke, ends the search with an error dialog.
        /// </summary>
        private void SearchUtilizzi()
        {
            string strSQL = "";
            IRecordSet oRS = null;

            if (!lDetails)
            {
                // The DECODE maps TIPO_USO 'B' to CINEMA and any other value to ALTRO. The store
                // join condition is added later, after the optional filters, so that the filters
                // can be appended with "and".
                strSQL = "select  B_UTILIZZI.IDUTILIZZO, " +
                                    "B_UTILIZZI.IDTESSERA, " +
                                    "B_UTILIZZI.IDTIPO, " +
                                    "B_UTILIZZI.DATA_INS, " +
                                    "B_UTILIZZI.SALDO_PRECEDENTE, " +
                                    "B_UTILIZZI.VALORE, " +
                                    "B_UTILIZZI.SALDO, " +
                                    "DECODE(B_UTILIZZI.TIPO_USO,'B','CINEMA','ALTRO') AS TIPO_USO, " +
                                    "B_UTILIZZI.DESC_CASSA, " +
                                    "B_UTILIZZI.DESC_OPERATORE, " +
                                    "B_NEGOZI.DESCRIZIONE AS NEGOZIO " +
                        "from " +
                                    "B_UTILIZZI, " +
                                    "B_NEGOZI " +
                        " where " +
                                    " B_UTILIZZI.IDTESSERA = '#IDTESSERA#' and " +
                                    " B_UTILIZZI.IDTIPO = #IDTIPO# ";
            }
            else
            {
                // OPERAZIONE is decoded from the operation code and STATO. 'T' and 'P' each have a
                // normal label when STATO is 1 and a reversed label otherwise, and any other code
                // shows '?'.
                strSQL = "select  B_UTILIZZI_DET.IDOPERAZIONE, " +
                                    "B_UTILIZZI_DET.IDUTILIZZO, " +
                                    "B_UTILIZZI_DET.IDTESSERA, " +
                                    "B_UTILIZZI_DET.IDTIPO, " +
                                    "B_UTILIZZI_DET.DATA_INS, " +
                                    "B_UTILIZZI_DET.SALDO_PRECEDENTE, " +
                                    "B_UTILIZZI_DET.VALORE, " +
                                    "B_UTILIZZI_DET.SALDO, " +
                                    "DECODE(B_UTILIZZI_DET.TIPO_USO,'B','CINEMA','ALTRO') AS TIPO_USO, " +
                                    "B_UTILIZZI_DET.DESC_CASSA, " +
                                    "B_UTILIZZI_DET.DESC_OPERATORE, " +
                                    "B_NEGOZI.DESCRIZIONE AS NEGOZIO, " +
                                    "DECODE(B_UTILIZZI_DET.OPERAZIONE,'T',DECODE(STATO,1,'ADDEBITO BIGLIETTO','ADDEBITO BIGLIETTO STORNATO'),'P',DECODE(STATO,1,'ADDEBITO SCONTRINO','ADDEBITO SCONTRINO STORNATO'),'?') AS OPERAZIONE, " +
                                    "B_UTILIZZI_DET.IDPOSTO, " +
                                    "B_UTILIZZI_DET.DESC_BIGLIETTO, " +
                                    "B_UTILIZZI_DET.DESC_SALA, " +
                                    "B_UTILIZZI_DET.TITOLO, " +
                                    "B_UTILIZZI_DET.DATA_ORA, " +
                                    "B_UTILIZZI_DET.SERIAL_NUMBER, " +
                                    "B_UTILIZZI_DET.SIGILLO, " +
                                    "B_UTILIZZI_DET.NUM_PROG " +
                        "from " +
                                    "B_UTILIZZI_DET, " +
                                    "B_NEGOZI " +
                        "where " +
                                    " B_UTILIZZI_DET.IDTESSERA = '#IDTESSERA#' and " +
                                    " B_UTILIZZI_DET.IDTIPO = #IDTIPO# ";
            }

            // The filters take this priority: a single use id first; otherwise the date range,
            // unless lAllUtilizzi asks for every use; otherwise no date filter at all.
            if (nIdutilizzoLoad > 0)
            {
                if (!lDetails)
                {
                    strSQL += " and B_UTILIZZI.IDUTILIZZO = " + nIdutilizzoLoad.ToString();
                }
                else
                {
                    strSQL += " and B_UTILIZZI_DET.IDUTILIZZO = " + nIdutilizzoLoad.ToString();
                }
            }
            else
            {
                if (!lAllUtilizzi)
                {
                    // Start and Stop are SQL expression text that is concatenated directly into
                    // the query; the designer default is a to_date call. Identical text produces a
                    // single equality test, and different text produces an inclusive range.
                    if (usrRangeDateUtilizzo.Start == usrRangeDateUtilizzo.Stop)
                    {
                        // ApplyFunctionToField is a template in which #campo# is replaced by the
                        // qualified insert-date column. For example, F(#campo#) becomes
                        // F(B_UTILIZZI.DATA_INS) = Start. When the template is blank, the raw
                        // column is compared.
                        if (usrRangeDateUtilizzo.ApplyFunctionToField.Trim() != "")
                        {
                            if (!lDetails)
                            {
                                strSQL += " and " + usrRangeDateUtilizzo.ApplyFunctionToField.Replace("#campo#", "B_UTILIZZI.DATA_INS") + " = " + usrRangeDateUtilizzo.Start;
                            }
                            else
                            {
                                strSQL += " and " + usrRangeDateUtilizzo.ApplyFunctionToField.Replace("#campo#", "B_UTILIZZI_DET.DATA_INS") + " = " + usrRangeDateUtilizzo.Start;
                            }
                        }
                        else
                        {
                            if (!lDetails)
                            {
                                strSQL += " and B_UTILIZZI.DATA_INS = " + usrRangeDateUtilizzo.Start;
                            }
                            else
                            {
                                strSQL += " and B_UTILIZZI_DET.DATA_INS = " + usrRangeDateUtilizzo.Start;
                            }
                        }
                    }
                    else
                    {
                        if (usrRangeDateUtilizzo.ApplyFunctionToField.Trim() != "")
                        {
                            if (!lDetails)
                            {
                                strSQL += " and " + usrRangeDateUtilizzo.ApplyFunctionToField.Replace("#campo#", "B_UTILIZZI.DATA_INS") + " >= " + usrRangeDateUtilizzo.Start +
                                          " and " + usrRangeDateUtilizzo.ApplyFunctionToField.Replace("#campo#", "B_UTILIZZI.DATA_INS") + " <= " + usrRangeDateUtilizzo.Stop;
                            }
                            else
                            {
                                strSQL += " and " + usrRangeDateUtilizzo.ApplyFunctionToField.Replace("#campo#", "B_UTILIZZI_DET.DATA_INS") + " >= " + usrRangeDateUtilizzo.Start +
                                          " and " + usrRangeDateUtilizzo.ApplyFunctionToField.Replace("#campo#", "B_UTILIZZI_DET.DATA_INS") + " <= " + usrRangeDateUtilizzo.Stop;
                            }
                        }
                        else
                        {
                            if (!lDetails)
                            {
                                strSQL += " and B_UTILIZZI.DATA_INS >= " + usrRangeDateUtilizzo.Start +
                                          " and B_UTILIZZI.DATA_INS <= " + usrRangeDateUtilizzo.Stop;
                            }
                            else
                            {
                                strSQL += " and B_UTILIZZI_DET.DATA_INS >= " + usrRangeDateUtilizzo.Start +
                                          " and B_UTILIZZI_DET.DATA_INS <= " + usrRangeDateUtilizzo.Stop;
                            }
                        }
                    }
            }
            }

            if (!lDetails)
            {
                strSQL += " and B_UTILIZZI.IDNEGOZIO = B_NEGOZI.IDNEGOZIO";
            }
            else
            {
                strSQL += " and B_UTILIZZI_DET.IDNEGOZIO = B_NEGOZI.IDNEGOZIO";
            }

            // Places the newest rows first. This is why the progress bar and the grid fill from
            // the most recent use downward.
            strSQL += " order by DATA_INS DESC";

            // Single quotes in the card id are doubled because the placeholder sits inside a
            // quoted SQL literal. The type is numeric and is inserted unquoted.
            strSQL = strSQL.Replace("#IDTESSERA#", Tessera.IdTessera.Replace("'","''"));
            strSQL = strSQL.Replace("#IDTIPO#", Tessera.IdTipo.ToString());
            // The one-shot filters are cleared as soon as the SQL is built and before it runs.
            // Every later search therefore uses the date range, even if this one fails.
            this.nIdutilizzoLoad = 0;
            lAllUtilizzi = false;
            try
            {
                // Clearing happens inside the try block, so any failure while marshalling to the
                // UI thread is also reported through the error dialog.
                this.ClearRowToGrid();

                oRS = (IRecordSet)Connection.ExecuteQuery(strSQL);

                // Each AddRowToGrid call returns only after the UI thread has consumed the current
                // record, so MoveNext never advances the cursor under a row that is still being
                // read.
                while (!oRS.EOF)
                {
                    AddRowToGrid(oRS);

                    oRS.MoveNext();
                }
            }
            catch (System.Exception ex)
            {
                // The error is shown only while the form still has a live handle. BeginInvoke
                // queues the modal dialog on the UI thread without making the worker wait for it.
                if (this.IsHandleCreated && !this.IsDisposed)
                {
                    this.BeginInvoke(new MethodInvoker(delegate { frmMessage.ShowDialog(ex.GetBaseException().Message, "Dettaglio Utilizzi", MessageBoxButtons.OK, MessageBoxIcon.Error); }));
                }
            }
            finally
            {
                // The record set is closed on every path, including errors and an empty result.
                if (oRS != null)
                {
                    oRS.Close();
                }
            }

        }

        /// <summary>
        /// Reverses the operation in the current row, provided the STORNO_UTILIZZO parameter reads
        /// as logical true. It reads the operation id, card id and type from hidden cells, then
        /// reloads the card and stamps it with the local store, till and operator. The reversal
        /// goes ahead only when the operation id is greater than the card's latest recharge
        /// operation id and the card is enabled and unexpired. Success closes the dialog with OK.
        /// </summary>
        private void btnStorno_Click(object sender, EventArgs e)
        {
            // Verifica se lo storno è abilitato
            if (clsParametroBorsellino.GetFormatedValue(clsParametroBorsellino.GetValore(Connection, "STORNO_UTILIZZO"), clsParametroBorsellino.DefTipoFormatoDato.Logico).ToString().Trim().ToUpper() == "TRUE")
            {

                // With no current row nothing happens, and no message is shown.
                if (this.dgvUtilizzi.CurrentRow != null)
                {
                    // In the summary layout this column is absent and the index is -1.
                    // nIdOperazione then stays 0, and the click does nothing without a message.
                    int nField = GetGridPropertyNameIndex("IDOPERAZIONE");
                    int nIdOperazione = 0;
                    string strIdTessera = "";
                    int nIdTipo = 0;
                    clsTessera oTessera = null;

                    if (nField >= 0)
                    {
                        nIdOperazione = int.Parse(this.dgvUtilizzi.CurrentRow.Cells[nField].Value.ToString());
                    }

                    if (nIdOperazione > 0)
                    {
                        nField = GetGridPropertyNameIndex("IDTESSERA");

                        if (nField >= 0)
                        {
                            strIdTessera = this.dgvUtilizzi.CurrentRow.Cells[nField].Value.ToString();

                            nField = GetGridPropertyNameIndex("IDTIPO");

                            if (nField >= 0)
                            {
                                nIdTipo = int.Parse(this.dgvUtilizzi.CurrentRow.Cells[nField].Value.ToString());
                            }

                        }
                    }

                    // Verifica la possibilità di stornare l'operazione
                    if (nIdOperazione > 0 && strIdTessera.Trim() != "" && nIdTipo >= 0)
                    {
                        // A fresh card object is loaded from the database rather than reusing the
                        // one passed to the constructor, so the checks below see its current
                        // state.
                        oTessera = new clsTessera(Connection, strIdTessera, nIdTipo);
                        
                        oTessera.Load();
                        // The store, till and operator identifiers of this workstation are
                        // attached to the card before the reversal, so the change is recorded
                        // against them.
                        oTessera.IdNegozioAgg = clsDriverTessera.IdNegozio;
                        oTessera.IdCassaAgg = clsDriverTessera.LocalIdCassa;
                        oTessera.DescCassaAgg = clsDriverTessera.LocalDescrCassa;
                        oTessera.IdOperatoreAgg = clsDriverTessera.LocalIdOperatore;
                        oTessera.DescOperatoreAgg = clsDriverTessera.LocalDescrOperatore;
                    }

                    if (oTessera != null)
                    {
                        // verifica eventuali ricariche effettuate posteriori
                        int nMaxIdOperazioneRicarica = clsRicarica.GetMaxIdOperazioneRicarica(Connection, oTessera.IdTessera, oTessera.IdTipo);

                        // A result of zero or less means no recharge could be found, and the
                        // reversal is refused.
                        if (nMaxIdOperazioneRicarica > 0)
                        {
                            // Only operations whose id is greater than the latest recharge id can
                            // be reversed. For example, with a latest recharge of 120, operation
                            // 125 proceeds and operation 118 is refused.
                            if (nIdOperazione > nMaxIdOperazioneRicarica)
                            {
                                // esegue storno
                                if (oTessera.Enabled && oTessera.ScadenzaValida)
                                {
                                    oTessera.StornoUtilizzo(nIdOperazione);
                                    // Setting DialogResult closes the modal dialog and returns OK
                                    // to the caller.
                                    this.DialogResult = DialogResult.OK;
                                }
                                else
                                {
                                    frmMessage.ShowDialog("Tessera disabilitata. Impossibile procedere.", "Storno Utilizzo", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                                }
                            }
                            else
                            {
                                frmMessage.ShowDialog("Dopo questo utilizzo la tessera è stata ricaricata. Impossibile procedere.", "Storno Utilizzo", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                            }
                        }
                        else
                        {
                            frmMessage.ShowDialog("Impossibile determinare l'ultima ricaric. Impossibile procedere.", "Storno Utilizzo", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                        }
                    }
                }

            }
            else
            {
                frmMessage.ShowDialog("Operazione non abilitata.", "Storno Utilizzo", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }
        }

        /// <summary>
        /// Returns the index of the first column whose DataPropertyName matches FieldName, ignoring
        /// case, or -1 when none matches. Callers treat -1 as "field not available in this layout".
        /// </summary>
        private int GetGridPropertyNameIndex(string FieldName)
        {
            int nIndex = -1;

            foreach (DataGridViewColumn oCol in this.dgvUtilizzi.Columns)
            {
                if (oCol.DataPropertyName.ToUpper() == FieldName.ToUpper())
                {
                    nIndex = oCol.Index;
                    break;
                }
            }

            return nIndex;
        }

        /// <summary>
        /// A custom grid cell type whose ValueType getter always reports DataGridView, whatever
        /// value was assigned through the setter. SetValue passes straight to the base
        /// implementation.
        /// </summary>
        class clsDataGridViewCellGrid : DataGridViewCell
        {

            public clsDataGridViewCellGrid()
            {

            }

            public override Type ValueType
            {
                get
                {
                    return typeof(DataGridView);
                }
                set
                {
                    base.ValueType = value;
                }
            }

            protected override bool SetValue(int rowIndex, object value)
            {

                return base.SetValue(rowIndex, value);
            }

            
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose( bool disposing )
        {
            // The designer container is released only on explicit disposal, not when the finalizer
            // path runs. The base class then releases the form itself.
            if( disposing )
            {
                if (components != null) 
                {
                    components.Dispose();
                }
            }
            base.Dispose( disposing );
        }

        #region Component Designer generated code
        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmDettaglioUtilizzi));
            this.usrNumTessera = new Borsellino.usrNumTessera();
            this.usrRangeDateUtilizzo = new Borsellino.usrRangeDate();
            this.progressBarLoad = new System.Windows.Forms.ProgressBar();
            this.pnlTopSearch = new System.Windows.Forms.Panel();
            this.btnClose = new System.Windows.Forms.Button();
            this.pnlMenuSearch = new System.Windows.Forms.Panel();
            this.btnStorno = new System.Windows.Forms.Button();
            this.btnresetRicerca = new System.Windows.Forms.Button();
            this.btnSearch = new System.Windows.Forms.Button();
            this.pnlDATA = new System.Windows.Forms.Panel();
            this.dgvUtilizzi = new System.Windows.Forms.DataGridView();
            this.panel1 = new System.Windows.Forms.Panel();
            this.pnlTopSearch.SuspendLayout();
            this.pnlMenuSearch.SuspendLayout();
            this.pnlDATA.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvUtilizzi)).BeginInit();
            this.panel1.SuspendLayout();
            this.SuspendLayout();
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
            // 
            // usrRangeDateUtilizzo
            // 
            this.usrRangeDateUtilizzo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.usrRangeDateUtilizzo.Descrizione = "Periodo";
            this.usrRangeDateUtilizzo.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.usrRangeDateUtilizzo.Location = new System.Drawing.Point(259, 3);
            this.usrRangeDateUtilizzo.Name = "usrRangeDateUtilizzo";
            this.usrRangeDateUtilizzo.Size = new System.Drawing.Size(302, 120);
            this.usrRangeDateUtilizzo.Start = "to_date(\'19-04-2011\',\'DD-MM-YYYY\')";
            this.usrRangeDateUtilizzo.StartDesc = "martedì 19 aprile 2011";
            this.usrRangeDateUtilizzo.Stop = "to_date(\'19-04-2011\',\'DD-MM-YYYY\')";
            this.usrRangeDateUtilizzo.StopDesc = "martedì 19 aprile 2011";
            this.usrRangeDateUtilizzo.TabIndex = 1;
            // 
            // progressBarLoad
            // 
            this.progressBarLoad.Location = new System.Drawing.Point(259, 129);
            this.progressBarLoad.Name = "progressBarLoad";
            this.progressBarLoad.Size = new System.Drawing.Size(471, 32);
            this.progressBarLoad.TabIndex = 2;
            // 
            // pnlTopSearch
            // 
            this.pnlTopSearch.Controls.Add(this.usrNumTessera);
            this.pnlTopSearch.Controls.Add(this.progressBarLoad);
            this.pnlTopSearch.Controls.Add(this.usrRangeDateUtilizzo);
            this.pnlTopSearch.Controls.Add(this.btnClose);
            this.pnlTopSearch.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlTopSearch.Location = new System.Drawing.Point(0, 0);
            this.pnlTopSearch.Name = "pnlTopSearch";
            this.pnlTopSearch.Padding = new System.Windows.Forms.Padding(3);
            this.pnlTopSearch.Size = new System.Drawing.Size(733, 167);
            this.pnlTopSearch.TabIndex = 3;
            // 
            // btnClose
            // 
            this.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnClose.Image = ((System.Drawing.Image)(resources.GetObject("btnClose.Image")));
            this.btnClose.Location = new System.Drawing.Point(567, 3);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(162, 120);
            this.btnClose.TabIndex = 7;
            this.btnClose.Text = "Chiudi";
            this.btnClose.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText;
            this.btnClose.UseVisualStyleBackColor = true;
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // pnlMenuSearch
            // 
            this.pnlMenuSearch.Controls.Add(this.btnStorno);
            this.pnlMenuSearch.Controls.Add(this.btnresetRicerca);
            this.pnlMenuSearch.Controls.Add(this.btnSearch);
            this.pnlMenuSearch.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlMenuSearch.Location = new System.Drawing.Point(0, 167);
            this.pnlMenuSearch.Name = "pnlMenuSearch";
            this.pnlMenuSearch.Padding = new System.Windows.Forms.Padding(3);
            this.pnlMenuSearch.Size = new System.Drawing.Size(733, 95);
            this.pnlMenuSearch.TabIndex = 4;
            // 
            // btnStorno
            // 
            this.btnStorno.Dock = System.Windows.Forms.DockStyle.Left;
            this.btnStorno.Image = ((System.Drawing.Image)(resources.GetObject("btnStorno.Image")));
            this.btnStorno.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.btnStorno.Location = new System.Drawing.Point(487, 3);
            this.btnStorno.Name = "btnStorno";
            this.btnStorno.Size = new System.Drawing.Size(242, 89);
            this.btnStorno.TabIndex = 9;
            this.btnStorno.Text = "Storno utilizzo";
            this.btnStorno.UseVisualStyleBackColor = true;
            this.btnStorno.Click += new System.EventHandler(this.btnStorno_Click);
            // 
            // btnresetRicerca
            // 
            this.btnresetRicerca.Dock = System.Windows.Forms.DockStyle.Left;
            this.btnresetRicerca.Image = ((System.Drawing.Image)(resources.GetObject("btnresetRicerca.Image")));
            this.btnresetRicerca.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.btnresetRicerca.Location = new System.Drawing.Point(245, 3);
            this.btnresetRicerca.Name = "btnresetRicerca";
            this.btnresetRicerca.Size = new System.Drawing.Size(242, 89);
            this.btnresetRicerca.TabIndex = 8;
            this.btnresetRicerca.Text = "Azzera Ricerca";
            this.btnresetRicerca.UseVisualStyleBackColor = true;
            // 
            // btnSearch
            // 
            this.btnSearch.Dock = System.Windows.Forms.DockStyle.Left;
            this.btnSearch.Image = ((System.Drawing.Image)(resources.GetObject("btnSearch.Image")));
            this.btnSearch.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.btnSearch.Location = new System.Drawing.Point(3, 3);
            this.btnSearch.Name = "btnSearch";
            this.btnSearch.Size = new System.Drawing.Size(242, 89);
            this.btnSearch.TabIndex = 6;
            this.btnSearch.Text = "Ricerca...";
            this.btnSearch.UseVisualStyleBackColor = true;
            this.btnSearch.Click += new System.EventHandler(this.btnSearch_Click);
            // 
            // pnlDATA
            // 
            this.pnlDATA.Controls.Add(this.dgvUtilizzi);
            this.pnlDATA.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlDATA.Location = new System.Drawing.Point(0, 262);
            this.pnlDATA.Name = "pnlDATA";
            this.pnlDATA.Size = new System.Drawing.Size(733, 406);
            this.pnlDATA.TabIndex = 4;
            // 
            // dgvUtilizzi
            // 
            this.dgvUtilizzi.AllowUserToAddRows = false;
            this.dgvUtilizzi.AllowUserToDeleteRows = false;
            this.dgvUtilizzi.AllowUserToResizeColumns = false;
            this.dgvUtilizzi.AllowUserToResizeRows = false;
            this.dgvUtilizzi.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvUtilizzi.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dgvUtilizzi.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically;
            this.dgvUtilizzi.Location = new System.Drawing.Point(0, 0);
            this.dgvUtilizzi.MultiSelect = false;
            this.dgvUtilizzi.Name = "dgvUtilizzi";
            this.dgvUtilizzi.ReadOnly = true;
            this.dgvUtilizzi.RowHeadersVisible = false;
            this.dgvUtilizzi.Size = new System.Drawing.Size(733, 406);
            this.dgvUtilizzi.TabIndex = 0;
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.pnlMenuSearch);
            this.panel1.Controls.Add(this.pnlTopSearch);
            this.panel1.Dock = System.Windows.Forms.DockStyle.Top;
            this.panel1.Location = new System.Drawing.Point(0, 0);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(733, 262);
            this.panel1.TabIndex = 1;
            // 
            // frmDettaglioUtilizzi
            // 
            this.CancelButton = this.btnClose;
            this.ClientSize = new System.Drawing.Size(733, 668);
            this.ControlBox = false;
            this.Controls.Add(this.pnlDATA);
            this.Controls.Add(this.panel1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.Name = "frmDettaglioUtilizzi";
            this.Text = "Dettaglio Utilizzi Tessera";
            this.TopMost = true;
            this.pnlTopSearch.ResumeLayout(false);
            this.pnlMenuSearch.ResumeLayout(false);
            this.pnlDATA.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dgvUtilizzi)).EndInit();
            this.panel1.ResumeLayout(false);
            this.ResumeLayout(false);

        }
        #endregion
    }
}
