/*
 * Shows the rows of table B_CIRCUITO in a grid and, depending on the constructor flag, either lets
 * the user add, edit and delete them or pick one and close with OK. The constructor wires events
 * and calls LoadGrid, which rebuilds the columns through InitGrid and then fills one row per
 * record. Each selection change builds a clsCircuito into CircuitoSelected, whose setter calls
 * EnableMenu to bring buttons and text boxes in line. The lEnableEdit and lAppend flags are shared
 * state that EnableMenu, CheckEdit and the button handlers all read. Saving runs CheckEdit first,
 * then clsCircuito.SaveCircuito and a full grid reload.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Priradex.Data;

namespace Borsellino
{
    public class frmCircuito : frmBaseBorsellino
    {
        /// <summary>
        /// Supplied by the caller and used for every query on this form; the form never closes it.
        /// </summary>
        private IConnection Connection;
        private clsCircuito oCircuitoSelected;
        /// <summary>
        /// True while a new record is being typed; CheckEdit reads it to pick its duplicate checks,
        /// and delete treats it as cancel.
        /// </summary>
        private bool lAppend = false;
        /// <summary>
        /// Fixed at construction: true for the maintenance mode, false for the pick-one mode.
        /// </summary>
        private bool lEnableEdit = false;

        #region Windows Form Designer generated code

        private IContainer components;
        private Panel pnlMenuTop;
        private Button btnADD;
        private Button btnEXIT;
        private Button btnSAV;
        private Button btnDEL;
        private DataGridView dgvCircuiti;
        private PictureBox pctIcon;
        private Panel pnlEdit;
        private TextBox txtDescr;
        private Label lblDescr;
        private TextBox txtCodice;
        private Label lblCodice;
        #endregion
        /// <summary>
        /// LoadGrid runs last because it needs Connection already assigned. In pick mode the edit
        /// panel is hidden and the Conferma button returns the choice.
        /// </summary>
        public frmCircuito(IConnection Connection, bool EnableEdit)
        {
            InitializeComponent();
            // Wired before LoadGrid, so selection changes during the grid rebuild also reach
            // SelezioneRiga.
            this.dgvCircuiti.SelectionChanged += new EventHandler(dgvCircuiti_SelectionChanged);
            // Selecting all on focus lets typing replace the whole value instead of appending to
            // it.
            this.txtCodice.GotFocus += new EventHandler(txtCodice_GotFocus);
            this.txtDescr.GotFocus += new EventHandler(txtDescr_GotFocus);
            this.Connection = Connection;
            lEnableEdit = EnableEdit;
            if(lEnableEdit)
            {
                this.Text = "Codifica Circuiti";
                this.pnlEdit.Visible = true;
            }
            else
            {
                this.Text = "Selezione Circuito";
                this.pnlEdit.Visible = false;
            }
            LoadGrid();
        }

        private void txtCodice_GotFocus(object sender, EventArgs e)
        {
            this.txtCodice.SelectAll();
        }

        private void txtDescr_GotFocus(object sender, EventArgs e)
        {
            this.txtDescr.SelectAll();
        }

        #region Properties
        /// <summary>
        /// Every assignment, including null, runs EnableMenu, so the buttons and text boxes always
        /// follow the current selection.
        /// </summary>
        public clsCircuito CircuitoSelected
        {
            get
            {
                return this.oCircuitoSelected;
            }
            set
            {
                this.oCircuitoSelected = value;
                this.EnableMenu();
            }
        }

        private bool Append
        {
            get
            {
                return this.lAppend;
            }
            set
            {
                // The selection is cleared first, which runs EnableMenu with the old flag;
                // EnableMenu runs again after the flag changes. In pick mode the flag is forced to
                // false whatever value is given.
                if(this.lEnableEdit)
                {
                    this.CircuitoSelected = null;
                    this.lAppend = value;
                    this.EnableMenu();
                }
                else
                {
                    this.CircuitoSelected = null;
                    this.lAppend = false;
                    this.EnableMenu();
                }
            }
        }
        #endregion

        #region DataGridView Methods
        /// <summary>
        /// Resets append mode and the selection before emptying rows and columns. Each column's
        /// DataPropertyName doubles as the field-name key that GetNewRow and
        /// GetColumnIndexByProperty look up.
        /// </summary>
        private void InitGrid()
        {
            this.Append = false;
            this.CircuitoSelected = null;
            this.dgvCircuiti.ClearSelection();
            this.dgvCircuiti.Rows.Clear();
            this.dgvCircuiti.Columns.Clear();

            //Codice
            DataGridViewTextBoxColumn dgvtcCodice = new DataGridViewTextBoxColumn();
            // The grid has no data source; this name is only read by hand when rows are filled and
            // read back.
            dgvtcCodice.DataPropertyName = "CODICE_CIRCUITO";
            dgvtcCodice.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells;
            dgvtcCodice.Visible = true;
            dgvtcCodice.HeaderText = "Cod.";
            dgvtcCodice.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
            this.dgvCircuiti.Columns.Add(dgvtcCodice);

            //Descrizione
            dgvtcCodice = new DataGridViewTextBoxColumn();
            dgvtcCodice.DataPropertyName = "DESCRIZIONE";
            dgvtcCodice.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            dgvtcCodice.Visible = true;
            dgvtcCodice.HeaderText = "Descrizione";
            dgvtcCodice.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
            this.dgvCircuiti.Columns.Add(dgvtcCodice);
        }

        /// <summary>
        /// Builds one text cell per grid column, in column order, holding the string form of the
        /// record field with the same name. The foreach casts every column to
        /// DataGridViewTextBoxColumn, which matches what InitGrid adds.
        /// </summary>
        private DataGridViewRow GetNewRow(IRecordSet oRS)
        {
            DataGridViewRow dgvrRow = new DataGridViewRow();
            dgvrRow.Height = this.dgvCircuiti.RowTemplate.Height;
            foreach (DataGridViewTextBoxColumn dgvtcColumn in this.dgvCircuiti.Columns)
            {
                DataGridViewTextBoxCell dtgcCell = new DataGridViewTextBoxCell();
                dtgcCell.Value = oRS.Fields(dgvtcColumn.DataPropertyName).Value.ToString();
                dgvrRow.Cells.Add(dtgcCell);
            }
            return dgvrRow;
        }

        private void LoadGrid()
        {
            this.InitGrid();
            // Any exception in the query or the fill ends the load with no message; rows already
            // added stay in the grid.
            try
            {
                // Ordered by code, so the grid lists circuits by code.
                string strSQL = "select * from B_CIRCUITO order by CODICE_CIRCUITO";
                IRecordSet oRS = (IRecordSet)this.Connection.ExecuteQuery(strSQL);
                // Reads the recordset forward until EOF, adding one grid row per record.
                while (!oRS.EOF)
                {
                    this.dgvCircuiti.Rows.Add(GetNewRow(oRS));
                    oRS.MoveNext();
                }
                oRS.Close();
                // Leaves the freshly loaded grid with no row selected, so nothing counts as chosen
                // until the user clicks.
                this.dgvCircuiti.ClearSelection();
            }
            catch
            {
            }
        }
        #endregion

        #region DataGridView Events
        public void dgvCircuiti_SelectionChanged(object sender, EventArgs e)
        {
            this.SelezioneRiga();
        }
        /// <summary>
        /// Reads the first selected row, which with FullRowSelect is the clicked row. Cells are
        /// found by property name, so the column order does not matter here. With nothing selected
        /// it clears the selection and also leaves append mode.
        /// </summary>
        private void SelezioneRiga()
        {
            if (this.dgvCircuiti.SelectedRows.Count > 0)
            {
                DataGridViewRow dgrRow = this.dgvCircuiti.SelectedRows[0];
                this.CircuitoSelected = new clsCircuito(dgrRow.Cells[this.GetColumnIndexByProperty("CODICE_CIRCUITO")].Value.ToString(), dgrRow.Cells[this.GetColumnIndexByProperty("DESCRIZIONE")].Value.ToString());
            }
            else
            {
                CircuitoSelected = null;
                Append = false;
            }
        }

        /// <summary>
        /// Returns the index of the first column whose DataPropertyName matches, or -1 when none
        /// does.
        /// </summary>
        private int GetColumnIndexByProperty(string Property)
        {
            int lResult = -1;
            foreach (DataGridViewTextBoxColumn dgvtcData in this.dgvCircuiti.Columns)
            {
                if (dgvtcData.DataPropertyName == Property)
                {
                    lResult = dgvtcData.Index;
                    break;
                }
            }
            return lResult;
        }
        #endregion

        #region Methods
        /// <summary>
        /// In edit mode there are three states: appending (empty, editable code and description,
        /// Nuovo off), a record selected (code shown but locked, description editable) and nothing
        /// selected (panel off, only Nuovo and Chiudi). In pick mode only Chiudi and, with a
        /// selection, Conferma are usable.
        /// </summary>
        private void EnableMenu()
        {
            if (this.lEnableEdit)
            {
                if (this.lAppend)
                {
                    this.btnADD.Enabled = false;
                    // While appending, Elimina stays on because EliminaCircuito uses it as cancel
                    // by reloading the grid.
                    this.btnDEL.Enabled = true;
                    this.btnSAV.Enabled = true;
                    this.btnEXIT.Enabled = true;
                    this.txtCodice.Text = "";
                    this.txtDescr.Text = "";
                    this.txtCodice.Enabled = true;
                    this.txtDescr.Enabled = true;
                    this.pnlEdit.Enabled = true;
                    this.txtCodice.Focus();
                }
                else
                {
                    if (oCircuitoSelected != null)
                    {
                        this.btnADD.Enabled = true;
                        this.btnDEL.Enabled = true;
                        this.btnSAV.Enabled = true;
                        this.btnEXIT.Enabled = true;
                        this.txtCodice.Text = oCircuitoSelected.Codice;
                        this.txtDescr.Text = oCircuitoSelected.Descrizione;
                        // The code is locked for an existing record; CheckEdit's non-append branch
                        // relies on this code to leave the record itself out of the
                        // duplicate-description check.
                        this.txtCodice.Enabled = false;
                        this.txtDescr.Enabled = true;
                        this.pnlEdit.Enabled = true;
                        this.txtCodice.Focus();
                    }
                    else
                    {
                        this.btnADD.Enabled = true;
                        this.btnDEL.Enabled = false;
                        this.btnSAV.Enabled = false;
                        this.btnEXIT.Enabled = true;
                        this.txtCodice.Text = "";
                        this.txtDescr.Text = "";
                        this.txtCodice.Enabled = false;
                        this.txtDescr.Enabled = false;
                        this.pnlEdit.Enabled = false;
                    }
                }
            }
            else
            {
                this.btnADD.Enabled = false;
                this.btnDEL.Enabled = false;
                // In pick mode btnSAV acts as the Conferma button that returns the chosen row.
                this.btnSAV.Enabled = this.CircuitoSelected != null;
                this.btnEXIT.Enabled = true;
                this.txtCodice.Enabled = false;
                this.txtDescr.Enabled = false;
                this.pnlEdit.Enabled = false;
            }
        }
        #endregion

        #region ButtonEvents
        /// <summary>
        /// In edit mode a fresh clsCircuito is built from the text boxes, not from the selected
        /// object. In pick mode setting DialogResult closes a modal dialog; OK means the caller can
        /// read CircuitoSelected.
        /// </summary>
        private void btnSAV_Click(object sender, EventArgs e)
        {
            if (this.lEnableEdit)
            {
                if (this.CheckEdit())
                {
                    clsCircuito oCircuito = new clsCircuito();            
                    oCircuito.Codice = this.txtCodice.Text;
                    oCircuito.Descrizione = this.txtDescr.Text;
                    clsCircuito.SaveCircuito(this.Connection, oCircuito);
                    // The reload also resets append mode and the selection through InitGrid.
                    this.LoadGrid();
                }
            }
            else
            {
                if (CircuitoSelected != null)
                {
                    this.DialogResult = DialogResult.OK;
                }
                else
                {
                    this.DialogResult = DialogResult.Abort;
                }
            }
        }

        /// <summary>
        /// Setting Append clears the selection and empties and unlocks both text boxes for a new
        /// record.
        /// </summary>
        private void btnADD_Click(object sender, EventArgs e)
        {
            //Nuovo
            this.Append = true;
        }

        private void btnDEL_Click(object sender, EventArgs e)
        {
            this.EliminaCircuito();
        }

        /// <summary>
        /// Abort closes a modal dialog by itself; as an MDI child the form has no dialog result
        /// loop, so it is closed and disposed here.
        /// </summary>
        private void btnEXIT_Click(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.Abort;
            if (this.IsMdiChild)
            {
                this.Close();
                this.Dispose();
            }
        }
        #endregion

        #region CheckSave e Delete
        /// <summary>
        /// Checks run in order and each runs only if all earlier ones passed; the first failure
        /// shows a message, moves focus and makes the result false. Example: editing code A1 with
        /// description X passes if only A1 itself holds X, because the edit query skips rows with
        /// the same code.
        /// </summary>
        private bool CheckEdit()
        {
            //Dati Obbligatori
            bool lResult = false;
            // Trim makes a blank or spaces-only value fail, though the untrimmed text is what gets
            // saved.
            lResult = this.txtCodice.Text.Trim() != "";
            if (!lResult)
            {
                frmMessage.ShowDialog("Indicare il Codice Circuito.", "Errore", MessageBoxButtons.OK);
                this.txtCodice.Focus();
            }
            if (lResult)
            {
                lResult = this.txtDescr.Text.Trim() != "";
                if (!lResult)
                {
                    frmMessage.ShowDialog("Indicare la Descrizione del Circuito.", "Errore", MessageBoxButtons.OK);
                    this.txtDescr.Focus();
                }
            }

            //Codice Duplicato
            if (lResult)
            {
                string strSQL = "";
                if (lAppend)
                {
                    // Single quotes are doubled so the typed value stays inside the SQL literal,
                    // for example a'b becomes 'a''b'. Only a new record is checked for a clashing
                    // code, since an existing record's code cannot be edited.
                    strSQL = "select * from B_CIRCUITO where CODICE_CIRCUITO = '" + this.txtCodice.Text.Replace("'", "''") + "'";
                    IRecordSet Cursore = (IRecordSet)Connection.ExecuteQuery(strSQL);
                    // A result that is already at EOF means no matching row, so the value is
                    // accepted.
                    lResult = Cursore.EOF;
                    Cursore.Close();
                    if (!lResult)
                    {
                        frmMessage.ShowDialog("Codice Circuito Duplicato.", "Errore", MessageBoxButtons.OK);
                        this.txtCodice.Focus();
                    }
                }
            }

            //Descrizione Duplicata
            if (lResult)
            {
                string strSQL = "";
                if (lAppend)
                {
                    strSQL = "select * from B_CIRCUITO where DESCRIZIONE = '" + this.txtDescr.Text.Replace("'", "''") + "'";
                    IRecordSet Cursore = (IRecordSet)Connection.ExecuteQuery(strSQL);
                    lResult = Cursore.EOF;
                    Cursore.Close();
                    if (!lResult)
                    {
                        frmMessage.ShowDialog("Descrizione Circuito Duplicata.", "Errore", MessageBoxButtons.OK);
                        this.txtCodice.Focus();
                    }
                }
                else
                {
                    strSQL = "select * from B_CIRCUITO where DESCRIZIONE = '" + this.txtDescr.Text.Replace("'", "''") + "' and CODICE_CIRCUITO <> '" + this.txtCodice.Text.Replace("'", "''") + "'";
                    IRecordSet Cursore = (IRecordSet)Connection.ExecuteQuery(strSQL);
                    lResult = Cursore.EOF;
                    Cursore.Close();
                    if (!lResult)
                    {
                        frmMessage.ShowDialog("Descrizione Circuito Duplicata.", "Errore", MessageBoxButtons.OK);
                        this.txtCodice.Focus();
                    }
                }
            }
            return lResult;
        }

        /// <summary>
        /// While appending, delete only reloads the grid, dropping the unsaved entry. Otherwise
        /// clsCircuito.CanDelete is asked first, then the user confirms, and only then is the row
        /// deleted and the grid reloaded.
        /// </summary>
        private void EliminaCircuito()
        {
            if (this.Append)
            {
                this.LoadGrid();
            }
            else
            {
                if(clsCircuito.CanDelete(Connection, this.CircuitoSelected.Codice))
                {
                    if (frmMessage.ShowDialog("Eliminare il circuito selezionato ?", "Elimina Circuito", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                    {
                        clsCircuito.Delete(Connection, CircuitoSelected.Codice);
                        this.LoadGrid();
                    }
                }
                else
                {
                    frmMessage.ShowDialog("Impossibile eliminare il circuito.", "Elimina Codice Circuito", MessageBoxButtons.OK);
                }
            }
        }

        #endregion
        #region Managed Resource

        /// <summary>
        /// Disposes the designer component container before the base form releases its own
        /// resources.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
        #endregion

        #region Form Code
        /// <summary>
        /// Designer layout. The grid is added first and the menu panel last, so docking places the
        /// menu at the top, the edit panel under it and lets the grid fill the rest. The code box
        /// takes at most 2 characters and the description at most 30.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmCircuito));
            System.Windows.Forms.DataGridViewCellStyle dgvcsDefault = new System.Windows.Forms.DataGridViewCellStyle();
            this.pnlMenuTop = new System.Windows.Forms.Panel();
            this.btnSAV = new System.Windows.Forms.Button();
            this.btnDEL = new System.Windows.Forms.Button();
            this.btnADD = new System.Windows.Forms.Button();
            this.btnEXIT = new System.Windows.Forms.Button();
            this.pctIcon = new System.Windows.Forms.PictureBox();
            this.dgvCircuiti = new System.Windows.Forms.DataGridView();
            this.pnlEdit = new System.Windows.Forms.Panel();
            this.txtDescr = new System.Windows.Forms.TextBox();
            this.lblDescr = new System.Windows.Forms.Label();
            this.txtCodice = new System.Windows.Forms.TextBox();
            this.lblCodice = new System.Windows.Forms.Label();
            this.pnlMenuTop.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pctIcon)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dgvCircuiti)).BeginInit();
            this.pnlEdit.SuspendLayout();
            this.SuspendLayout();
            // 
            // pnlMenuTop
            // 
            this.pnlMenuTop.Controls.Add(this.btnSAV);
            this.pnlMenuTop.Controls.Add(this.btnDEL);
            this.pnlMenuTop.Controls.Add(this.btnADD);
            this.pnlMenuTop.Controls.Add(this.btnEXIT);
            this.pnlMenuTop.Controls.Add(this.pctIcon);
            this.pnlMenuTop.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlMenuTop.Location = new System.Drawing.Point(0, 0);
            this.pnlMenuTop.Name = "pnlMenuTop";
            this.pnlMenuTop.Padding = new System.Windows.Forms.Padding(2);
            this.pnlMenuTop.Size = new System.Drawing.Size(554, 74);
            this.pnlMenuTop.TabIndex = 0;
            // 
            // btnSAV
            // 
            this.btnSAV.Dock = System.Windows.Forms.DockStyle.Fill;
            this.btnSAV.Enabled = false;
            this.btnSAV.Image = ((System.Drawing.Image)(resources.GetObject("btnSAV.Image")));
            this.btnSAV.ImageAlign = System.Drawing.ContentAlignment.TopCenter;
            this.btnSAV.Location = new System.Drawing.Point(439, 2);
            this.btnSAV.Name = "btnSAV";
            this.btnSAV.Size = new System.Drawing.Size(113, 70);
            this.btnSAV.TabIndex = 2;
            this.btnSAV.Text = "Conferma";
            this.btnSAV.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.btnSAV.UseVisualStyleBackColor = true;
            this.btnSAV.Click += new System.EventHandler(this.btnSAV_Click);
            // 
            // btnDEL
            // 
            this.btnDEL.Dock = System.Windows.Forms.DockStyle.Left;
            this.btnDEL.Enabled = false;
            this.btnDEL.Image = ((System.Drawing.Image)(resources.GetObject("btnDEL.Image")));
            this.btnDEL.ImageAlign = System.Drawing.ContentAlignment.TopCenter;
            this.btnDEL.Location = new System.Drawing.Point(326, 2);
            this.btnDEL.Name = "btnDEL";
            this.btnDEL.Size = new System.Drawing.Size(113, 70);
            this.btnDEL.TabIndex = 1;
            this.btnDEL.Text = "Elimina";
            this.btnDEL.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.btnDEL.UseVisualStyleBackColor = true;
            this.btnDEL.Click += new System.EventHandler(this.btnDEL_Click);
            // 
            // btnADD
            // 
            this.btnADD.Dock = System.Windows.Forms.DockStyle.Left;
            this.btnADD.Image = ((System.Drawing.Image)(resources.GetObject("btnADD.Image")));
            this.btnADD.ImageAlign = System.Drawing.ContentAlignment.TopCenter;
            this.btnADD.Location = new System.Drawing.Point(213, 2);
            this.btnADD.Name = "btnADD";
            this.btnADD.Size = new System.Drawing.Size(113, 70);
            this.btnADD.TabIndex = 0;
            this.btnADD.Text = "Nuovo";
            this.btnADD.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.btnADD.UseVisualStyleBackColor = true;
            this.btnADD.Click += new System.EventHandler(this.btnADD_Click);
            // 
            // btnEXIT
            // 
            this.btnEXIT.Dock = System.Windows.Forms.DockStyle.Left;
            this.btnEXIT.Image = ((System.Drawing.Image)(resources.GetObject("btnEXIT.Image")));
            this.btnEXIT.ImageAlign = System.Drawing.ContentAlignment.TopCenter;
            this.btnEXIT.Location = new System.Drawing.Point(100, 2);
            this.btnEXIT.Name = "btnEXIT";
            this.btnEXIT.Size = new System.Drawing.Size(113, 70);
            this.btnEXIT.TabIndex = 3;
            this.btnEXIT.Text = "Chiudi";
            this.btnEXIT.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.btnEXIT.UseVisualStyleBackColor = true;
            this.btnEXIT.Click += new System.EventHandler(this.btnEXIT_Click);
            // 
            // pctIcon
            // 
            this.pctIcon.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("pctIcon.BackgroundImage")));
            this.pctIcon.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom;
            this.pctIcon.Dock = System.Windows.Forms.DockStyle.Left;
            this.pctIcon.Location = new System.Drawing.Point(2, 2);
            this.pctIcon.Name = "pctIcon";
            this.pctIcon.Size = new System.Drawing.Size(98, 70);
            this.pctIcon.TabIndex = 4;
            this.pctIcon.TabStop = false;
            // 
            // dgvCircuiti
            // 
            this.dgvCircuiti.AllowUserToAddRows = false;
            this.dgvCircuiti.AllowUserToDeleteRows = false;
            this.dgvCircuiti.AllowUserToResizeColumns = false;
            this.dgvCircuiti.AllowUserToResizeRows = false;
            dgvcsDefault.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(224)))), ((int)(((byte)(224)))));
            dgvcsDefault.ForeColor = System.Drawing.Color.Black;
            this.dgvCircuiti.AlternatingRowsDefaultCellStyle = dgvcsDefault;
            this.dgvCircuiti.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvCircuiti.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dgvCircuiti.Location = new System.Drawing.Point(0, 127);
            this.dgvCircuiti.Name = "dgvCircuiti";
            this.dgvCircuiti.RowHeadersVisible = false;
            this.dgvCircuiti.RowTemplate.Height = 44;
            this.dgvCircuiti.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.dgvCircuiti.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dgvCircuiti.Size = new System.Drawing.Size(554, 232);
            this.dgvCircuiti.TabIndex = 2;
            // 
            // pnlEdit
            // 
            this.pnlEdit.Controls.Add(this.txtDescr);
            this.pnlEdit.Controls.Add(this.lblDescr);
            this.pnlEdit.Controls.Add(this.txtCodice);
            this.pnlEdit.Controls.Add(this.lblCodice);
            this.pnlEdit.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlEdit.Enabled = false;
            this.pnlEdit.Location = new System.Drawing.Point(0, 74);
            this.pnlEdit.Name = "pnlEdit";
            this.pnlEdit.Size = new System.Drawing.Size(554, 53);
            this.pnlEdit.TabIndex = 1;
            // 
            // txtDescr
            // 
            this.txtDescr.Location = new System.Drawing.Point(67, 22);
            this.txtDescr.MaxLength = 30;
            this.txtDescr.Name = "txtDescr";
            this.txtDescr.Size = new System.Drawing.Size(378, 23);
            this.txtDescr.TabIndex = 3;
            // 
            // lblDescr
            // 
            this.lblDescr.AutoSize = true;
            this.lblDescr.Location = new System.Drawing.Point(64, 3);
            this.lblDescr.Name = "lblDescr";
            this.lblDescr.Size = new System.Drawing.Size(82, 16);
            this.lblDescr.TabIndex = 2;
            this.lblDescr.Text = "Descrizione";
            // 
            // txtCodice
            // 
            this.txtCodice.Location = new System.Drawing.Point(11, 22);
            this.txtCodice.MaxLength = 2;
            this.txtCodice.Name = "txtCodice";
            this.txtCodice.Size = new System.Drawing.Size(47, 23);
            this.txtCodice.TabIndex = 1;
            // 
            // lblCodice
            // 
            this.lblCodice.AutoSize = true;
            this.lblCodice.Location = new System.Drawing.Point(8, 3);
            this.lblCodice.Name = "lblCodice";
            this.lblCodice.Size = new System.Drawing.Size(50, 16);
            this.lblCodice.TabIndex = 0;
            this.lblCodice.Text = "Codice";
            // 
            // frmCircuito
            // 
            this.ClientSize = new System.Drawing.Size(554, 359);
            this.ControlBox = false;
            this.Controls.Add(this.dgvCircuiti);
            this.Controls.Add(this.pnlEdit);
            this.Controls.Add(this.pnlMenuTop);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "frmCircuito";
            this.Text = "Circuiti";
            this.pnlMenuTop.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.pctIcon)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dgvCircuiti)).EndInit();
            this.pnlEdit.ResumeLayout(false);
            this.pnlEdit.PerformLayout();
            this.ResumeLayout(false);

        }
        #endregion
    }
}
