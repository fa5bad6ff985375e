/*
 * Lists card types together with their circuits and, in edit mode, lets the user add, change or
 * delete them and their denominations; in selection mode the user picks one and the form closes
 * with OK. The constructor reads the fixed tipology and PIN parameters, fills the circuit combo
 * and loads the grid. Selecting a grid row builds TipoTesseraSelected, whose setter calls
 * EnableMenu to refresh the buttons and edit fields. The Append property switches to new-record
 * mode, and btnSAV_Click validates through CheckEdit, saves a freshly built object and reloads the
 * grid. Denomination edits change the selected object and redraw the second grid through
 * LoadTagli.
 */
using System;
using System.Collections;
using System.Windows.Forms;
using Priradex.Data;

namespace Borsellino
{
    public partial class frmTipoTessera : frmBaseBorsellino
    {
        #region Membri di classe

        /// <summary>
        /// Database connection passed to the constructor and used for every query, and handed to
        /// each clsTipoTessera built here.
        /// </summary>
        private IConnection Connection;
        /// <summary>
        /// Backing field for TipoTesseraSelected; null means no type is being edited or picked.
        /// </summary>
        private clsTipoTessera oTipoTesseraSelected;
        /// <summary>
        /// True while a new type is being entered; it only changes through the Append setter, which
        /// also refreshes the UI.
        /// </summary>
        private bool lAppend;
        /// <summary>
        /// Set once in the constructor: true for maintenance mode, false for selection mode, where
        /// adding, deleting and field editing stay disabled.
        /// </summary>
        private bool lEnableEdit;
        /// <summary>
        /// Value of the TIPOLOGY_FIX parameter; when not blank, the tipology code is forced to it
        /// and adding is allowed only while the grid is empty.
        /// </summary>
        private string cFixTipology = "";
        /// <summary>
        /// Value of the PIN_FIX parameter; when not blank, the key field is forced to it and
        /// locked.
        /// </summary>
        private string cFixPIN = "";
        /// <summary>
        /// Raised while LoadTagli rebuilds the denominations grid so that dgvTAGLI_CellClick
        /// ignores clicks during the rebuild.
        /// </summary>
        private bool lLoadingTagli;
        /// <summary>
        /// Text of the last denominations row; SelezioneRigaTAGLIO compares cell text with it to
        /// tell the new-denomination row from real values.
        /// </summary>
        private const string const_DescNuovaRiga = "Aggiungi";


        #endregion

        #region Properties

        public clsTipoTessera TipoTesseraSelected
        {
            get
            {
                return this.oTipoTesseraSelected;
            }
            // Every assignment, null included, calls EnableMenu, so setting this property is how
            // the buttons and edit panel get refreshed.
            set
            {
                this.oTipoTesseraSelected = value;
                this.EnableMenu();
            }
        }

        /// <summary>
        /// Entering or leaving append mode always drops the current selection first, so a new
        /// record never inherits the fields of the previously selected type.
        /// </summary>
        private bool Append
        {
            get
            {
                return this.lAppend;
            }
            set
            {
                // Clearing the selection runs EnableMenu once with the old lAppend; the second
                // EnableMenu call below then reflects the new value.
                if (this.lEnableEdit)
                {
                    this.TipoTesseraSelected = null;

                    this.lAppend = value;
                    this.EnableMenu();
                }
                else
                {
                    // In selection mode append mode cannot be entered: the value is ignored and
                    // forced to false.
                    this.TipoTesseraSelected = null;
                    this.lAppend = false;
                    this.EnableMenu();
                }
            }
        }
        #endregion

        #region Metodi di classe

        /// <summary>
        /// Inizializzo la grid
        /// </summary>
        private void InitGrid()
        {
            // Leaves append mode and drops the selection, which empties and disables the edit
            // panel before the grid is rebuilt.
            this.Append = false;
            this.TipoTesseraSelected = null;

            this.dgvTIPO_TESSERA.ClearSelection();
            this.dgvTIPO_TESSERA.Rows.Clear();
            // Columns are recreated on each load; their DataPropertyName values are the recordset
            // field names read by GetNewRow and searched by GetColumnIndexByProperty, and rows are
            // filled by hand rather than by data binding.
            this.dgvTIPO_TESSERA.Columns.Clear();

            // Hidden column holding the record id; SelezioneRiga reads it to build the selected
            // object.
            DataGridViewTextBoxColumn oColumn = new DataGridViewTextBoxColumn();
            oColumn.DataPropertyName = "IDTIPO";
            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet;
            oColumn.Visible = false;
            this.dgvTIPO_TESSERA.Columns.Add(oColumn);

            oColumn = new DataGridViewTextBoxColumn();
            oColumn.DataPropertyName = "CODICE_CIRCUITO";
            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet;
            oColumn.Visible = false;
            this.dgvTIPO_TESSERA.Columns.Add(oColumn);

            oColumn = new DataGridViewTextBoxColumn();
            oColumn.DataPropertyName = "DESC_CIRCUITO";
            oColumn.HeaderText = "Circuito";
            oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells;
            oColumn.Visible = true;
            this.dgvTIPO_TESSERA.Columns.Add(oColumn);

            oColumn = new DataGridViewTextBoxColumn();
            oColumn.DataPropertyName = "DESCRIZIONE";
            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            oColumn.HeaderText = "Descrizione";
            oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
            oColumn.Visible = true;
            this.dgvTIPO_TESSERA.Columns.Add(oColumn);

            oColumn = new DataGridViewTextBoxColumn();
            oColumn.DataPropertyName = "TIPOLOGY";
            oColumn.HeaderText = "Codice";
            oColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells;
            oColumn.Visible = true;
            this.dgvTIPO_TESSERA.Columns.Add(oColumn);

            oColumn = new DataGridViewTextBoxColumn();
            oColumn.DataPropertyName = "CHIAVE";
            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet;
            oColumn.Visible = false;
            this.dgvTIPO_TESSERA.Columns.Add(oColumn);

            oColumn = new DataGridViewTextBoxColumn();
            oColumn.DataPropertyName = "PARAMETRI";
            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet;
            oColumn.Visible = false;
            this.dgvTIPO_TESSERA.Columns.Add(oColumn);

            // The Tag value "CHECK" marks columns that GetNewRow fills with checkbox cells instead
            // of text.
            DataGridViewCheckBoxColumn oCheck = new DataGridViewCheckBoxColumn();
            oCheck.DataPropertyName = "CINEMA_ENABLED";
            oCheck.Tag = "CHECK";
            oCheck.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet;
            oCheck.HeaderText = "Box";
            oCheck.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
            oCheck.Visible = true;
            this.dgvTIPO_TESSERA.Columns.Add(oCheck);

            oCheck = new DataGridViewCheckBoxColumn();
            oCheck.DataPropertyName = "BAR_ENABLED";
            oCheck.Tag = "CHECK";
            oCheck.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet;
            oCheck.HeaderText = "Conc.";
            oCheck.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
            oCheck.Visible = true;
            this.dgvTIPO_TESSERA.Columns.Add(oCheck);
        }


        /// <summary>
        /// Builds one grid row from the current recordset position, adding one cell per grid column
        /// in column order, so the cell indexes match the column indexes.
        /// </summary>
        private DataGridViewRow GetNewRow(IRecordSet oRS)
        {
            DataGridViewRow oRow = new DataGridViewRow();
            oRow.Height = this.dgvTIPO_TESSERA.RowTemplate.Height;

            foreach (DataGridViewColumn oColumn in this.dgvTIPO_TESSERA.Columns)
            {
                if (oColumn.Tag != null && oColumn.Tag.ToString().Trim().ToUpper() == "CHECK")
                {
                    DataGridViewCheckBoxCell oCell = new DataGridViewCheckBoxCell();
                    // The checkbox is ticked only when the field's text is exactly "1"; any other
                    // text, such as "0" or an empty value, leaves it unticked.
                    oCell.Value = oRS.Fields(oColumn.DataPropertyName).Value.ToString() == "1";
                    oRow.Cells.Add(oCell);
                }
                else
                {
                    DataGridViewTextBoxCell oCell = new DataGridViewTextBoxCell();
                    oCell.Value = oRS.Fields(oColumn.DataPropertyName).Value.ToString();
                    oRow.Cells.Add(oCell);
                }
            }
            return oRow;
        }

        /// <summary>
        /// Rebuilds the card-type grid from the database; because InitGrid resets Append and the
        /// selection, every reload also leaves the edit panel empty.
        /// </summary>
        private void LoadGrid()
        {
            this.InitGrid();
            try
            {
                // Implicit inner join: only types whose CODICE_CIRCUITO matches a circuit row are
                // listed, and the circuit description comes back under the DESC_CIRCUITO alias
                // used by the grid column.
                string cQuery = "select " +
                                " B_TIPO_TESSERA.IDTIPO, " +
                                "B_TIPO_TESSERA.CODICE_CIRCUITO, " +
                                "B_CIRCUITO.DESCRIZIONE AS DESC_CIRCUITO, " +
                                "B_TIPO_TESSERA.TIPOLOGY, " +
                                "B_TIPO_TESSERA.DESCRIZIONE, " +
                                "B_TIPO_TESSERA.CHIAVE, " +
                                "B_TIPO_TESSERA.PARAMETRI, " +
                                "B_TIPO_TESSERA.CINEMA_ENABLED, " +
                                "B_TIPO_TESSERA.BAR_ENABLED " +
                                "FROM B_TIPO_TESSERA, B_CIRCUITO " +
                                "WHERE B_TIPO_TESSERA.CODICE_CIRCUITO = B_CIRCUITO.CODICE_CIRCUITO";

                IRecordSet oRS = (IRecordSet)this.Connection.ExecuteQuery(cQuery);
                while (!oRS.EOF)
                {
                    DataGridViewRow oRow = this.GetNewRow(oRS);
                    // Rows are read-only in the grid; changes are made through the edit panel.
                    oRow.ReadOnly = true;
                    this.dgvTIPO_TESSERA.Rows.Add(oRow);
                    oRS.MoveNext();
                }
                oRS.Close();
                // Loading ends with no row selected, so the user has to pick a row before anything
                // can be edited or returned.
                this.dgvTIPO_TESSERA.ClearSelection();
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Returns the index of the first column whose DataPropertyName equals Property, or -1 when
        /// none does.
        /// </summary>
        private int GetColumnIndexByProperty(string Property)
        {
            int nColumn = -1;
            foreach (DataGridViewColumn oColumn in this.dgvTIPO_TESSERA.Columns)
            {
                if (oColumn.DataPropertyName == Property)
                {
                    nColumn = oColumn.Index;
                    break;
                }
            }
            return nColumn;
        }

        /// <summary>
        /// Builds TipoTesseraSelected from the first selected row, which in this single-selection
        /// grid is the only one; with no selection it clears the selection and leaves append mode.
        /// </summary>
        private void SelezioneRiga()
        {
            if (this.dgvTIPO_TESSERA.SelectedRows.Count > 0)
            {
                // The IDTIPO cell text is parsed as int and passed with the connection to the
                // clsTipoTessera constructor, so each selection builds a new object rather than
                // reusing one.
                DataGridViewRow oRow = this.dgvTIPO_TESSERA.SelectedRows[0];
                // Costruisco l'oggetto selezionato
                this.TipoTesseraSelected = new clsTipoTessera(this.Connection, int.Parse(oRow.Cells[this.GetColumnIndexByProperty("IDTIPO")].Value.ToString()));
            }
            else
            {
                this.TipoTesseraSelected = null;
                this.Append = false;
            }
        }


        public void dgvTIPO_TESSERA_SelectionChanged(object sender, EventArgs e)
        {
            this.SelezioneRiga();
        }

        /// <summary>
        /// Fills the circuit combo with one clsCircuito per B_CIRCUITO row, ordered by circuit
        /// code; it must run before a row is selected so that AssignCircuitoSelectedToComboBox has
        /// items to match.
        /// </summary>
        public void InitComboCircuito()
        {
            this.cmbCIRCUITO.Items.Clear();

            try
            {
                string cQuery = "select * from B_CIRCUITO order by CODICE_CIRCUITO";

                IRecordSet oRS = (IRecordSet)this.Connection.ExecuteQuery(cQuery);
                clsCircuito oItem = null;
                while (!oRS.EOF)
                {
                    oItem = new clsCircuito(oRS.Fields("CODICE_CIRCUITO").Value.ToString(), oRS.Fields("DESCRIZIONE").Value.ToString());
                    this.cmbCIRCUITO.Items.Add(oItem);
                    oRS.MoveNext();
                }
                oRS.Close();
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Selects the combo item whose Codice equals CodiceCircuito, stopping at the first match;
        /// with no match the combo keeps its current selection.
        /// </summary>
        public void AssignCircuitoSelectedToComboBox(string CodiceCircuito)
        {
            try
            {
                foreach (clsCircuito oCircuito in this.cmbCIRCUITO.Items)
                {
                    if (oCircuito.Codice == CodiceCircuito)
                    {
                        this.cmbCIRCUITO.SelectedItem = oCircuito;
                        break;
                    }
                }
            }
            catch
            {
            }
        }



        /// <summary>
        /// Sets the state of the buttons and the edit panel from three values: lEnableEdit, lAppend
        /// and the selected type.
        /// </summary>
        private void EnableMenu()
        {
            if (this.lEnableEdit)
            {
                // New-record state: fields are cleared, both checkboxes start ticked, the circuit
                // can be chosen and the denominations grid is left empty.
                if (this.lAppend)
                {
                    this.btnADD.Enabled = false;
                    this.btnDEL.Enabled = true;
                    this.btnSAV.Enabled = true;
                    this.btnEXIT.Enabled = true;

                    this.InitGridtagli();
                    this.cmbCIRCUITO.SelectedItem = null;
                    this.txtDescr.Text = "";
                    this.txtKey.Text = "";
                    this.txtPar.Text = "";
                    this.txtTipology.Text = "";
                    this.chkBOX.Checked = true;
                    this.chkCONC.Checked = true;

                    this.cmbCIRCUITO.Enabled = true;
                    this.txtDescr.Enabled = true;
                    this.txtKey.Enabled = true;
                    this.txtPar.Enabled = true;
                    this.chkBOX.Enabled = true;
                    this.chkCONC.Enabled = true;

                    this.pnlEdit.Enabled = true;
                    this.cmbCIRCUITO.Focus();
                }
                else if (this.oTipoTesseraSelected != null)
                {
                    this.btnADD.Enabled = true;
                    this.btnDEL.Enabled = true;
                    this.btnSAV.Enabled = true;
                    this.btnEXIT.Enabled = true;

                    this.chkBOX.Enabled = true;
                    this.chkCONC.Enabled = true;

                    this.AssignCircuitoSelectedToComboBox(this.oTipoTesseraSelected.Circuito.Codice);
                    this.cmbCIRCUITO.Enabled = false;
                    this.txtDescr.Text = this.oTipoTesseraSelected.Descrizione;
                    this.txtTipology.Text = this.oTipoTesseraSelected.Tipology;
                    this.txtDescr.Enabled = true;
                    this.txtKey.Text = this.oTipoTesseraSelected.Chiave;
                    this.txtKey.Enabled = true;
                    this.txtPar.Text = this.oTipoTesseraSelected.Parametri;
                    this.txtPar.Enabled = true;
                    this.chkBOX.Checked = this.oTipoTesseraSelected.CinemaEnabled;
                    this.chkCONC.Checked = this.oTipoTesseraSelected.BarEnabled;

                    this.pnlEdit.Enabled = true;

                    // Fills the denominations grid from the selected type, ending with the row
                    // used to add a new value.
                    this.LoadTagli();
                    this.txtDescr.Focus();

                    // Fixed parameters override what was loaded and lock the matching field, so a
                    // saved type always carries the fixed tipology and PIN.
                    if (this.cFixTipology.Trim() != "")
                    {
                        this.txtTipology.Text = this.cFixTipology;
                        this.txtTipology.Enabled = false;
                    }
                    if (this.cFixPIN.Trim() != "")
                    {
                        this.txtKey.Text = this.cFixPIN;
                        this.txtKey.Enabled = false;
                    }
                }
                else
                {
                    this.btnADD.Enabled = true;
                    this.btnDEL.Enabled = false;
                    this.btnSAV.Enabled = false;
                    this.btnEXIT.Enabled = true;

                    this.InitGridtagli();
                    this.cmbCIRCUITO.SelectedItem = null;
                    this.txtDescr.Text = "";
                    this.txtKey.Text = "";
                    this.txtPar.Text = "";

                    this.cmbCIRCUITO.Enabled = false;
                    this.txtDescr.Enabled = false;
                    this.txtKey.Enabled = false;
                    this.txtPar.Enabled = false;
                    this.chkBOX.Enabled = false;
                    this.chkCONC.Enabled = false;

                    this.pnlEdit.Enabled = false;
                }
            }
            else
            {
                this.btnADD.Enabled = false;
                this.btnDEL.Enabled = false;
                this.btnSAV.Enabled = (this.TipoTesseraSelected != null);
                this.btnEXIT.Enabled = true;

                this.cmbCIRCUITO.Enabled = false;
                this.txtDescr.Enabled = false;
                this.txtKey.Enabled = false;
                this.txtPar.Enabled = false;
                this.chkBOX.Enabled = false;
                this.chkCONC.Enabled = false;
            }
        }

        /// <summary>
        /// Selecting the whole text on focus lets typing replace the old value at once.
        /// </summary>
        private void txtDescr_GotFocus(object sender, EventArgs e)
        {
            this.txtDescr.SelectAll();
        }

        private void txtKey_GotFocus(object sender, EventArgs e)
        {
            this.txtKey.SelectAll();
        }

        private void txtPar_GotFocus(object sender, EventArgs e)
        {
            this.txtPar.SelectAll();
        }

        /// <summary>
        /// Checks in order that a circuit is chosen, the description is not blank and no other type
        /// has the same description, stopping at the first failure with a message and focus on the
        /// field.
        /// </summary>
        private bool CheckEdit()
        {
            bool lOk = false;
            lOk = this.cmbCIRCUITO.SelectedItem != null;
            if (!lOk)
            {
                frmMessage.ShowDialog("Indicare il Circuito a cui appartiene la tipologia di tessera.", "Errore", MessageBoxButtons.OK);
                this.cmbCIRCUITO.Focus();
            }

            if (lOk)
            {
                lOk = this.txtDescr.Text.Trim() != "";
                if (!lOk)
                {
                    frmMessage.ShowDialog("Indicare la Descrizione della tipologia di tessera.", "Errore", MessageBoxButtons.OK);
                    this.txtDescr.Focus();
                }
            }

            if (lOk)
            {
                string cQuery = "";
                if (lOk)
                {
                    if (this.lAppend)
                    {
                        // Single quotes are doubled to build the SQL literal: a description like
                        // Tessera d'oro is sent as 'Tessera d''oro'.
                        cQuery = "select * from B_TIPO_TESSERA where DESCRIZIONE = '" + this.txtDescr.Text.Replace("'", "''") + "'";
                        IRecordSet oRS = (IRecordSet)this.Connection.ExecuteQuery(cQuery);
                        lOk = oRS.EOF;
                        oRS.Close();
                        if (!lOk)
                        {
                            frmMessage.ShowDialog("Descrizione Tipologia di Tessera Duplicata.", "Errore", MessageBoxButtons.OK);
                            this.txtDescr.Focus();
                        }
                    }
                    else
                    {
                        // When editing, the type's own row is excluded by IDTIPO, so saving
                        // without renaming does not count as a duplicate.
                        cQuery = "select * from B_TIPO_TESSERA where DESCRIZIONE = '" + this.txtDescr.Text.Replace("'", "''") + "' and IDTIPO <> '" + this.oTipoTesseraSelected.IdTipo.ToString() + "'";
                        IRecordSet oRS = (IRecordSet)this.Connection.ExecuteQuery(cQuery);
                        lOk = oRS.EOF;
                        oRS.Close();
                        if (!lOk)
                        {
                            frmMessage.ShowDialog("Descrizione Tipologia di Tessera Duplicata.", "Errore", MessageBoxButtons.OK);
                            this.txtDescr.Focus();
                        }
                    }
                }
            }

            return lOk;
        }

        /// <summary>
        /// Deletes only when clsTipoTessera.CanDelete allows it and the user answers Yes; after a
        /// successful delete the grid is reloaded, which also clears the selection. When CanDelete
        /// refuses, nothing is shown here.
        /// </summary>
        private void btnDEL_Click(object sender, EventArgs e)
        {
            if (this.TipoTesseraSelected != null)
            {
                if (clsTipoTessera.CanDelete(this.Connection, this.TipoTesseraSelected.IdTipo))
                {
                    if (frmMessage.ShowDialog("Elimnare la tipologia di tessera " + this.TipoTesseraSelected.Descrizione + " ?", "Elimina Tipologia di tessera", MessageBoxButtons.YesNo) == DialogResult.Yes)
                    {
                        if (clsTipoTessera.Delete(this.Connection, this.TipoTesseraSelected.IdTipo))
                        {
                            this.LoadGrid();
                        }
                    }
                }
            }
        }

        /// <summary>
        /// In maintenance mode saves the edit panel; in selection mode sets DialogResult, which
        /// closes a form shown modally, OK with a row selected and Abort without one.
        /// </summary>
        private void btnSAV_Click(object sender, EventArgs e)
        {
            if (this.lEnableEdit)
            {
                if (this.CheckEdit())
                {
                    // A new object is filled from the controls instead of changing
                    // TipoTesseraSelected; IdTipo then chooses between insert (0) and the existing
                    // record.
                    clsTipoTessera oTessera = new clsTipoTessera();
                    oTessera.Connection = this.Connection;
                    oTessera.IdTipo = 0;
                    oTessera.Descrizione = this.txtDescr.Text;
                    // txtTipology is loaded from the selected type, or cleared when adding, by
                    // EnableMenu.
                    oTessera.Tipology = this.txtTipology.Text;
                    oTessera.Chiave = this.txtKey.Text;
                    oTessera.Parametri = this.txtPar.Text;
                    oTessera.Circuito = (clsCircuito)this.cmbCIRCUITO.SelectedItem;
                    oTessera.CinemaEnabled = this.chkBOX.Checked;
                    oTessera.BarEnabled = this.chkCONC.Checked;

                    // Devo gestire i tagli
                    if (this.TipoTesseraSelected != null && this.TipoTesseraSelected.Tagli != null)
                    {
                        foreach (DictionaryEntry oEntry in this.TipoTesseraSelected.Tagli)
                        {
                            oTessera.AddTaglio(decimal.Parse(oEntry.Value.ToString()));
                        }
                    }
                    if (this.Append)
                    {
                        oTessera.IdTipo = 0;
                    }
                    else
                    {
                        oTessera.IdTipo = this.TipoTesseraSelected.IdTipo;
                    }
                    clsTipoTessera.SaveTipo(this.Connection, oTessera);
                    // Reloading after saving shows the saved data and returns the form to the
                    // no-selection state.
                    this.LoadGrid();
                }
            }
            else
            {
                if (this.TipoTesseraSelected != null)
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
        /// With a fixed tipology, adding works only while the grid is empty, so at most one type
        /// can be created this way, with description and code prefilled from the fixed value.
        /// </summary>
        private void btnADD_Click(object sender, EventArgs e)
        {
            if (this.cFixTipology.Trim() != "")
            {
                if (this.dgvTIPO_TESSERA.RowCount == 0)
                {
                    this.Append = true;
                    this.txtDescr.Text = this.cFixTipology;
                    this.txtTipology.Text = this.cFixTipology;
                    this.txtTipology.Enabled = false;
                }
            }
            else
            {
                this.Append = true;
            }
            // Reads the property again because the fixed-tipology branch may have left append mode
            // off.
            if (this.Append)
            {
                if (this.cFixPIN.Trim() != "")
                {
                    this.txtKey.Text = this.cFixPIN;
                    this.txtKey.Enabled = false;
                }
            }
        }

        /// <summary>
        /// Returns Abort to a modal caller; when the form runs as an MDI child it closes and
        /// disposes itself instead.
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

        /// <summary>
        /// Resets the denominations grid to a single right-aligned column with no rows.
        /// </summary>
        private void InitGridtagli()
        {
            this.dgvTAGLI.Rows.Clear();
            this.dgvTAGLI.Columns.Clear();

            DataGridViewTextBoxColumn oColumn = new DataGridViewTextBoxColumn();
            oColumn.DataPropertyName = "VALORE";
            oColumn.HeaderText = "Tagli";
            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            oColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
            oColumn.Visible = true;

            this.dgvTAGLI.Columns.Add(oColumn);

        }



        /// <summary>
        /// Rebuilds the denominations grid from the selected type, sorted ascending, with the
        /// Aggiungi row at the end; with no selection the grid stays empty.
        /// </summary>
        private void LoadTagli()
        {
            this.lLoadingTagli = true;

            this.InitGridtagli();


            if (this.TipoTesseraSelected != null)
            {
                DataGridViewTextBoxCell oCell = new DataGridViewTextBoxCell();
                DataGridViewRow oRow = null;

                if (this.TipoTesseraSelected.Tagli != null && this.TipoTesseraSelected.Tagli.Count > 0)
                {
                    // Each outer pass picks the smallest value not yet in oLista and appends it,
                    // so values 20, 5, 10 are shown as 5, 10, 20.
                    SortedList oLista = new SortedList();
                    foreach (DictionaryEntry oEntry in this.TipoTesseraSelected.Tagli)
                    {
                        decimal minTaglio = decimal.MinusOne;
                        foreach (DictionaryEntry oEntry2 in this.TipoTesseraSelected.Tagli)
                        {
                            if (minTaglio == decimal.MinusOne || minTaglio > decimal.Parse(oEntry2.Value.ToString()))
                            {
                                // Values already listed are skipped, so duplicates appear once:
                                // for 5, 5, 10 the third pass finds nothing new and the break
                                // below ends the loop.
                                if (!oLista.ContainsKey(decimal.Parse(oEntry2.Value.ToString()).ToString()))
                                {
                                    minTaglio = decimal.Parse(oEntry2.Value.ToString());
                                }
                            }
                        }
                        if (minTaglio != decimal.MinusOne)
                        {
                            oLista.Add(minTaglio.ToString(), minTaglio.ToString());
                            oCell = new DataGridViewTextBoxCell();

                            oCell.Value = minTaglio.ToString();

                            oRow = new DataGridViewRow();
                            oRow.Height = this.dgvTAGLI.RowTemplate.Height;

                            oRow.Cells.Add(oCell);

                            this.dgvTAGLI.Rows.Add(oRow);
                        }
                        else
                        {
                            break;
                        }
                    }
                }

                // Aggiungo banco nuova riga
                oCell = new DataGridViewTextBoxCell();
                oRow = new DataGridViewRow();
                oRow.Height = this.dgvTAGLI.RowTemplate.Height;
                oCell.Value = const_DescNuovaRiga;

                oRow = new DataGridViewRow();
                oRow.Cells.Add(oCell);

                this.dgvTAGLI.Rows.Add(oRow);
            }

            this.lLoadingTagli = false;
        }

        /// <summary>
        /// Opens the denomination dialog for the clicked row: the Aggiungi row starts at zero and
        /// adds the value entered; any other row starts at its value and is replaced.
        /// </summary>
        private void SelezioneRigaTAGLIO()
        {
            if (this.dgvTAGLI.SelectedRows.Count > 0)
            {
                DataGridViewRow oRow = this.dgvTAGLI.SelectedRows[0];
                frmTaglioTipoTessera oFrmTagli = new frmTaglioTipoTessera();
                if (oRow.Cells[0].Value.ToString() == const_DescNuovaRiga)
                {
                    oFrmTagli.Value = decimal.Zero;
                }
                else
                {
                    oFrmTagli.Value = decimal.Parse(oRow.Cells[0].Value.ToString());
                }
                if (oFrmTagli.ShowDialog() == DialogResult.OK)
                {
                    if (oRow.Cells[0].Value.ToString() == const_DescNuovaRiga)
                    {
                        this.TipoTesseraSelected.AddTaglio(oFrmTagli.Value);
                    }
                    else
                    {
                        // An existing value is removed first and added back only when the new
                        // value is above zero: editing 10 to 15 replaces it, entering 0 deletes
                        // it.
                        this.TipoTesseraSelected.RemoveTaglio(decimal.Parse(oRow.Cells[0].Value.ToString()));
                        if (oFrmTagli.Value > decimal.Zero)
                        {
                            this.TipoTesseraSelected.AddTaglio(oFrmTagli.Value);
                        }
                    }
                    // Redraws the grid from the changed TipoTesseraSelected; btnSAV_Click later
                    // copies that object's denominations into the saved record.
                    this.LoadTagli();
                }
            }
        }

        /// <summary>
        /// Subscribed in the constructor through DataGridViewCellEventHandler, which an EventArgs
        /// parameter accepts.
        /// </summary>
        public void dgvTAGLI_CellClick(object sender, EventArgs e)
        {
            if (!this.lLoadingTagli)
            {
                this.SelezioneRigaTAGLIO();
            }
        }

        #endregion

        /// <summary>
        /// EnableEdit picks maintenance mode, with the edit panel shown, or selection mode, with it
        /// hidden.
        /// </summary>
        public frmTipoTessera(IConnection Connection, bool EnableEdit)
        {
            InitializeComponent();

            this.Connection = Connection;
            this.lEnableEdit = EnableEdit;
            if (this.lEnableEdit)
            {
                this.Text = "Codifica Tipologie di tessera";
                this.pnlEdit.Visible = true;
            }
            else
            {
                this.Text = "Selezione Tipologia Tessera";
                this.pnlEdit.Visible = false;
            }

            // The fixed parameters are read before the grid is loaded because EnableMenu and
            // btnADD_Click depend on them.
            this.cFixTipology = clsParametroBorsellino.GetValore(this.Connection, "TIPOLOGY_FIX");
            this.cFixPIN = clsParametroBorsellino.GetValore(this.Connection, "PIN_FIX");

            // The combo is filled before the grid so that selecting a row can match its circuit
            // code to a combo item.
            this.InitComboCircuito();

            this.LoadGrid();

            // The click handler is attached after the initial load.
            this.dgvTAGLI.CellClick += new DataGridViewCellEventHandler(this.dgvTAGLI_CellClick);
        }
    }
}
