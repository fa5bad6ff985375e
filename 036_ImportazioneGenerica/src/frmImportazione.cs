/*
 * Loads product rows from Excel files chosen under an import model, shows them in a grid, checks
 * them and saves the whole table. BtnNew_Click asks for a model and files, ImportazioneFiles reads
 * them into XlsTable through clsExcelReader and then runs CheckImportedData, which flags missing
 * keys, duplicate keys and rows already in the database before AnalisiSingoliValori checks single
 * values through the CheckNews cache. Every finding is stored in the row data (_STATUS_CHECK_
 * messages, _STATUS_ROW_* flags, colour marks), so the checkbox and column filters and the colours
 * can be rebuilt after each rebinding. Filters bind a copy while XlsTable stays complete, and Save
 * is enabled only by a passing check.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Data;
using System.Drawing;
using System.Data.Odbc;
using System.Windows.Forms;
using Priradex.Data;

namespace ImportazioneGenerica
{
    public partial class frmImportazione : frmImportazioneBaseForm
    {
        /// <summary>
        /// Models met by the checks, added once per IdModello. A re-check with no model uses the
        /// last entry, AnalisiSingoliValori reads the items of the first entry, and
        /// GetBufferCheckNewsQuery preloads its caches only when the list is not empty.
        /// </summary>
        private List<clsModello> ModelsUsed = new List<clsModello>();
        /// <summary>
        /// Key items gathered from every used model, at most one per CodiceInformazione. They drive
        /// the missing-key, duplicate and database-match passes of CheckImportedData, and an empty
        /// list makes every check fail.
        /// </summary>
        private List<clsItemModello> Keys = new List<clsItemModello>();
        /// <summary>
        /// The complete imported table, replaced by each successful file read. SaveData writes it
        /// and an unfiltered grid is bound to it; a filter binds a detached copy instead, so
        /// comparing the grid's DataSource with this reference tells whether a filter is active.
        /// </summary>
        private DataTable XlsTable;
        /// <summary>
        /// Grid row under the delete marker, set by DataGridViewDATA_CellMouseMove and put back to
        /// -1 on every mouse move away from the _NUMBER_ROW_ column; LblDelRiga_Click does nothing
        /// while it is negative.
        /// </summary>
        private int RowIndexToDel = -1;
        /// <summary>
        /// Current DataTable.Select expression: single conditions joined by " and ", such as
        /// _STATUS_ROW_NEW_ = '1' from a status checkbox or COLUMN = 'value' from the header combo.
        /// An empty string means no filter, and then the grid shows XlsTable itself.
        /// </summary>
        private string cFilterCond = "";

        #region Buffer ricerche database

        /// <summary>
        /// Result cache per information code: concatenated lookup values mapped to 0 (no query), 1
        /// (not in database) or 2 (exists). It is cleared and refilled from the database at every
        /// CheckImportedData.
        /// </summary>
        private Dictionary<string, Dictionary<object, int>> BufferChekNews = new Dictionary<string, Dictionary<object, int>>();
        /// <summary>
        /// Parameterized lookup query per information code; it is rebuilt at every check, and its
        /// being non-empty marks the buffers as loaded.
        /// </summary>
        private Dictionary<string, string> BufferCheckNewsQueries = new Dictionary<string, string>();
        /// <summary>
        /// Parameter names per information code, in the order the lookup query expects them; each
        /// entry starts with null values, and GetBufferCheckNewsQuery copies the names and fills
        /// the values by position from the caller's array.
        /// </summary>
        private Dictionary<string, clsParameters> BufferCheckNewsParams = new Dictionary<string, clsParameters>();

        #endregion

        /// <summary>
        /// Ordinal of _NUMBER_ROW_ in the bound table, resolved on the first mouse move over the
        /// grid and then compared with grid column indexes to decide where the delete marker
        /// appears. It stays -1 while no table is bound.
        /// </summary>
        private int IndexCol_NUMBER_ROW_ = -1;

        #region InitizlizeForm

        /// <summary>
        /// The designer only builds the controls; every click, grid, checkbox and combo handler is
        /// attached here, after InitializeComponent has created them. The form opens maximised.
        /// </summary>
        public frmImportazione()
        {
            this.InitializeComponent();

            this.btnNew.Click += new EventHandler(BtnNew_Click);
            this.btnExit.Click += new EventHandler(BtnExit_Click);
            this.btnSave.Click += new EventHandler(BtnSave_Click);

            this.btnCheck.Click += new EventHandler(BtnCheck_Click);
            this.dataGridViewDATA.CellMouseMove += new DataGridViewCellMouseEventHandler(DataGridViewDATA_CellMouseMove);
            this.dataGridViewDATA.Scroll += new ScrollEventHandler(DataGridViewDATA_Scroll);
            this.dataGridViewDATA.ColumnHeaderMouseClick += new DataGridViewCellMouseEventHandler(DataGridViewDATA_ColumnHeaderMouseClick);
            this.dataGridViewDATA.ColumnWidthChanged += new DataGridViewColumnEventHandler(DataGridViewDATA_ColumnWidthChanged);
            this.dataGridViewDATA.DataBindingComplete += new DataGridViewBindingCompleteEventHandler(DataGridViewDATA_DataBindingComplete);
            this.lblDelRiga.Click += new EventHandler(LblDelRiga_Click);
            this.btnResetFilters.Click += new EventHandler(BtnResetFilters_Click);

            this.lblERROR.CheckedChanged += new EventHandler(LblERROR_CheckedChanged);
            this.lblDUPL.CheckedChanged += new EventHandler(LblDUPL_CheckedChanged);
            this.lblNEW.CheckedChanged += new EventHandler(LblNEW_CheckedChanged);
            this.lblUPDATE.CheckedChanged += new EventHandler(LblUPDATE_CheckedChanged);
            this.comboBoxFILTER.SelectedValueChanged += new EventHandler(ComboBoxFILTER_SelectedValueChanged);

            this.WindowState = FormWindowState.Maximized;
        }

        #endregion

        #region Filters

        /// <summary>
        /// Brings cFilterCond in line with the four status checkboxes and rebinds only when a term
        /// was added or removed. Each checkbox Tag names a status column and a checked box
        /// contributes TAG = '1'. Example: checking NEW on an empty condition gives
        /// _STATUS_ROW_NEW_ = '1'; checking DUPL appends " and _STATUS_ROW_DUPL_ = '1'"; unchecking
        /// NEW then removes the first term, leaving " and _STATUS_ROW_DUPL_ = '1'", whose leading "
        /// and " is cut further down.
        /// </summary>
        private void ImpostaFiltri()
        {
            bool DoFilter = false;

            // The loop visits the checkboxes in the panel's control order, so terms are appended
            // in that order; a term only depends on its own box, so the order does not change
            // which rows match.
            foreach (clsCheckBoxFilter oControl in this.pnlFilterInside.Controls)
            {
                string cChiave = oControl.Tag.ToString();

                // A box whose column already appears in the condition can only lead to a removal,
                // and one that does not appear can only lead to an addition, so events for a box
                // whose state already matches the condition change nothing.
                if (this.cFilterCond.Contains(""+ oControl.Tag.ToString()))
                {
                    if (oControl.Checked==false)
                    {
                        // The term is removed together with its leading " and " when it has one;
                        // the first term of the expression has none and is removed bare, which can
                        // leave the following term starting with " and ".
                        if (cFilterCond.Contains(" and " + cChiave + " = '1'"))
                        {
                            cFilterCond = cFilterCond.Replace(" and " + cChiave + " = '1'", "");
                            DoFilter = true;
                        }
                        else if (cFilterCond.Contains(cChiave + " = '1'"))
                        {
                            cFilterCond = cFilterCond.Replace(cChiave + " = '1'", "");
                            DoFilter = true;
                        }
                    }
                }
                else if (oControl.Checked)
                {
                    // The first term goes in without a separator; later terms are joined with "
                    // and ".
                    if (cFilterCond.Trim() == "")
                    {
                        cFilterCond += cChiave + " = '1'";
                        DoFilter = true;
                    }
                    else
                    {
                        cFilterCond += " and " + cChiave + " = '1'";
                        DoFilter = true;
                    }
                }
            }

            // DoFilter stays false when the boxes already matched the condition, for example when
            // ResetFilters unchecks the boxes after emptying the condition, so no rebinding
            // happens then.
            if (DoFilter)
            {
                // With every term gone the full reset runs, which also hides the header combo,
                // clears the filter label and binds XlsTable again.
                if (this.cFilterCond.Trim() == "")
                {
                    ResetFilters();
                    return;
                }
                else
                {
                    // Removes the five characters of " and " left in front when the first term was
                    // taken out, so the expression stays valid for DataTable.Select.
                    if (cFilterCond.StartsWith(" and "))
                    {
                        cFilterCond = cFilterCond.Substring(5);
                    }

                    // An empty cWhere makes XlsTableFiltered apply cFilterCond as it stands,
                    // without touching the column filter or the label.
                    this.dataGridViewDATA.DataSource = XlsTableFiltered("", "");
                }
            }
        }

        /// <summary>
        /// Returns the table to bind for cFilterCond, first merging a column condition when cWhere
        /// is given. cWhere is a format with {0} for the filtered column's DataPropertyName and {1}
        /// for the value, whose single quotes are doubled for the Select syntax. Any earlier
        /// condition on the same column is replaced and lblFilter is rebuilt from the remaining
        /// column terms. Example: with _STATUS_ROW_NEW_ = '1' active and value O'K picked on column
        /// CODICE, the result is _STATUS_ROW_NEW_ = '1' and CODICE = 'O''K', and the label shows
        /// the column header = O'K.
        /// </summary>
        private DataTable XlsTableFiltered(string cWhere, string cValue)
        {
            DataRow[] oRowsFiltered = new DataRow[0];
            DataTable oRetVal;

            // Only the header combo passes a non-empty cWhere, and it does so only while
            // ColumnFilterIndex points at a column, which the indexing below relies on.
            if (cWhere.Trim() != "")
            {
                clsDataColumn oColumn = (clsDataColumn)((DataTable)this.dataGridViewDATA.DataSource).Columns[this.dataGridViewDATA.Columns[this.dataGridViewDATA.ColumnFilterIndex].DataPropertyName];
                this.dataGridViewDATA.Refresh();
                // The label is emptied because the terms kept for other columns are written back
                // into it one by one below.
                this.lblFilter.Text = "";

                string cChiave = "";
                string cDescr = "";
                string cValori = "";

                if (cFilterCond == "")
                {
                    // With no earlier condition the new column term becomes the whole expression
                    // and the only label entry.
                    cFilterCond = string.Format(cWhere, this.dataGridViewDATA.Columns[this.dataGridViewDATA.ColumnFilterIndex].DataPropertyName, cValue.Replace("'", "''"));

                    cDescr = this.dataGridViewDATA.Columns[this.dataGridViewDATA.ColumnFilterIndex].HeaderText;
                    cValori = cValue;
                    this.lblFilter.Text += (this.lblFilter.Text.Trim() == "" ? "" : ",") + cDescr + " = " + cValori;
                }
                else
                {
                    // Appending " and " to a single term lets the split below treat it like a
                    // list; the empty piece this leaves is skipped by the Trim test.
                    if (!cFilterCond.Contains(" and "))
                    {
                        cFilterCond += " and ";
                    }

                    // Replacing the separator with # lets Split cut the expression into single
                    // terms, which are then joined again without the one for the filtered column.
                    string[] atmp = cFilterCond.Replace(" and ", "#").Split('#');
                    cFilterCond = "";

                    foreach (string cTmp in atmp)
                    {
                        if (cTmp.Trim() != "")
                        {
                            // A term starting with the filtered column's name is dropped, so
                            // picking a new value for that column replaces its old value instead
                            // of adding a second condition on it.
                            if (!cTmp.StartsWith(this.dataGridViewDATA.Columns[this.dataGridViewDATA.ColumnFilterIndex].DataPropertyName))
                            {
                                cFilterCond += (cFilterCond.Trim() == "" ? "" : " and ") + cTmp;

                                cChiave = cTmp.Split('=')[0].ToString().Trim();
                                // Terms whose column starts with an underscore come from the
                                // status checkboxes; they stay in the condition but are not listed
                                // in the label, which shows column filters only.
                                if (!cChiave.StartsWith("_"))
                                {
                                    cDescr = this.dataGridViewDATA.Columns[cChiave].HeaderText;
                                    cValori = cTmp.Split('=')[1].ToString().Trim();
                                    // Strips the quotes around the value for display: 'ABC' loses
                                    // its first character to become ABC' and then its last to
                                    // become ABC; the Length tests leave a one-character value as
                                    // it is.
                                    if (cValori.Length > 1)
                                    {
                                        cValori = cValori.Substring(1);
                                    }

                                    if (cValori.Length > 1)
                                    {
                                        cValori = cValori.Substring(0, cValori.Length - 1);
                                    }

                                    this.lblFilter.Text += (this.lblFilter.Text.Trim() == "" ? "" : ",") + cDescr + " = " + cValori;
                                }
                            }
                        }
                    }

                    // The new column term is listed last in the label, after the terms kept from
                    // other columns.
                    cDescr = this.dataGridViewDATA.Columns[this.dataGridViewDATA.ColumnFilterIndex].HeaderText;
                    cValori = cValue;
                    this.lblFilter.Text += (this.lblFilter.Text.Trim() == "" ? "" : ",") + cDescr + " = " + cValori;

                    // An empty condition here means every earlier term was on the filtered column,
                    // so the new term becomes the whole expression.
                    if (cFilterCond.Trim() == "")
                    {
                        cFilterCond = string.Format(cWhere, this.dataGridViewDATA.Columns[this.dataGridViewDATA.ColumnFilterIndex].DataPropertyName, cValue.Replace("'", "''"));
                    }
                    else
                    {
                        cFilterCond += " and " + string.Format(cWhere, this.dataGridViewDATA.Columns[this.dataGridViewDATA.ColumnFilterIndex].DataPropertyName, cValue.Replace("'", "''"));
                    }
                }
            }

            oRetVal = new DataTable();

            // With a condition, the rows chosen by Select are copied into a new table whose
            // columns are clsDataColumn clones carrying the same Item, so header painting and the
            // column checks still find their model items. The copy is detached from XlsTable, so
            // changes made to it do not reach the full table.
            if (cFilterCond.Trim() != "")
            {
                oRowsFiltered = this.XlsTable.Select(cFilterCond);

                foreach (clsDataColumn oCol in this.XlsTable.Columns)
                {
                    clsDataColumn ocolClone = new clsDataColumn(oCol.ColumnName);
                    ocolClone.Item = oCol.Item;

                    oRetVal.Columns.Add(ocolClone);
                }

                foreach (DataRow dr in oRowsFiltered)
                {
                    // ItemArray gives the values in column order, which matches the clone columns
                    // because they were added in the same order as XlsTable's columns.
                    oRetVal.Rows.Add(dr.ItemArray);
                }
            }
            else
            {
                // Without a condition the full table itself is returned rather than a copy, which
                // is what lets other code detect the unfiltered state by reference.
                oRetVal = this.XlsTable;
            }

            return oRetVal;
        }

        /// <summary>
        /// Clears every filter and binds XlsTable again. cFilterCond is emptied first, so the
        /// CheckedChanged events raised by unchecking the boxes find nothing to change when they
        /// reach ImpostaFiltri.
        /// </summary>
        public void ResetFilters()
        {
            this.cFilterCond = "";

            foreach (clsCheckBoxFilter oControl in this.pnlFilterInside.Controls)
            {
                oControl.Enabled = false;
                oControl.Checked = false;
                oControl.Enabled = true;
            }

            // The header combo is hidden and emptied, and lblFilter is cleared, so no column
            // filter stays on screen.
            this.comboBoxFILTER.Visible = false;
            this.comboBoxFILTER.Enabled = false;
            this.comboBoxFILTER.Text = "";
            this.comboBoxFILTER.Items.Clear();
            this.lblFilter.Text = "";
            this.dataGridViewDATA.DataSource = this.XlsTable;
        }

        private void BtnResetFilters_Click(object sender, EventArgs e)
        {
            ResetFilters();
        }

        /// <summary>
        /// The four checkbox handlers hand over to ImpostaFiltri only while the form is enabled;
        /// each one rebuilds the condition from all four boxes, not only its own.
        /// </summary>
        private void LblERROR_CheckedChanged(object sender, EventArgs e)
        {
            if (this.Enabled)
            {
                ImpostaFiltri();
            }
        }

        private void LblUPDATE_CheckedChanged(object sender, EventArgs e)
        {
            if (this.Enabled)
            {
                ImpostaFiltri();
            }
        }

        private void LblNEW_CheckedChanged(object sender, EventArgs e)
        {
            if (this.Enabled)
            {
                ImpostaFiltri();
            }
        }

        private void LblDUPL_CheckedChanged(object sender, EventArgs e)
        {
            if (this.Enabled)
            {
                ImpostaFiltri();
            }
        }

        /// <summary>
        /// A right click on a column header opens the value combo for that column, and a second
        /// right click on the same header closes it and binds the full table. Clicks on column 0
        /// and left clicks are ignored.
        /// </summary>
        private void DataGridViewDATA_ColumnHeaderMouseClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            if (e.ColumnIndex > 0)
            {
                if (e.Button == MouseButtons.Right)
                {
                    if (this.dataGridViewDATA.ColumnFilterIndex == e.ColumnIndex)
                    {
                        this.comboBoxFILTER.Enabled = false;
                        this.comboBoxFILTER.Visible = false;
                        this.comboBoxFILTER.Text = "";
                        this.comboBoxFILTER.Items.Clear();
                        this.dataGridViewDATA.ColumnFilterIndex = -1;
                        this.dataGridViewDATA.DataSource = this.XlsTable;
                    }
                    else
                    {
                        // The combo stays disabled while it is moved and filled, because
                        // ComboBoxFILTER_SelectedValueChanged acts only on an enabled combo and
                        // would otherwise react to these changes.
                        this.dataGridViewDATA.ColumnFilterIndex = e.ColumnIndex;
                        this.comboBoxFILTER.Enabled = false;
                        this.comboBoxFILTER.Text = "";
                        this.comboBoxFILTER.Items.Clear();
                        // e.RowIndex is -1 for a header click, so this is the header cell. The
                        // combo is placed with its bottom on the header's bottom, in form
                        // coordinates: with the designer's 100-pixel header, a 27-pixel combo and
                        // the grid at y 136, its top is 100 - 27 + 136 = 209.
                        System.Drawing.Rectangle oRect = this.dataGridViewDATA.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, false);
                        this.comboBoxFILTER.Location = new System.Drawing.Point(oRect.Left, (oRect.Bottom - this.comboBoxFILTER.Height + this.dataGridViewDATA.Top));
                        this.comboBoxFILTER.Width = oRect.Width;

                        // The choices are the distinct values of the rows shown now, so with a
                        // filter already active only the values of the filtered rows are offered.
                        foreach (DataGridViewRow oRow in this.dataGridViewDATA.Rows)
                        {
                            if (!this.comboBoxFILTER.Items.Contains(oRow.Cells[e.ColumnIndex].Value))
                            {
                                this.comboBoxFILTER.Items.Add(oRow.Cells[e.ColumnIndex].Value);
                            }
                        }

                        // Shown and brought in front of the grid before it is enabled, so the
                        // user's pick is the first change the handler acts on.
                        this.comboBoxFILTER.Visible = true;
                        this.comboBoxFILTER.BringToFront();
                        this.comboBoxFILTER.Enabled = true;
                    }
                }
            }
        }

        /// <summary>
        /// Applies the picked value as a column filter. The combo is disabled at once so that
        /// clearing its text and items afterwards cannot run this handler again. An empty choice
        /// hands over to ImpostaFiltri; any exception from filtering is swallowed, and the combo is
        /// hidden and emptied either way while ColumnFilterIndex keeps the column.
        /// </summary>
        private void ComboBoxFILTER_SelectedValueChanged(object sender, EventArgs e)
        {
            if (this.comboBoxFILTER.Enabled && this.dataGridViewDATA.ColumnFilterIndex >= 0)
            {
                this.comboBoxFILTER.Enabled = false;

                try
                {
                    string cValue = comboBoxFILTER.Text.Trim();
                    if (cValue.Trim() == "")
                    {
                        ImpostaFiltri();
                    }
                    else
                    {
                        // The format {0} = '{1}' becomes COLUMN = 'value' inside XlsTableFiltered,
                        // with the column name and the escaped value filled in there.
                        this.dataGridViewDATA.DataSource = XlsTableFiltered("{0} = '{1}'", cValue);
                    }
                }
                catch (Exception) { }

                this.comboBoxFILTER.Visible = false;
                this.comboBoxFILTER.Enabled = false;
                this.comboBoxFILTER.Text = "";
                this.comboBoxFILTER.Items.Clear();
            }
        }

        /// <summary>
        /// Keeps the open combo under its header when that column is resized; the header rectangle
        /// is taken with row index -1. A visible combo with no filter column is hidden and emptied
        /// instead.
        /// </summary>
        private void DataGridViewDATA_ColumnWidthChanged(object sender, DataGridViewColumnEventArgs e)
        {
            if (this.comboBoxFILTER.Visible)
            {
                if (this.dataGridViewDATA.ColumnFilterIndex >= 0)
                {
                    if (this.dataGridViewDATA.ColumnFilterIndex == e.Column.Index)
                    {
                        System.Drawing.Rectangle oRect = this.dataGridViewDATA.GetCellDisplayRectangle(this.dataGridViewDATA.ColumnFilterIndex, -1, false);
                        this.comboBoxFILTER.Location = new System.Drawing.Point(oRect.Left, (oRect.Bottom - this.comboBoxFILTER.Height + this.dataGridViewDATA.Top));
                        this.comboBoxFILTER.Width = oRect.Width;
                    }
                }
                else
                {
                    this.comboBoxFILTER.Visible = false;
                    this.comboBoxFILTER.Enabled = false;
                    this.comboBoxFILTER.Text = "";
                    this.comboBoxFILTER.Items.Clear();
                }
            }
        }

        /// <summary>
        /// Runs after every rebinding, whether from a filter, a reset or an import. With a filter
        /// column set the combo is realigned to its header for the new data; otherwise it is hidden
        /// and emptied.
        /// </summary>
        private void DataGridViewDATA_DataBindingComplete(object sender, DataGridViewBindingCompleteEventArgs e)
        {
            if (this.dataGridViewDATA.ColumnFilterIndex >= 0)
            {
                System.Drawing.Rectangle oRect = this.dataGridViewDATA.GetCellDisplayRectangle(this.dataGridViewDATA.ColumnFilterIndex, -1, false);
                this.comboBoxFILTER.Location = new System.Drawing.Point(oRect.Left, (oRect.Bottom - this.comboBoxFILTER.Height + this.dataGridViewDATA.Top));
                this.comboBoxFILTER.Width = oRect.Width;
            }
            else
            {
                this.comboBoxFILTER.Visible = false;
                this.comboBoxFILTER.Enabled = false;
                this.comboBoxFILTER.Text = "";
                this.comboBoxFILTER.Items.Clear();
            }
        }

        /// <summary>
        /// The combo is a form control lying over the grid, so it does not scroll with it and is
        /// shifted by hand: scrolling from 0 to 40 gives 0 - 40 = -40 and moves it 40 pixels left.
        /// Only horizontal scrolling moves the headers, and the whole header strip is repainted so
        /// the key images drawn in OnCellPainting follow their columns.
        /// </summary>
        private void DataGridViewDATA_Scroll(object sender, ScrollEventArgs e)
        {
            if (this.comboBoxFILTER.Visible)
            {
                if (e.ScrollOrientation == ScrollOrientation.HorizontalScroll)
                {
                    int num = e.OldValue - e.NewValue;
                    this.comboBoxFILTER.Left += num;

                    // Invalidare tutti i tasti di filtro
                    this.dataGridViewDATA.Invalidate(new Region(new System.Drawing.Rectangle(0, 0, this.dataGridViewDATA.Width, this.dataGridViewDATA.ColumnHeadersHeight)));
                }
            }
        }

        #endregion

        #region Opzioni

        private void BtnSave_Click(object sender, EventArgs e)
        {
            SaveData();
        }

        /// <summary>
        /// With the form shown by ShowDialog, setting DialogResult closes it; Abort is what the
        /// caller sees here, as opposed to the OK set after a successful save. The designer hides
        /// the control box, so this button and a successful save close the form.
        /// </summary>
        private void BtnExit_Click(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.Abort;
        }

        /// <summary>
        /// Asks for a model and then for one or more Excel files, and imports them. The button is
        /// disabled first and comes back only when no file was imported, so after a successful
        /// import further files cannot be added through it. Refresh and DoEvents let the wait
        /// cursor and the closed model dialog be painted before the long import starts.
        /// </summary>
        private void BtnNew_Click(object sender, EventArgs e)
        {
            bool ImportedFile = false;

            btnNew.Enabled = false;
            clsModello oModello = null;

            frmSelezioneModello frmSelModello = new frmSelezioneModello();
            if (frmSelModello.ShowDialog() == DialogResult.OK)
            {
                // The model is read from the dialog before the dialog is closed and disposed; a
                // cancelled dialog leaves it null and nothing else happens except restoring the
                // button.
                oModello = frmSelModello.Modello;
            }
            frmSelModello.Close();
            frmSelModello.Dispose();

            Application.UseWaitCursor = true;
            this.Refresh();
            Application.DoEvents();
            try
            {
                if (oModello != null)
                {
                    try
                    {
                        string[] aFiles = new string[0];

                        // ReadOnlyChecked, CheckFileExists and CheckPathExists only affect the
                        // dialog; the chosen names are handed to the readers as they are.
                        OpenFileDialog oOpenFileDialog = new System.Windows.Forms.OpenFileDialog();
                        oOpenFileDialog.RestoreDirectory = true;
                        oOpenFileDialog.Multiselect = true;
                        oOpenFileDialog.ReadOnlyChecked = true;
                        oOpenFileDialog.CheckFileExists = true;
                        oOpenFileDialog.CheckPathExists = true;
                        oOpenFileDialog.Filter = "Files Excel|*.xls;*.xlsx";
                        if (oOpenFileDialog.ShowDialog() == DialogResult.OK)
                        {
                            aFiles = oOpenFileDialog.FileNames;
                        }

                        oOpenFileDialog.Dispose();

                        // Cancelling the file dialog leaves the empty array, so no import or check
                        // runs.
                        if (aFiles != null && aFiles.Length > 0)
                        {
                            ImportedFile = ImportazioneFiles(oModello, aFiles);
                        }
                    }
                    catch (Exception){}
                }
            }
            catch (Exception) { }

            // Reached also after the exceptions swallowed above, so the wait cursor is cleared and
            // the button restored whatever the import did.
            btnNew.Enabled = !ImportedFile;
            Application.UseWaitCursor = false;

            this.Refresh();
            Application.DoEvents();
        }

        #endregion

        #region Importazione File

        /// <summary>
        /// Shows progress in the bar panel and serves both clsExcelReader and the checks of this
        /// form. Calls from another thread are sent again to the UI thread with Invoke. The value
        /// is scaled to the bar's Maximum of 10000 and clamped: Counter 250 of Max 1000 gives 250 *
        /// 10000 / 1000 = 2500, a quarter of the bar. An empty message with a zero bar hides the
        /// panel, which is how callers close it with ("", 0, 0).
        /// </summary>
        private void OReader_InProgress(string Message, long Max, long Counter)
        {
            if (this.InvokeRequired)
            {
                Invoke(new clsExcelReader.ReaderInProgress(OReader_InProgress), Message, Max, Counter);
                return;
            }

            this.labelBar.Text = Message;

            if (Max > 0 && Counter > 0)
            {
                // The text shows the message followed by "Counter di Max", for example "Analisi...
                // 250 di 1000".
                this.labelBar.Text = Message + "   " + string.Format("{0} di {1}", Counter.ToString(), Max.ToString());

                // The product is taken in long before dividing, so a small fraction of a large
                // total still gives a non-zero value instead of rounding down to 0.
                int Value = (int)((Counter * this.progressBar.Maximum) / Max);

                if (Value < this.progressBar.Minimum)
                {
                    Value = this.progressBar.Minimum;
                }

                if (Value > this.progressBar.Maximum)
                {
                    Value = this.progressBar.Maximum;
                }

                this.progressBar.Value = Value;
            }
            else
            {
                // With no total or no count yet only the message is shown and the bar starts again
                // from zero.
                progressBar.Value = 0;
            }

            // The panel stays visible while there is either a message or some progress to show.
            if (Message.Trim() == "" && this.progressBar.Value == 0)
            {
                this.panelBar.Visible = false;
            }
            else
            {
                this.panelBar.Visible = true;
            }
        }

        /// <summary>
        /// Reads each file in turn, binds the result once after all of them and runs the full check
        /// with the chosen model. The return value says whether any file was read, whatever the
        /// check finds; Save is left disabled unless the check passes.
        /// </summary>
        private bool ImportazioneFiles(clsModello Modello, string[] Files)
        {
            bool Imported = false;

            this.btnSave.Enabled = false;
            this.dataGridViewDATA.SuspendLayout();
            foreach (string cFile in Files)
            {
                // A failed file does not stop the loop; the files after it are still read.
                if (ImportazioneSingleFile(Modello, cFile))
                {
                    Imported = true;
                }
            }
            // Binding once after the loop, with layout suspended, avoids rebuilding the grid for
            // every file.
            this.dataGridViewDATA.DataSource = XlsTable;
            this.dataGridViewDATA.ResumeLayout();

            this.dataGridViewDATA.ClearSelection();
            // Controllo dei dati
            if (CheckImportedData(Modello))
            {
                this.btnSave.Enabled = true;
            }

            return Imported;
        }

        /// <summary>
        /// Runs the reader's steps in order (Init, IsReady, OpenFile, ReadFile) and stops at the
        /// first that fails; only when ReadFile succeeds does XlsTable take the reader's table. The
        /// current XlsTable is handed to the reader, so the table from one file is passed into the
        /// reader of the next. Exceptions are swallowed and count as a failed file.
        /// </summary>
        private bool ImportazioneSingleFile(clsModello Modello, string FileName)
        {
            bool Imported = false;

            try
            {
                clsExcelReader oReader = new clsExcelReader(FileName, Modello, this.XlsTable);
                // Progress from the reader goes straight to OReader_InProgress, which switches to
                // the UI thread when needed.
                oReader.InProgress += new clsExcelReader.ReaderInProgress(OReader_InProgress);

                if (oReader.Init())
                {
                    if (oReader.IsReady)
                    {
                        if (oReader.OpenFile(FileName))
                        {
                            if (oReader.ReadFile())
                            {
                                this.XlsTable = oReader.Table;
                                Imported = true;
                            }
                        }
                    }
                }

                oReader.Dispose();
            }
            catch (Exception)
            {
            }

            return Imported;
        }

        #region Import Check Data

        /// <summary>
        /// Colours a cell and records a message for its row in _STATUS_CHECK_, one message per line
        /// and without repeating one already present. Example: "Chiave Mancante" followed by a
        /// missing-information message gives "Chiave Mancante\r\ninformazione ... mancante"; adding
        /// "Chiave Mancante" again changes nothing because Contains finds it. Other checks read
        /// this column to see whether a row already has a message.
        /// </summary>
        private void AddMessageCell(DataGridViewCell cell, string message, Color color)
        {
            // The colour is stored as a mark in the row data, and is only painted onto the cell
            // later by AssignColors.
            this.dataGridViewDATA.AddCellColor(cell, color);
            // A null value is turned into an empty string so that the ToString calls below can
            // run.
            if (this.dataGridViewDATA.Rows[cell.RowIndex].Cells["_STATUS_CHECK_"].Value == null)
            {
                this.dataGridViewDATA.Rows[cell.RowIndex].Cells["_STATUS_CHECK_"].Value = "";
            }

            if (this.dataGridViewDATA.Rows[cell.RowIndex].Cells["_STATUS_CHECK_"].Value.ToString().Trim() == "")
            {
                this.dataGridViewDATA.Rows[cell.RowIndex].Cells["_STATUS_CHECK_"].Value = message;
            }
            else
            {
                if (!this.dataGridViewDATA.Rows[cell.RowIndex].Cells["_STATUS_CHECK_"].Value.ToString().Trim().Contains(message))
                {
                    this.dataGridViewDATA.Rows[cell.RowIndex].Cells["_STATUS_CHECK_"].Value += "\r\n" + message;
                }
            }
        }

        /// <summary>
        /// Writes a "0" or "1" flag into _STATUS_ROW_ERROR_, the column the error checkbox filters
        /// on through its Tag. A value other than "0" also shows the filter panel and adds one to
        /// lblERROR.Counter, whose setter makes the checkbox visible; DoEvents repaints it while
        /// the check is still running.
        /// </summary>
        private void AssignStatusError(int RowIndex, string value)
        {
            this.dataGridViewDATA.Rows[RowIndex].Cells["_STATUS_ROW_ERROR_"].Value = value;

            if (value != "0")
            {
                this.pnlFilters.Visible = true;
                this.lblERROR.Counter++;
                Application.DoEvents();
            }
        }

        /// <summary>
        /// Same steps as AssignStatusError for the duplicate flag _STATUS_ROW_DUPL_ and the lblDUPL
        /// counter.
        /// </summary>
        private void AssignStatusDupl(int RowIndex, string value)
        {
            this.dataGridViewDATA.Rows[RowIndex].Cells["_STATUS_ROW_DUPL_"].Value = value;

            if (value != "0")
            {
                this.pnlFilters.Visible = true;
                this.lblDUPL.Counter++;
                Application.DoEvents();
            }
        }

        /// <summary>
        /// Same steps as AssignStatusError for the new-value flag _STATUS_ROW_NEW_ and the lblNEW
        /// counter.
        /// </summary>
        private void AssignStatusNew(int RowIndex, string value)
        {
            this.dataGridViewDATA.Rows[RowIndex].Cells["_STATUS_ROW_NEW_"].Value = value;

            if (value != "0")
            {
                this.pnlFilters.Visible = true;
                this.lblNEW.Counter++;
                Application.DoEvents();
            }
        }

        /// <summary>
        /// Same steps as AssignStatusError for the existing-value flag _STATUS_ROW_UPD_ and the
        /// lblUPDATE counter.
        /// </summary>
        private void AssignStatusUpdate(int RowIndex, string value)
        {
            this.dataGridViewDATA.Rows[RowIndex].Cells["_STATUS_ROW_UPD_"].Value = value;

            if (value != "0")
            {
                this.pnlFilters.Visible = true;
                this.lblUPDATE.Counter++;
                Application.DoEvents();
            }
        }

        /// <summary>
        /// Runs every check on the bound table and returns whether saving may go ahead, also
        /// setting btnSave to that result. Modello is the model just imported with, or null for a
        /// re-check, which then uses the last model in ModelsUsed. The steps run in order: reset
        /// status columns and caches, collect key items, flag empty keys and mandatory values, flag
        /// duplicate keys, mark rows whose key exists in the database, then AnalisiSingoliValori. A
        /// missing key or mandatory value, refused duplicates, no keys or no model make the result
        /// false.
        /// </summary>
        private bool CheckImportedData(clsModello Modello)
        {
            this.btnSave.Enabled = false;
            this.pnlFilters.Visible = true;

            // The checkboxes are hidden here and come back one by one as their counters become
            // positive during the passes below.
            foreach (Control oControl in this.pnlFilterInside.Controls)
            {
                oControl.Visible = false;
            }

            // Controllo:
            // 1) Chiave mancante
            // 2) Chiave duplicata

            bool conditionOK = true;

            // The progress panel shows from here; the call with ("", 0, 0) at the end of the
            // method hides it again.
            this.OReader_InProgress("Analisi...", 0, 0);
            this.dataGridViewDATA.ClearSelection();
            // The bound table is the one checked, so on a re-check with a filter active only the
            // rows of the filtered copy are examined.
            DataTable oTable = (DataTable)this.dataGridViewDATA.DataSource;

            // Lookup results and queries are dropped so that a new check preloads the current
            // database again.
            BufferChekNews = new Dictionary<string, Dictionary<object, int>>();
            BufferCheckNewsQueries.Clear();
            BufferCheckNewsParams.Clear();
            // True makes the next rebinding clear the grid's colour list; AnalisiSingoliValori
            // sets it back to false before painting the colours it collected.
            this.dataGridViewDATA.ResetCellColors = true;
            // Constraints from the previous run are dropped so that setting Unique again in the
            // duplicate pass re-tests the current values.
            foreach (clsDataColumn oCol in oTable.Columns)
            {
                oCol.Unique = false;
            }

            // Every row starts clean: key cells lose their colour, messages and colour marks are
            // emptied and the four flags return to "0", so a re-check does not inherit earlier
            // findings.
            foreach (DataGridViewRow oRow in dataGridViewDATA.Rows)
            {
                foreach (clsItemModello oItem in this.Keys)
                {
                    oRow.Cells[oItem.CodiceInformazione].Style.BackColor = this.dataGridViewDATA.RowTemplate.DefaultCellStyle.BackColor;
                }

                oRow.Cells["_STATUS_ROW_"].Value = "";
                oRow.Cells["_STATUS_CHECK_"].Value = "";
                oRow.Cells["_CELLS_COLORS_"].Value = "";
                oRow.Cells["_STATUS_ROW_ERROR_"].Value = "0";
                oRow.Cells["_STATUS_ROW_DUPL_"].Value = "0";
                oRow.Cells["_STATUS_ROW_NEW_"].Value = "0";
                oRow.Cells["_STATUS_ROW_UPD_"].Value = "0";
            }
            // Grid columns are matched to table columns by DataPropertyName and take their
            // visibility and header text from the column's model item.
            foreach (DataGridViewColumn oColV in this.dataGridViewDATA.Columns)
            {
                foreach (clsDataColumn oCol in oTable.Columns)
                {
                    if (oCol.ColumnName == oColV.DataPropertyName)
                    {
                        oColV.Visible = oCol.Visible;
                        oColV.HeaderText = oCol.Item.NomeInformazione;
                        break;
                    }
                }
            }

            // Lets the cleared grid repaint before the long passes start.
            Application.DoEvents();
            // A model not seen before (compared by IdModello) is recorded and its key items are
            // added to Keys, skipping codes already there; a model already used adds nothing.
            if (Modello != null)
            {
                bool Exist = false;
                foreach (clsModello oModel in ModelsUsed)
                {
                    if (oModel.IdModello == Modello.IdModello)
                    {
                        Exist = true;
                        break;
                    }
                }

                if (!Exist)
                {
                    ModelsUsed.Add(Modello);

                    foreach (clsItemModello oItem in Modello.Items)
                    {
                        if (oItem.Chiave)
                        {
                            bool ExistKey = false;
                            foreach (clsItemModello oItemChiave in Keys)
                            {
                                if (oItemChiave.CodiceInformazione == oItem.CodiceInformazione)
                                {
                                    ExistKey = true;
                                    break;
                                }
                            }

                            if (!ExistKey)
                            {
                                Keys.Add(oItem);
                            }
                        }
                    }
                }
            }
            else
            {
                // A re-check passes null and falls back to the most recently added model; with
                // none recorded the check cannot pass.
                if (ModelsUsed.Count > 0)
                {
                    Modello = ModelsUsed[ModelsUsed.Count - 1];
                }
                else
                {
                    conditionOK = false;
                }
            }

            int RowsCounter = 0;
            // Without any key the per-row key tests are skipped and the result is false.
            if (Keys.Count > 0 & conditionOK)
            {
                // RowsCounter - 1 is used as the grid row index of the current DataTable row,
                // which relies on the grid showing the table rows in table order.
                foreach (DataRow oRow in oTable.Rows)
                {
                    RowsCounter++;

                    foreach (clsDataColumn oCol in oTable.Columns)
                    {
                        foreach (clsItemModello oItemKey in Keys)
                        {
                            if (oItemKey.CodiceInformazione == oCol.Item.CodiceInformazione)
                            {
                                // A key column with an empty value gets the error colour and
                                // message, and the row is flagged as an error; DBNull also gives
                                // an empty string through ToString.
                                if (oRow.ItemArray[oCol.Ordinal].ToString() == "")
                                {
                                    conditionOK = false;

                                    AddMessageCell(this.dataGridViewDATA.Rows[RowsCounter - 1].Cells[oItemKey.CodiceInformazione], "Chiave Mancante", this.lblERROR.BackColor);
                                    AssignStatusError(RowsCounter - 1, "1");
                                }
                            }
                        }

                        // Mandatory values are tested only while the row has no message yet, so
                        // once any message is on the row its remaining columns skip this test.
                        if (this.dataGridViewDATA.Rows[RowsCounter - 1].Cells["_STATUS_CHECK_"].Value.ToString().Trim() == "")
                        {
                            foreach (clsItemModello oItemKey in Modello.Items)
                            {
                                if (oItemKey.CodiceInformazione == oCol.Item.CodiceInformazione)
                                {
                                    // The list of mandatory codes comes from clsImportazione, and
                                    // only items of the model in use are looked at.
                                    if (clsImportazione.GetListaInformazioniObbligatorie().Contains(oItemKey.CodiceInformazione))
                                    {
                                        if (oRow.ItemArray[oCol.Ordinal].ToString() == "")
                                        {
                                            conditionOK = false;

                                            AddMessageCell(this.dataGridViewDATA.Rows[RowsCounter - 1].Cells[oItemKey.CodiceInformazione], string.Format("informazione {0} mancante", oItemKey.NomeInformazione), this.lblERROR.BackColor);
                                            AssignStatusError(RowsCounter - 1, "1");
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
            }
            else
            {
                conditionOK = false;
            }

            // Duplicati
            List<clsItemModello> ItemWithDupl = new List<clsItemModello>();
            // Turning on Unique for a DataColumn throws when the column already holds equal
            // values, so a failed assignment is how a key column with duplicates is found; key
            // columns without duplicates keep the constraint.
            foreach (clsDataColumn oCol in oTable.Columns)
            {
                foreach (clsItemModello oItemKey in this.Keys)
                {
                    if (oItemKey.CodiceInformazione == oCol.Item.CodiceInformazione)
                    {
                        try
                        {
                            // Controllo duplicati assoluti
                            oCol.Unique = true;
                            break;
                        }
                        catch (Exception)
                        {
                            // eliminazione riscontrati duplicati assoluti
                            ItemWithDupl.Add(oItemKey);
                            break;
                        }
                    }
                }
            }

            RowsCounter = 0;
            if (ItemWithDupl.Count > 0)
            {
                // The user is asked only when nothing has failed so far, and the answer becomes
                // the result, so No blocks saving. Duplicate rows are marked below in either case.
                if (conditionOK)
                {
                    // Messaggio di avviso e possibilità di accettare la condizione
                    conditionOK = System.Windows.Forms.MessageBox.Show("Trovati Codici duplicati. Accettare come valida questa condizione ?", "Avviso", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question) == DialogResult.Yes;
                }


                // Logica correlazioni multiple simultanee
                Dictionary<string, List<object>> DuplicatedValues = new Dictionary<string, List<object>>();

                // The progress bar starts at zero of the row count and is advanced once per row in
                // the loop below.
                this.OReader_InProgress("Analisi duplicati file...", oTable.Rows.Count, 0);
                Application.DoEvents();

                // One list per duplicated key code, created before the row loop so every code has
                // an entry.
                foreach (clsItemModello item in ItemWithDupl)
                {
                    if (!DuplicatedValues.ContainsKey(item.CodiceInformazione))
                    {
                        DuplicatedValues.Add(item.CodiceInformazione, new List<object>());
                    }
                }

                foreach (DataRow oRow in oTable.Rows)
                {
                    RowsCounter++;

                    this.OReader_InProgress("Analisi duplicati file...", oTable.Rows.Count, RowsCounter);

                    // The comparison uses the row's values from index 3, leaving out the last
                    // four: Length - 7 values copied from index 3. With 20 columns that is 13
                    // values, indexes 3 to 15.
                    object[] aValueCheck = new object[oRow.ItemArray.Length - 7];

                    Array.Copy(oRow.ItemArray, 3, aValueCheck, 0, aValueCheck.Length);

                    bool HasEqualValues = true;
                    foreach (clsItemModello item in ItemWithDupl)
                    {
                        if (!DuplicatedValues.ContainsKey(item.CodiceInformazione))
                        {
                            if (DuplicatedValues[item.CodiceInformazione].Contains(oRow[item.CodiceInformazione].ToString()))
                            {
                                HasEqualValues = false;

                                AddMessageCell(this.dataGridViewDATA.Rows[RowsCounter - 1].Cells[item.CodiceInformazione], string.Format("Chiave duplicata", item.NomeInformazione), this.lblDUPL.BackColor);
                                AssignStatusDupl(RowsCounter - 1, "1");
                                break;
                            }
                        }
                    }

                    if (HasEqualValues)
                    {
                        bool exitForeach = false;
                        // Scans the other rows, told apart by _NUMBER_ROW_, for one that differs
                        // in at least one compared value but has the same text in a duplicated key
                        // column. Example: two rows with code X and prices 1 and 2 differ, share
                        // the key and are each flagged when they are the outer row; two rows equal
                        // in every compared value are not flagged against each other. The scan
                        // stops at the first such partner.
                        foreach (DataRow oRow2 in oTable.Rows)
                        {
                            if (!oRow2["_NUMBER_ROW_"].Equals(oRow["_NUMBER_ROW_"]))
                            {
                                object[] aValueRow2Check = new object[oRow2.ItemArray.Length - 7];
                                Array.Copy(oRow2.ItemArray, 3, aValueRow2Check, 0, aValueRow2Check.Length);

                                int NumberOfEquals = 0;
                                for (int iCol = 0; iCol < aValueCheck.Length; iCol++)
                                {
                                    // Equals on the boxed values; DBNull.Value equals itself, so
                                    // two empty cells count as equal.
                                    if (aValueCheck[iCol].Equals(aValueRow2Check[iCol]))
                                    {
                                        NumberOfEquals++;
                                    }
                                }

                                if (NumberOfEquals < aValueCheck.Length)
                                {
                                    foreach (clsItemModello item in ItemWithDupl)
                                    {
                                        if (oRow[item.CodiceInformazione].ToString() == oRow2[item.CodiceInformazione].ToString())
                                        {
                                            // The value is also remembered in the code's list of
                                            // duplicated values.
                                            DuplicatedValues[item.CodiceInformazione].Add(oRow[item.CodiceInformazione].ToString());

                                            AddMessageCell(this.dataGridViewDATA.Rows[RowsCounter - 1].Cells[item.CodiceInformazione], string.Format("Chiave duplicata", item.NomeInformazione), this.lblDUPL.BackColor);
                                            AssignStatusDupl(RowsCounter - 1, "1");

                                            exitForeach = true;
                                        }
                                    }
                                }
                            }

                            if (exitForeach)
                            {
                                break;
                            }
                        }
                    }
                }
            }

            // Controllo Nuovi -> aggiornamenti
            RowsCounter = 0;
            // Loads every article whose ARTICOLI row has IDSTATO = 0 from V_RICERCA_ARTICOLI, with
            // fixed columns plus one per property listed in NOMI_PROPRIETA_ARTICOLI. The aliases
            // CATEGORIA_DESCR, ARTICOLO_DESCR and ARTICOLO_BAR_CODE give the result the same
            // column names as the information codes, because the loop below reads each article by
            // the key's CodiceInformazione; a key code missing from this list makes that read
            // fail.
            if (Keys.Count > 0)
            {
                this.OReader_InProgress("Confronto con database...", 0, 0);
                Application.DoEvents();

                // Controllare se esiste nel Database
                DataTable oTableDataModelWithKeys = null;

                StringBuilder sbQuery = new StringBuilder();

                sbQuery.Append("SELECT DISTINCT");
                sbQuery.Append(" V_RICERCA_ARTICOLI.IDARTICOLO,");
                sbQuery.Append(" V_RICERCA_ARTICOLI.CODICE,");
                sbQuery.Append(" V_RICERCA_ARTICOLI.CATEGORIA AS CATEGORIA_DESCR,");
                sbQuery.Append(" V_RICERCA_ARTICOLI.DESCRIZIONE AS ARTICOLO_DESCR,");
                sbQuery.Append(" V_RICERCA_ARTICOLI.BAR_CODE AS ARTICOLO_BAR_CODE,");
                sbQuery.Append(" V_RICERCA_ARTICOLI.CODICE_FORNITORE, V_RICERCA_ARTICOLI.BAR_CODE_FORNITORE, V_RICERCA_ARTICOLI.CODICE_CATALOGO");
                // Property columns are appended in IDPROPRIETA order, and each NOME_COLONNA is
                // inserted into the statement as a column of the view.
                foreach (DataRow rPropArticolo in clsImportazione.Connection.ExecuteQuery("SELECT NOME_COLONNA FROM NOMI_PROPRIETA_ARTICOLI ORDER BY IDPROPRIETA").Rows)
                {
                    sbQuery.Append(string.Format(", V_RICERCA_ARTICOLI.{0}", rPropArticolo["NOME_COLONNA"].ToString()));
                }
                sbQuery.Append(" FROM V_RICERCA_ARTICOLI WHERE EXISTS (SELECT NULL FROM ARTICOLI WHERE IDARTICOLO = V_RICERCA_ARTICOLI.IDARTICOLO AND IDSTATO = 0)");

                this.OReader_InProgress("Analisi duplicati database...", 0, 0);
                Application.DoEvents();
                oTableDataModelWithKeys = clsImportazione.Connection.ExecuteQuery(sbQuery.ToString());
                // No articles, or a null result, skips the comparison, and no row is marked as
                // existing.
                if (oTableDataModelWithKeys != null && oTableDataModelWithKeys.Rows.Count > 0)
                {
                    int RowsCounter2 = 0;
                    // For each database article every file row is compared on every key, so the
                    // work grows with database rows times file rows times keys. A key whose text
                    // equals the article's marks that file row as an update of an existing
                    // product.
                    foreach (DataRow rArticolo in oTableDataModelWithKeys.Rows)
                    {
                        RowsCounter2++;

                        this.OReader_InProgress("Confronto con database...", oTableDataModelWithKeys.Rows.Count, RowsCounter2);

                        RowsCounter = 0;
                        bool Rowexist = false;
                        foreach (DataRow oRow in oTable.Rows)
                        {
                            RowsCounter++;
                            foreach (clsItemModello oItemKey in Keys)
                            {
                                if (rArticolo[oItemKey.CodiceInformazione].ToString() == oRow[oItemKey.CodiceInformazione].ToString())
                                {
                                    Rowexist = true;

                                    // A cell already coloured by an earlier finding keeps its
                                    // colour and only gains the message; otherwise it takes the
                                    // UPDATE checkbox colour.
                                    if (this.dataGridViewDATA.ExistCellColor(this.dataGridViewDATA.Rows[RowsCounter - 1].Cells[oItemKey.CodiceInformazione]))
                                    {
                                        AddMessageCell(this.dataGridViewDATA.Rows[RowsCounter - 1].Cells[oItemKey.CodiceInformazione], string.Format("Modifica prodotto esistente", oItemKey.NomeInformazione), this.dataGridViewDATA.GetCellColor(this.dataGridViewDATA.Rows[RowsCounter - 1].Cells[oItemKey.CodiceInformazione]));
                                    }
                                    else
                                    {
                                        AddMessageCell(this.dataGridViewDATA.Rows[RowsCounter - 1].Cells[oItemKey.CodiceInformazione], string.Format("Modifica prodotto esistente", oItemKey.NomeInformazione), this.lblUPDATE.BackColor);
                                    }

                                    AssignStatusUpdate(RowsCounter - 1, "1");
                                }
                            }
                        }

                        if (!Rowexist)
                        {
                            if (this.dataGridViewDATA.Rows[RowsCounter - 1].Cells["_STATUS_CHECK_"].Value.ToString().Trim() == "")
                            {
                                foreach (clsItemModello oItemKey in Keys)
                                {
                                    if (!this.dataGridViewDATA.ExistCellColor(this.dataGridViewDATA.Rows[RowsCounter - 1].Cells[oItemKey.CodiceInformazione]))
                                    {
                                        AddMessageCell(this.dataGridViewDATA.Rows[RowsCounter - 1].Cells[oItemKey.CodiceInformazione], string.Format("Modifica prodotto esistente", oItemKey.NomeInformazione), this.lblNEW.BackColor);
                                        AssignStatusUpdate(RowsCounter - 1, "1");
                                    }
                                }
                            }
                        }
                    }
                }
            }

            // AnalisiSingoliValori runs in both cases so its messages and colours appear, but its
            // result only counts when nothing failed before.
            if (!conditionOK)
            {
                AnalisiSingoliValori();
            }
            else
            {
                conditionOK = AnalisiSingoliValori();
            }

            // Messages sit one per line in _STATUS_CHECK_, so that column wraps and rows grow to
            // fit. Sizing rows and columns over all cells can take long on a large table, so the
            // progress panel shows Refresh... while it runs.
            this.dataGridViewDATA.Columns["_STATUS_CHECK_"].DefaultCellStyle.WrapMode = DataGridViewTriState.True;
            this.dataGridViewDATA.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells;
            this.OReader_InProgress("Refresh...", 1, 1);
            Application.DoEvents();
            this.dataGridViewDATA.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells;
            this.dataGridViewDATA.Refresh();
            Application.DoEvents();

            // The button follows the final result; SaveData writes XlsTable.
            this.btnSave.Enabled = conditionOK;
            this.OReader_InProgress("", 0, 0);
            Application.DoEvents();
            return conditionOK;
        }

        /// <summary>
        /// Checks single values against the database and for format. For each row and each item of
        /// the first used model that is mapped to a column (Colonna &gt; 0), listed in
        /// CodiciInformazioni and present in the table, CheckNews returns 1 for a value absent from
        /// the database, 2 for one present and 0 when no lookup exists; 1 and 2 colour the cell
        /// with the NEW or UPDATE colour and set the matching flag. Non-empty values then get
        /// format checks.
        /// </summary>
        private bool AnalisiSingoliValori()
        {
            bool conditionOK = true;
            DateTime TimeStart = DateTime.Now;

            int RowsCounter = 0;
            // The bound table is examined, so RowsCounter - 1 is again the grid row of the current
            // table row.
            DataTable oTableDataModel = (DataTable)this.dataGridViewDATA.DataSource;

            // Prime query di analisi colonne 
            try
            {
                string cQueryTMP = "";
                clsParameters oParamsTmp = null;

                // Called with an empty code only to build the lookup queries and preload the
                // caches, once per check; the empty code has no query, so the null values array is
                // never indexed.
                GetBufferCheckNewsQuery("", out cQueryTMP, out oParamsTmp, null);
            }
            catch (Exception)
            {
                // Rethrown unchanged, so a failing preload ends this method before any row is
                // checked.
                throw;
            }

            try
            {
                // Codes that get a database comparison; the property column names from
                // GetListaProprietaArticolo are appended below.
                List<string> CodiciInformazioni = new List<string>();
                CodiciInformazioni.Add("CATEGORIA_DESCR");
                CodiciInformazioni.Add("PERC_IVA");
                CodiciInformazioni.Add("ARTICOLO_UDM");
                CodiciInformazioni.Add("ARTICOLO_BAR_CODE");
                CodiciInformazioni.Add("QTA_CONFEZIONE");
                CodiciInformazioni.Add("GIACENZA_ABILITATA");
                CodiciInformazioni.Add("CATEGORIA_SUPER_PARENT");
                CodiciInformazioni.Add("CATEGORIA_COD_EXTERN");
                CodiciInformazioni.Add("CATEGORIA_PARENT");
                CodiciInformazioni.Add("ARTICOLO_FORN_DESCR");
                CodiciInformazioni.Add("ARTICOLO_FORN_CODART");
                CodiciInformazioni.Add("ARTICOLO_FORN_BARCOD");
                CodiciInformazioni.Add("ARTICOLO_FORN_CODCAT");
                CodiciInformazioni.Add("ARTICOLO_PREZZO_ACQ");
                CodiciInformazioni.Add("ARTICOLO_PREZZO_ACQ_CONF");
                CodiciInformazioni.Add("ARTICOLO_SCONTO_ACQ");
                CodiciInformazioni.Add("ARTICOLO_PREZZO_VEN");
                CodiciInformazioni.Add("ARTICOLO_PREZZO_VEN_CONF");
                CodiciInformazioni.Add("ARTICOLO_QTAUNI_VEN");
                CodiciInformazioni.Add("ARTICOLO_SCONTO_VEN");

                // Whether each optional column is in the imported table. Several branches need
                // more than one column, such as a supplier price needing both the bar code and the
                // supplier.
                bool ColumExist_PERC_IVA = clsImportazione.CheckExistColumnInTable("PERC_IVA", this.XlsTable);
                bool ColumExist_ARTICOLO_UDM = clsImportazione.CheckExistColumnInTable("ARTICOLO_UDM", this.XlsTable);
                bool ColumExist_ARTICOLO_BAR_CODE = clsImportazione.CheckExistColumnInTable("ARTICOLO_BAR_CODE", this.XlsTable);
                bool ColumExist_QTA_CONFEZIONE = clsImportazione.CheckExistColumnInTable("QTA_CONFEZIONE", this.XlsTable);
                bool ColumExist_GIACENZA_ABILITATA = clsImportazione.CheckExistColumnInTable("GIACENZA_ABILITATA", this.XlsTable);
                bool ColumExist_CATEGORIA_SUPER_PARENT = clsImportazione.CheckExistColumnInTable("CATEGORIA_SUPER_PARENT", this.XlsTable);
                bool ColumExist_CATEGORIA_COD_EXTERN = ColumExist_CATEGORIA_SUPER_PARENT && clsImportazione.CheckExistColumnInTable("CATEGORIA_COD_EXTERN", this.XlsTable);
                bool ColumExist_CATEGORIA_PARENT = clsImportazione.CheckExistColumnInTable("CATEGORIA_PARENT", this.XlsTable);
                bool ColumExist_ARTICOLO_FORN_DESCR = clsImportazione.CheckExistColumnInTable("ARTICOLO_FORN_DESCR", this.XlsTable);
                bool ColumExist_ARTICOLO_FORN_CODART = clsImportazione.CheckExistColumnInTable("ARTICOLO_FORN_CODART", this.XlsTable);
                bool ColumExist_ARTICOLO_FORN_BARCOD = clsImportazione.CheckExistColumnInTable("ARTICOLO_FORN_BARCOD", this.XlsTable);
                bool ColumExist_ARTICOLO_FORN_CODCAT = clsImportazione.CheckExistColumnInTable("ARTICOLO_FORN_CODCAT", this.XlsTable);
                bool ColumExist_ARTICOLO_PREZZO_ACQ = clsImportazione.CheckExistColumnInTable("ARTICOLO_PREZZO_ACQ", this.XlsTable);
                bool ColumExist_ARTICOLO_PREZZO_ACQ_CONF = clsImportazione.CheckExistColumnInTable("ARTICOLO_PREZZO_ACQ_CONF", this.XlsTable);
                bool ColumExist_ARTICOLO_SCONTO_ACQ = clsImportazione.CheckExistColumnInTable("ARTICOLO_SCONTO_ACQ", this.XlsTable);
                bool ColumExist_ARTICOLO_PREZZO_VEN = clsImportazione.CheckExistColumnInTable("ARTICOLO_PREZZO_VEN", this.XlsTable);
                bool ColumExist_ARTICOLO_PREZZO_VEN_CONF = clsImportazione.CheckExistColumnInTable("ARTICOLO_PREZZO_VEN_CONF", this.XlsTable);
                bool ColumExist_ARTICOLO_QTAUNI_VEN = clsImportazione.CheckExistColumnInTable("ARTICOLO_QTAUNI_VEN", this.XlsTable);
                bool ColumExist_ARTICOLO_SCONTO_VEN = clsImportazione.CheckExistColumnInTable("ARTICOLO_SCONTO_VEN", this.XlsTable);

                bool Date_PERC_IVA = clsImportazione.CheckExistColumnInTable("PERC_IVA", this.XlsTable);
                
                // VAT rate put into price lookups when the file has no PERC_IVA column.
                clsIva oIvaPred = clsImportazione.GetIva(-1, clsImportazione.Connection);

                List<string> cListaProprietaArticolo = clsImportazione.GetListaProprietaArticolo(clsImportazione.Connection);
                
                foreach (string codInfo in cListaProprietaArticolo)
                {
                    CodiciInformazioni.Add(codInfo);
                }

                Color oColorERR = this.lblERROR.BackColor;

                RowsCounter = 0;

                // Progress starts at zero of the row count and advances once per row.
                this.OReader_InProgress("Analisi singoli valori...", oTableDataModel.Rows.Count, RowsCounter);

                foreach (DataRow oRow in oTableDataModel.Rows)
                {
                    RowsCounter++;
                    this.OReader_InProgress("Analisi singoli valori...", oTableDataModel.Rows.Count, RowsCounter);

                    // Items of the first model in ModelsUsed are used; Colonna > 0 selects those
                    // mapped to a file column.
                    foreach (clsItemModello oItemMdl in ModelsUsed[0].Items)
                    {
                        if (oItemMdl.Colonna > 0)
                        {
                            if (CodiciInformazioni.Contains(oItemMdl.CodiceInformazione))
                            {
                                if (clsImportazione.CheckExistColumnInTable(oItemMdl.CodiceInformazione, oTableDataModel))
                                {
                                    int New = 0;
                                    // Category levels are looked up together: a parent is keyed by
                                    // the super-parent and parent texts joined, a category by all
                                    // three, in the same order as the NVL(...)||NVL(...) keys
                                    // preloaded in GetBufferCheckNewsQuery. Example: super-parent
                                    // A, parent B and category C give the key ABC.
                                    if (oItemMdl.CodiceInformazione == "CATEGORIA_PARENT" && clsImportazione.CheckExistColumnInTable("CATEGORIA_SUPER_PARENT", oTableDataModel))
                                    {
                                        New = CheckNews(oItemMdl.CodiceInformazione, new object[] { oRow["CATEGORIA_SUPER_PARENT"], oRow[oItemMdl.CodiceInformazione] });
                                    }
                                    else if (oItemMdl.CodiceInformazione == "CATEGORIA_DESCR" && clsImportazione.CheckExistColumnInTable("CATEGORIA_SUPER_PARENT", oTableDataModel) && clsImportazione.CheckExistColumnInTable("CATEGORIA_PARENT", oTableDataModel))
                                    {
                                        New = CheckNews(oItemMdl.CodiceInformazione, new object[] { oRow["CATEGORIA_SUPER_PARENT"], oRow["CATEGORIA_PARENT"], oRow[oItemMdl.CodiceInformazione] });
                                    }
                                    else if (oItemMdl.CodiceInformazione == "ARTICOLO_PREZZO_ACQ" && clsImportazione.CheckExistColumnInTable(oItemMdl.CodiceInformazione, oTableDataModel) && ColumExist_ARTICOLO_BAR_CODE && ColumExist_ARTICOLO_FORN_DESCR)
                                    {
                                        // With a discount column the purchase price is compared in
                                        // the ARTICOLO_SCONTO_ACQ branch together with the
                                        // discount, so New stays 0 here.
                                        if (ColumExist_ARTICOLO_SCONTO_ACQ)
                                        {
                                            New = 0;
                                        }
                                        else
                                        {
                                            decimal Sconto1 = 0;
                                            decimal PercIVA = 0;
                                            // A price that does not parse (with the current
                                            // culture) leaves New at 0; the format check further
                                            // down reports it.
                                            if (decimal.TryParse(oRow[oItemMdl.CodiceInformazione].ToString(), out Sconto1))
                                            {
                                                // A file VAT that does not parse also leaves New at
                                                // 0; without a PERC_IVA column the default rate is
                                                // taken.
                                                if (!ColumExist_PERC_IVA || (ColumExist_PERC_IVA && decimal.TryParse(oRow["PERC_IVA"].ToString(), out PercIVA)))
                                                {
                                                    if (!ColumExist_PERC_IVA)
                                                    {
                                                        PercIVA = oIvaPred.Perc;
                                                    }

                                                    // A supplier unknown to the database (CheckNews 1)
                                                    // makes the price new without a lookup. Otherwise
                                                    // the key is bar code, supplier, price and VAT
                                                    // joined as text, compared with the preloaded
                                                    // BAR_CODE||DESCR||IMPONIBILE||PERC keys.
                                                    if (CheckNews("ARTICOLO_FORN_DESCR", oRow["ARTICOLO_FORN_DESCR"]) != 1)
                                                    {
                                                        New = CheckNews("ARTICOLO_PREZZO_ACQ", new object[]{oRow["ARTICOLO_BAR_CODE"].ToString(), oRow["ARTICOLO_FORN_DESCR"].ToString(), Sconto1, PercIVA});
                                                    }
                                                    else
                                                    {
                                                        New = 1;
                                                    }
                                                }
                                            }
                                        }
                                    }
                                    else if (oItemMdl.CodiceInformazione == "ARTICOLO_PREZZO_ACQ_CONF" && clsImportazione.CheckExistColumnInTable(oItemMdl.CodiceInformazione, oTableDataModel) && ColumExist_ARTICOLO_BAR_CODE && ColumExist_ARTICOLO_FORN_DESCR)
                                    {
                                        if (ColumExist_ARTICOLO_SCONTO_ACQ)
                                        {
                                            New = 0;
                                        }
                                        else
                                        {
                                            decimal Sconto1 = 0;
                                            decimal Sconto2 = 1;
                                            decimal PercIVA = 0;

                                            if (decimal.TryParse(oRow[oItemMdl.CodiceInformazione].ToString(), out Sconto1))
                                            {
                                                if (!ColumExist_PERC_IVA || (ColumExist_PERC_IVA && decimal.TryParse(oRow["PERC_IVA"].ToString(), out PercIVA)))
                                                {
                                                    // A pack price is turned into a unit price before
                                                    // the lookup: 12 for a pack of 6 gives 2. A missing,
                                                    // unparsable, zero or negative pack quantity counts
                                                    // as 1.
                                                    if (ColumExist_QTA_CONFEZIONE && decimal.TryParse(oRow["QTA_CONFEZIONE"].ToString(), out Sconto2))
                                                    {
                                                        if (Sconto2 <= 0)
                                                        {
                                                            Sconto2 = 1;
                                                        }
                                                    }
                                                    else
                                                    {
                                                        Sconto2 = 1;
                                                    }

                                                    Sconto1 = Sconto1 / Sconto2;

                                                    if (!ColumExist_PERC_IVA)
                                                    {
                                                        PercIVA = oIvaPred.Perc;
                                                    }

                                                    if (CheckNews("ARTICOLO_FORN_DESCR", oRow["ARTICOLO_FORN_DESCR"]) != 1)
                                                    {
                                                        // The unit price is looked up in the same cache as a
                                                        // plain purchase price.
                                                        New = CheckNews("ARTICOLO_PREZZO_ACQ", new object[]{oRow["ARTICOLO_BAR_CODE"].ToString(), oRow["ARTICOLO_FORN_DESCR"].ToString(), Sconto1, PercIVA});
                                                    }
                                                    else
                                                    {
                                                        New = 1;
                                                    }
                                                }
                                            }
                                        }
                                    }
                                    else if (oItemMdl.CodiceInformazione == "ARTICOLO_SCONTO_ACQ" && clsImportazione.CheckExistColumnInTable(oItemMdl.CodiceInformazione, oTableDataModel) && ColumExist_ARTICOLO_BAR_CODE && ColumExist_ARTICOLO_FORN_DESCR && (ColumExist_ARTICOLO_PREZZO_ACQ || ColumExist_ARTICOLO_PREZZO_ACQ_CONF))
                                    {
                                        // The discount goes with ARTICOLO_PREZZO_ACQ when that
                                        // column exists, otherwise with the pack price.
                                        string cColResource = (clsImportazione.CheckExistColumnInTable("ARTICOLO_PREZZO_ACQ", oTableDataModel) ? "ARTICOLO_PREZZO_ACQ" : "ARTICOLO_PREZZO_ACQ_CONF");

                                        decimal PercDiscount = 0;
                                        decimal Sconto1 = 0;
                                        decimal Sconto2 = 1;
                                        decimal PercIVA = 0;

                                        if (decimal.TryParse(oRow[cColResource].ToString(), out Sconto1))
                                        {
                                            // A discount that does not parse skips the lookup; the
                                            // format check reports it.
                                            if (decimal.TryParse(oRow["ARTICOLO_SCONTO_ACQ"].ToString(), out PercDiscount))
                                            {
                                                if (!ColumExist_PERC_IVA || (ColumExist_PERC_IVA && decimal.TryParse(oRow["PERC_IVA"].ToString(), out PercIVA)))
                                                {
                                                    if (ColumExist_ARTICOLO_PREZZO_ACQ_CONF)
                                                    {
                                                        if (ColumExist_QTA_CONFEZIONE && decimal.TryParse(oRow["QTA_CONFEZIONE"].ToString(), out Sconto2))
                                                        {
                                                            if (Sconto2 <= 0)
                                                            {
                                                                Sconto2 = 1;
                                                            }
                                                        }
                                                        else
                                                        {
                                                            Sconto2 = 1;
                                                        }

                                                        Sconto1 = Sconto1 / Sconto2;
                                                    }

                                                    if (!ColumExist_PERC_IVA)
                                                    {
                                                        PercIVA = oIvaPred.Perc;
                                                    }

                                                    if (CheckNews("ARTICOLO_FORN_DESCR", oRow["ARTICOLO_FORN_DESCR"]) != 1)
                                                    {
                                                        // Discounted prices have their own lookup, with the
                                                        // discount percentage as the fifth value.
                                                        New = CheckNews("ARTICOLO_PREZZO_ACQ_SCONTATO", new object[] { oRow["ARTICOLO_BAR_CODE"].ToString(), oRow["ARTICOLO_FORN_DESCR"].ToString(), Sconto1, PercIVA, PercDiscount });
                                                    }
                                                    else
                                                    {
                                                        New = 1;
                                                    }

                                                    // This branch colours both the discount and the
                                                    // price cell and sets the flag itself; New is set
                                                    // back to 0 so the common colouring below does not
                                                    // run again for this item.
                                                    if (New > 0)
                                                    {
                                                        if (!this.dataGridViewDATA.ExistCellColor(this.dataGridViewDATA.Rows[RowsCounter - 1].Cells[oItemMdl.CodiceInformazione]))
                                                        {
                                                            this.dataGridViewDATA.AddCellColor(this.dataGridViewDATA.Rows[RowsCounter - 1].Cells[oItemMdl.CodiceInformazione], New == 1 ? this.lblNEW.BackColor : this.lblUPDATE.BackColor);
                                                            this.dataGridViewDATA.AddCellColor(this.dataGridViewDATA.Rows[RowsCounter - 1].Cells[cColResource], New == 1 ? this.lblNEW.BackColor : this.lblUPDATE.BackColor);
                                                        }

                                                        if (New == 1)
                                                        {
                                                            AssignStatusNew(RowsCounter - 1, "1");
                                                        }
                                                        else if (New == 2)
                                                        {
                                                            AssignStatusUpdate(RowsCounter - 1, "1");
                                                        }

                                                        New = 0;
                                                    }
                                                }
                                            }
                                        }
                                    }
                                    else if (oItemMdl.CodiceInformazione == "ARTICOLO_FORN_CODART" && clsImportazione.CheckExistColumnInTable(oItemMdl.CodiceInformazione, oTableDataModel) && ColumExist_ARTICOLO_BAR_CODE && ColumExist_ARTICOLO_FORN_DESCR)
                                    {
                                        // Supplier code, catalogue code and supplier bar code are
                                        // keyed by article bar code, supplier and the value; an
                                        // unknown supplier makes them new without a lookup.
                                        if (CheckNews("ARTICOLO_FORN_DESCR", oRow["ARTICOLO_FORN_DESCR"]) != 1)
                                        {
                                            New = CheckNews(oItemMdl.CodiceInformazione, new object[] { oRow["ARTICOLO_BAR_CODE"].ToString(), oRow["ARTICOLO_FORN_DESCR"].ToString(), oRow[oItemMdl.CodiceInformazione].ToString() });
                                        }
                                        else
                                        {
                                            New = 1;
                                        }
                                    }
                                    else if (oItemMdl.CodiceInformazione == "ARTICOLO_FORN_BARCOD" && clsImportazione.CheckExistColumnInTable(oItemMdl.CodiceInformazione, oTableDataModel) && ColumExist_ARTICOLO_BAR_CODE && ColumExist_ARTICOLO_FORN_DESCR)
                                    {
                                        if (CheckNews("ARTICOLO_FORN_DESCR", oRow["ARTICOLO_FORN_DESCR"]) != 1)
                                        {
                                            New = CheckNews(oItemMdl.CodiceInformazione, new object[] { oRow["ARTICOLO_BAR_CODE"].ToString(), oRow["ARTICOLO_FORN_DESCR"].ToString(), oRow[oItemMdl.CodiceInformazione].ToString() });
                                        }
                                        else
                                        {
                                            New = 1;
                                        }
                                    }
                                    else if (oItemMdl.CodiceInformazione == "ARTICOLO_FORN_CODCAT" && clsImportazione.CheckExistColumnInTable(oItemMdl.CodiceInformazione, oTableDataModel) && ColumExist_ARTICOLO_BAR_CODE && ColumExist_ARTICOLO_FORN_DESCR)
                                    {
                                        if (CheckNews("ARTICOLO_FORN_DESCR", oRow["ARTICOLO_FORN_DESCR"]) != 1)
                                        {
                                            New = CheckNews(oItemMdl.CodiceInformazione, new object[] { oRow["ARTICOLO_BAR_CODE"].ToString(), oRow["ARTICOLO_FORN_DESCR"].ToString(), oRow[oItemMdl.CodiceInformazione].ToString() });
                                        }
                                        else
                                        {
                                            New = 1;
                                        }
                                    }
                                    else if (cListaProprietaArticolo.Contains(oItemMdl.CodiceInformazione) && ColumExist_ARTICOLO_BAR_CODE)
                                    {
                                        // Article properties are keyed by bar code, property name
                                        // and value, in the order of the preloaded
                                        // BAR_CODE||TRIM(NOME_COLONNA)||NVL(VALORE,'') keys.
                                        New = CheckNews(oItemMdl.CodiceInformazione, new object[] { oRow["ARTICOLO_BAR_CODE"].ToString(), oItemMdl.CodiceInformazione, oRow[oItemMdl.CodiceInformazione].ToString() });
                                    }
                                    else
                                    {
                                        // Every other code in the list is looked up by its value
                                        // alone.
                                        New = CheckNews(oItemMdl.CodiceInformazione, oRow[oItemMdl.CodiceInformazione]);
                                    }

                                    if (New > 0)
                                    {
                                        // The first colour mark on a cell is kept here; an error
                                        // found below still replaces it, because AddMessageCell
                                        // always calls AddCellColor.
                                        if (!this.dataGridViewDATA.ExistCellColor(this.dataGridViewDATA.Rows[RowsCounter - 1].Cells[oItemMdl.CodiceInformazione]))
                                        {
                                            this.dataGridViewDATA.AddCellColor(this.dataGridViewDATA.Rows[RowsCounter - 1].Cells[oItemMdl.CodiceInformazione], New == 1 ? this.lblNEW.BackColor : this.lblUPDATE.BackColor);
                                        }
                                        
                                        if (New == 1)
                                        {
                                            AssignStatusNew(RowsCounter - 1, "1");
                                        }
                                        else if (New == 2)
                                        {
                                            AssignStatusUpdate(RowsCounter - 1, "1");
                                        }
                                    }

                                    // Format and existence rules apply only to non-empty values;
                                    // empty ones are left to the missing-key and mandatory tests
                                    // of CheckImportedData.
                                    if (oRow[oItemMdl.CodiceInformazione].ToString().Trim().Trim() != "")
                                    {
                                        decimal nConvert = 0;
                                        long lConvert = 0;
                                        if (oItemMdl.CodiceInformazione == "ARTICOLO_UDM")
                                        {
                                            // A unit of measure must already exist in SCALA_UDM,
                                            // which is CheckNews 2; any other result is an error.
                                            if (New != 2)
                                            {
                                                conditionOK = false;

                                                AddMessageCell(this.dataGridViewDATA.Rows[RowsCounter - 1].Cells[oItemMdl.CodiceInformazione], "U.M. non valida", oColorERR);
                                                AssignStatusError(RowsCounter - 1, "1");
                                            }
                                        }
                                        else if (oItemMdl.CodiceInformazione == "QTA_CONFEZIONE")
                                        {
                                            // When the unit column exists and the unit is empty or
                                            // NR, the pack quantity must be a whole number ("6"
                                            // passes, "2.5" fails), and continue skips the decimal
                                            // test. With any other unit, or no unit column, a
                                            // decimal is accepted.
                                            if (ColumExist_ARTICOLO_UDM)
                                            {
                                                if (oRow["ARTICOLO_UDM"].ToString().Trim() == "" || oRow["ARTICOLO_UDM"].ToString().Trim() == "NR")
                                                {
                                                    if (!long.TryParse(oRow[oItemMdl.CodiceInformazione].ToString(), out lConvert))
                                                    {
                                                        conditionOK = false;

                                                        AddMessageCell(this.dataGridViewDATA.Rows[RowsCounter - 1].Cells[oItemMdl.CodiceInformazione], "Q.tà x Conf. non valida", oColorERR);
                                                        AssignStatusError(RowsCounter - 1, "1");
                                                    }

                                                    continue;               // Passare al artColumItem seguente
                                                }
                                            }

                                            if (!decimal.TryParse(oRow[oItemMdl.CodiceInformazione].ToString(), out nConvert))
                                            {
                                                conditionOK = false;

                                                AddMessageCell(this.dataGridViewDATA.Rows[RowsCounter - 1].Cells[oItemMdl.CodiceInformazione], "Q.tà x Conf. non valida", oColorERR);
                                                AssignStatusError(RowsCounter - 1, "1");
                                            }
                                        }
                                        else if (oItemMdl.CodiceInformazione == "GIACENZA_ABILITATA")
                                        {
                                            // GIACENZA_ABILITATA must parse as a whole number.
                                            if (!long.TryParse(oRow[oItemMdl.CodiceInformazione].ToString(), out lConvert))
                                            {
                                                conditionOK = false;

                                                AddMessageCell(this.dataGridViewDATA.Rows[RowsCounter - 1].Cells[oItemMdl.CodiceInformazione], "Giac.Abilitata non valida", oColorERR);
                                                AssignStatusError(RowsCounter - 1, "1");
                                            }
                                        }
                                        else if (oItemMdl.CodiceInformazione == "ARTICOLO_PREZZO_ACQ")
                                        {
                                            // Prices and discounts must parse as decimals with the
                                            // current culture's separators.
                                            if (!decimal.TryParse(oRow[oItemMdl.CodiceInformazione].ToString(), out nConvert))
                                            {
                                                conditionOK = false;

                                                AddMessageCell(this.dataGridViewDATA.Rows[RowsCounter - 1].Cells[oItemMdl.CodiceInformazione], "Prezzo Acq. non valido", oColorERR);
                                                AssignStatusError(RowsCounter - 1, "1");
                                            }
                                        }
                                        else if (oItemMdl.CodiceInformazione == "ARTICOLO_PREZZO_ACQ_CONF")
                                        {
                                            if (!decimal.TryParse(oRow[oItemMdl.CodiceInformazione].ToString(), out nConvert))
                                            {
                                                conditionOK = false;

                                                AddMessageCell(this.dataGridViewDATA.Rows[RowsCounter - 1].Cells[oItemMdl.CodiceInformazione], "Prezzo Acq. x Conf. non valido", oColorERR);
                                                AssignStatusError(RowsCounter - 1, "1");
                                            }
                                        }
                                        else if (oItemMdl.CodiceInformazione == "ARTICOLO_SCONTO_ACQ")
                                        {
                                            if (!decimal.TryParse(oRow[oItemMdl.CodiceInformazione].ToString(), out nConvert))
                                            {
                                                conditionOK = false;

                                                AddMessageCell(this.dataGridViewDATA.Rows[RowsCounter - 1].Cells[oItemMdl.CodiceInformazione], "% sconto non valido", oColorERR);
                                                AssignStatusError(RowsCounter - 1, "1");
                                            }
                                        }
                                        else if (oItemMdl.CodiceInformazione == "PERC_IVA")
                                        {
                                            // A VAT rate must parse and must also be known to
                                            // GetIva; a null answer means no such rate exists.
                                            if (!decimal.TryParse(oRow[oItemMdl.CodiceInformazione].ToString(), out nConvert))
                                            {
                                                conditionOK = false;

                                                AddMessageCell(this.dataGridViewDATA.Rows[RowsCounter - 1].Cells[oItemMdl.CodiceInformazione], "% IVA non valida", oColorERR);
                                                AssignStatusError(RowsCounter - 1, "1");
                                            }
                                            else
                                            {
                                                if (clsImportazione.GetIva(nConvert, clsImportazione.Connection) == null)
                                                {
                                                    conditionOK = false;

                                                    AddMessageCell(this.dataGridViewDATA.Rows[RowsCounter - 1].Cells[oItemMdl.CodiceInformazione], "% IVA non valida", oColorERR);
                                                    AssignStatusError(RowsCounter - 1, "1");
                                                }
                                            }
                                        }
                                        else if (oItemMdl.CodiceInformazione == "ARTICOLO_FORN_DESCR")
                                        {
                                            // The supplier must already exist (CheckNews 2); an
                                            // unknown supplier is an error.
                                            if (New != 2)
                                            {
                                                AddMessageCell(this.dataGridViewDATA.Rows[RowsCounter - 1].Cells[oItemMdl.CodiceInformazione], "Fornitore non valido", oColorERR);
                                                AssignStatusError(RowsCounter - 1, "1");

                                                conditionOK = false;
                                            }
                                        }
                                        else if (oItemMdl.CodiceInformazione == "ARTICOLO_FORN_BARCOD")
                                        {
                                            // A supplier bar code or catalogue code needs a
                                            // non-empty supplier code on the same row, so a
                                            // missing ARTICOLO_FORN_CODART column fails as well.
                                            if (!ColumExist_ARTICOLO_FORN_CODART || (ColumExist_ARTICOLO_FORN_CODART && oRow["ARTICOLO_FORN_CODART"].ToString().Trim() == ""))
                                            {
                                                AddMessageCell(this.dataGridViewDATA.Rows[RowsCounter - 1].Cells[oItemMdl.CodiceInformazione], "indicare anche codice fornitore", oColorERR);
                                                AssignStatusError(RowsCounter - 1, "1");

                                                conditionOK = false;
                                            }
                                        }
                                        else if (oItemMdl.CodiceInformazione == "ARTICOLO_FORN_CODCAT")
                                        {
                                            if (!ColumExist_ARTICOLO_FORN_CODART || (ColumExist_ARTICOLO_FORN_CODART && oRow["ARTICOLO_FORN_CODART"].ToString().Trim() == ""))
                                            {
                                                AddMessageCell(this.dataGridViewDATA.Rows[RowsCounter - 1].Cells[oItemMdl.CodiceInformazione], "indicare anche codice fornitore", oColorERR);
                                                AssignStatusError(RowsCounter - 1, "1");

                                                conditionOK = false;
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }
                }

                RowsCounter = 0;
            }
            catch (Exception)
            {
            }

            TimeSpan LengthExec = DateTime.Now - TimeStart;

            // False keeps the colour marks across later rebindings, since OnDataBindingComplete
            // then calls AssignColors instead of clearing. AssignColors paints the marks collected
            // above onto the cells.
            this.dataGridViewDATA.ResetCellColors = false;
            this.dataGridViewDATA.AssignColors();

            return conditionOK;
        }

        /// <summary>
        /// Single-value form of the lookup; wraps the value in a one-element array.
        /// </summary>
        private int CheckNews(string CodiceInformazione, object value)
        {
            return CheckNews(CodiceInformazione, new object[]{value});
        }

        /// <summary>
        /// Returns the cached status of a value for an information code: 1 not in the database, 2
        /// present, 0 when the code has no lookup query. The values are joined as text to form the
        /// cache key. Only when this call creates the code's cache does a miss go to the database;
        /// a miss in a cache that already exists, such as one preloaded with every existing value,
        /// is stored as 1 with no query. Example: with ARTICOLO_UDM preloaded with NR and KG, KG
        /// gives 2 and XX gives 1.
        /// </summary>
        private int CheckNews(string CodiceInformazione, object[] values)
        {
            int RetVal = 0;
            bool NewBuffer = false;

            if (!BufferChekNews.ContainsKey(CodiceInformazione))
            {
                BufferChekNews.Add(CodiceInformazione, new Dictionary<object, int>());
                NewBuffer = true;
            }

            string Value = "";
            foreach (object val in values)
            {
                // The values are joined in the order given, like the || keys of the preload, so a
                // hit needs the C# text of each value to equal the database text character for
                // character.
                Value += val.ToString();
            }

            if (!BufferChekNews[CodiceInformazione].ContainsKey(Value))
            {
                // Call query
                string cQuery = "";
                clsParameters oParams = null;

                GetBufferCheckNewsQuery(CodiceInformazione, out cQuery, out oParams, values);

                if (cQuery.Trim() != "")
                {
                    if (NewBuffer)
                    {
                        // The recordset is only tested for EOF: any returned row means the value
                        // exists.
                        IRecordSet oRS = (IRecordSet)clsImportazione.Connection.ExecuteQuery(cQuery, oParams);

                        if (oRS.EOF)
                        {
                            // New record
                            BufferChekNews[CodiceInformazione].Add(Value, 1);
                        }
                        else
                        {
                            // Record esistente
                            BufferChekNews[CodiceInformazione].Add(Value, 2);
                        }

                        oRS.Close();

                        RetVal = BufferChekNews[CodiceInformazione][Value];
                    }
                    else
                    {
                        BufferChekNews[CodiceInformazione].Add(Value, 1);
                        RetVal = BufferChekNews[CodiceInformazione][Value];
                    }
                }
                else
                {
                    // A code without a query is cached as 0, which makes the caller skip colouring
                    // for it.
                    BufferChekNews[CodiceInformazione][Value] = 0;
                    RetVal = BufferChekNews[CodiceInformazione][Value];
                }
            }
            else
            {
                RetVal = BufferChekNews[CodiceInformazione][Value];
            }

            return RetVal;
        }

        /// <summary>
        /// Returns the lookup query for a code with its parameters filled from values by position.
        /// The first call after a reset, when the query list is empty, builds the query and
        /// parameter names for every code and, when a model has been used, preloads that code's
        /// cache with the key text of every existing database value mapped to 2. values must hold
        /// one entry per parameter in the listed order; ARTICOLO_PREZZO_ACQ, for example, takes bar
        /// code, supplier, price and VAT.
        /// </summary>
        private void GetBufferCheckNewsQuery(string CodiceInformazione, out string cQuery, out clsParameters oParams, object[] values)
        {
            if (this.BufferCheckNewsQueries.Count == 0)
            {
                string cValueTmp;
                string cChiaveTmp;
                StringBuilder sbTmp;
                clsParameters oParamsTmp;

                // Only whether any model exists matters here; the loop just takes the first entry.
                clsModello oModelFirst = null;
                foreach (clsModello oMdl in this.ModelsUsed)
                {
                    oModelFirst = oMdl;
                    break;
                }

                // Controllo sull'esistenza valore iva
                sbTmp = new StringBuilder();
                oParamsTmp = new clsParameters();

                sbTmp.Append("SELECT IDIVA FROM IVA WHERE PERC = :pPERC");
                BufferCheckNewsQueries.Add("PERC_IVA", sbTmp.ToString());
                oParamsTmp.Add(":pPERC", null);
                BufferCheckNewsParams.Add("PERC_IVA", oParamsTmp);

                if (oModelFirst != null)
                {
                    cChiaveTmp = "PERC_IVA";
                    if (!this.BufferChekNews.ContainsKey(cChiaveTmp))
                    {
                        this.BufferChekNews.Add(cChiaveTmp, new Dictionary<object, int>());
                    }

                    // Preloaded keys are TRIM(TO_CHAR(PERC)), the database text of each rate,
                    // which a value's ToString must equal to be found.
                    foreach (DataRow rTmp in clsImportazione.Connection.ExecuteQuery("SELECT DISTINCT TRIM(TO_CHAR(PERC)) AS CHIAVE FROM IVA").Rows)
                    {
                        cValueTmp = rTmp["CHIAVE"].ToString();
                        if (!this.BufferChekNews[cChiaveTmp].ContainsKey(cValueTmp))
                        {
                            this.BufferChekNews[cChiaveTmp].Add(cValueTmp, 2);      // Esistente = 2
                        }
                    }
                }

                // Controllo sull'esistenza ANAGRAFICA fornitore
                sbTmp = new StringBuilder();
                oParamsTmp = new clsParameters();
                sbTmp.Append("SELECT IDANAGRAFICA FROM ANAGRAFICA WHERE DESCR = :pDESCR");
                BufferCheckNewsQueries.Add("ARTICOLO_FORN_DESCR", sbTmp.ToString());
                oParamsTmp.Add(":pDESCR", null);
                BufferCheckNewsParams.Add("ARTICOLO_FORN_DESCR", oParamsTmp);

                if (oModelFirst != null)
                {
                    cChiaveTmp = "ARTICOLO_FORN_DESCR";
                    if (!this.BufferChekNews.ContainsKey(cChiaveTmp))
                    {
                        this.BufferChekNews.Add(cChiaveTmp, new Dictionary<object, int>());
                    }

                    // The preload takes the descriptions of registry entries whose category has
                    // TIPO_ANAGRAFICA 'FO'.
                    foreach (DataRow rTmp in clsImportazione.Connection.ExecuteQuery("SELECT DISTINCT ANAGRAFICA.DESCR AS CHIAVE FROM ANAGRAFICA, CATEGORIA_ANAGRAFICA WHERE CATEGORIA_ANAGRAFICA.TIPO_ANAGRAFICA = 'FO' AND ANAGRAFICA.IDCATEGORIA = CATEGORIA_ANAGRAFICA.IDCATEGORIA ORDER BY ANAGRAFICA.DESCR").Rows)
                    {
                        cValueTmp = rTmp["CHIAVE"].ToString();
                        if (!this.BufferChekNews[cChiaveTmp].ContainsKey(cValueTmp))
                        {
                            this.BufferChekNews[cChiaveTmp].Add(cValueTmp, 2);      // Esistente = 2
                        }
                    }
                }

                // Controllo sull'esistenza valore U.M.
                sbTmp = new StringBuilder();
                oParamsTmp = new clsParameters();
                sbTmp.Append("SELECT SIGLA FROM SCALA_UDM WHERE SIGLA = :pSIGLA");
                BufferCheckNewsQueries.Add("ARTICOLO_UDM", sbTmp.ToString());
                oParamsTmp.Add(":pSIGLA", null);
                BufferCheckNewsParams.Add("ARTICOLO_UDM", oParamsTmp);

                if (oModelFirst != null)
                {
                    cChiaveTmp = "ARTICOLO_UDM";
                    if (!this.BufferChekNews.ContainsKey(cChiaveTmp))
                    {
                        this.BufferChekNews.Add(cChiaveTmp, new Dictionary<object, int>());
                    }

                    // Every unit sigla in SCALA_UDM is preloaded, so later unit lookups never
                    // query the database.
                    foreach (DataRow rTmp in clsImportazione.Connection.ExecuteQuery("SELECT DISTINCT SIGLA AS CHIAVE FROM SCALA_UDM ORDER BY SIGLA").Rows)
                    {
                        cValueTmp = rTmp["CHIAVE"].ToString();
                        if (!this.BufferChekNews[cChiaveTmp].ContainsKey(cValueTmp))
                        {
                            this.BufferChekNews[cChiaveTmp].Add(cValueTmp, 2);      // Esistente = 2
                        }
                    }

                }

                // Controllo sull'esistenza CATEGORIA_SUPER_PARENT
                sbTmp = new StringBuilder();
                oParamsTmp = new clsParameters();
                sbTmp.Append("SELECT CATEGORIA_SUPER_PARENT FROM V_CATEGORIE_FAMILY WHERE CATEGORIA_SUPER_PARENT = :pCATEGORIA_SUPER_PARENT");
                BufferCheckNewsQueries.Add("CATEGORIA_SUPER_PARENT", sbTmp.ToString());
                oParamsTmp.Add(":pCATEGORIA_SUPER_PARENT", null);
                BufferCheckNewsParams.Add("CATEGORIA_SUPER_PARENT", oParamsTmp);

                if (oModelFirst != null)
                {
                    cChiaveTmp = "CATEGORIA_SUPER_PARENT";
                    if (!this.BufferChekNews.ContainsKey(cChiaveTmp))
                    {
                        this.BufferChekNews.Add(cChiaveTmp, new Dictionary<object, int>());
                    }

                    // The category keys are built with || in the same order as CheckNews joins its
                    // values: super-parent, then parent, then category.
                    foreach (DataRow rTmp in clsImportazione.Connection.ExecuteQuery("SELECT DISTINCT NVL(CATEGORIA_SUPER_PARENT,'') AS CHIAVE FROM V_CATEGORIE_FAMILY").Rows)
                    {
                        cValueTmp = rTmp["CHIAVE"].ToString();
                        if (!this.BufferChekNews[cChiaveTmp].ContainsKey(cValueTmp))
                        {
                            this.BufferChekNews[cChiaveTmp].Add(cValueTmp, 2);      // Esistente = 2
                        }
                    }
                }

                // Controllo sull'esistenza CATEGORIA_PARENT
                sbTmp = new StringBuilder();
                oParamsTmp = new clsParameters();
                sbTmp.Append("SELECT CATEGORIA_PARENT FROM V_CATEGORIE_FAMILY WHERE CATEGORIA_SUPER_PARENT = :pCATEGORIA_SUPER_PARENT AND CATEGORIA_PARENT = :pCATEGORIA_PARENT");
                BufferCheckNewsQueries.Add("CATEGORIA_PARENT", sbTmp.ToString());
                oParamsTmp.Add(":pCATEGORIA_SUPER_PARENT", null);
                oParamsTmp.Add(":pCATEGORIA_PARENT", null);
                BufferCheckNewsParams.Add("CATEGORIA_PARENT", oParamsTmp);

                if (oModelFirst != null)
                {
                    cChiaveTmp = "CATEGORIA_PARENT";
                    if (!this.BufferChekNews.ContainsKey(cChiaveTmp))
                    {
                        this.BufferChekNews.Add(cChiaveTmp, new Dictionary<object, int>());
                    }

                    foreach (DataRow rTmp in clsImportazione.Connection.ExecuteQuery("SELECT DISTINCT NVL(CATEGORIA_SUPER_PARENT,'')||NVL(CATEGORIA_PARENT,'') AS CHIAVE FROM V_CATEGORIE_FAMILY").Rows)
                    {
                        cValueTmp = rTmp["CHIAVE"].ToString();
                        if (!this.BufferChekNews[cChiaveTmp].ContainsKey(cValueTmp))
                        {
                            this.BufferChekNews[cChiaveTmp].Add(cValueTmp, 2);      // Esistente = 2
                        }
                    }
                }

                // Controllo sull'esistenza CATEGORIA_DESCR
                sbTmp = new StringBuilder();
                oParamsTmp = new clsParameters();
                sbTmp.Append("SELECT CATEGORIA FROM V_CATEGORIE_FAMILY WHERE CATEGORIA_SUPER_PARENT = :pCATEGORIA_SUPER_PARENT AND CATEGORIA_PARENT = :pCATEGORIA_PARENT AND CATEGORIA = :pCATEGORIA");
                BufferCheckNewsQueries.Add("CATEGORIA_DESCR", sbTmp.ToString());
                oParamsTmp.Add(":pCATEGORIA_SUPER_PARENT", null);
                oParamsTmp.Add(":pCATEGORIA_PARENT", null);
                oParamsTmp.Add(":pCATEGORIA", null);
                BufferCheckNewsParams.Add("CATEGORIA_DESCR", oParamsTmp);

                if (oModelFirst != null)
                {
                    cChiaveTmp = "CATEGORIA_DESCR";
                    if (!this.BufferChekNews.ContainsKey(cChiaveTmp))
                    {
                        this.BufferChekNews.Add(cChiaveTmp, new Dictionary<object, int>());
                    }

                    foreach (DataRow rTmp in clsImportazione.Connection.ExecuteQuery("SELECT DISTINCT NVL(CATEGORIA_SUPER_PARENT,'')||NVL(CATEGORIA_PARENT,'')||NVL(CATEGORIA,'') AS CHIAVE FROM V_CATEGORIE_FAMILY").Rows)
                    {
                        cValueTmp = rTmp["CHIAVE"].ToString();
                        if (!this.BufferChekNews[cChiaveTmp].ContainsKey(cValueTmp))
                        {
                            this.BufferChekNews[cChiaveTmp].Add(cValueTmp, 2);      // Esistente = 2
                        }
                    }
                }

                // Controllo sull'esistenza ARTICOLO_PREZZO_ACQ
                sbTmp = new StringBuilder();
                oParamsTmp = new clsParameters();

                sbTmp.Append("SELECT LISTINO.IMPONIBILE FROM ARTICOLI, ANAGRAFICA, LISTINI_ARTICOLI, LISTINO, IVA WHERE ");
                sbTmp.Append(" ARTICOLI.BAR_CODE = :pARTICOLO_BAR_CODE AND ANAGRAFICA.DESCR = :pARTICOLO_FORN_DESCR AND LISTINO.IMPONIBILE = :pIMPONIBILE AND IVA.PERC = :pPERC_IVA");
                // Price rows are limited to IDTIPO_LISTINO = 1, a start not after now, no end or
                // an end not before now, and IDSTATO = 0; the preload below repeats these
                // conditions so both sides see the same prices.
                sbTmp.Append(" AND LISTINI_ARTICOLI.IDTIPO_LISTINO = 1 AND LISTINO.INIZIO_IDPREZZO <= SYSDATE AND (LISTINO.FINE_IDPREZZO IS NULL OR LISTINO.FINE_IDPREZZO >= SYSDATE) AND LISTINO.IDSTATO = 0");
                sbTmp.Append(" AND LISTINI_ARTICOLI.IDARTICOLO = ARTICOLI.IDARTICOLO AND LISTINI_ARTICOLI.IDANAGRAFICA = ANAGRAFICA.IDANAGRAFICA AND LISTINO.IDIVA = IVA.IDIVA");
                sbTmp.Append(" AND LISTINI_ARTICOLI.IDLISTINO = LISTINO.IDLISTINO");

                BufferCheckNewsQueries.Add("ARTICOLO_PREZZO_ACQ", sbTmp.ToString());
                oParamsTmp.Add(":pARTICOLO_BAR_CODE", null);
                oParamsTmp.Add(":pARTICOLO_FORN_DESCR", null);
                oParamsTmp.Add(":pIMPONIBILE", null);
                oParamsTmp.Add(":pPERC_IVA", null);
                BufferCheckNewsParams.Add("ARTICOLO_PREZZO_ACQ", oParamsTmp);

                if (oModelFirst != null)
                {
                    cChiaveTmp = "ARTICOLO_PREZZO_ACQ";
                    if (!this.BufferChekNews.ContainsKey(cChiaveTmp))
                    {
                        this.BufferChekNews.Add(cChiaveTmp, new Dictionary<object, int>());
                    }

                    sbTmp = new StringBuilder();
                    sbTmp.Append("SELECT DISTINCT ");
                    // The key text is BAR_CODE||DESCR||IMPONIBILE||PERC, the order in which
                    // CheckNews receives bar code, supplier, price and VAT.
                    sbTmp.Append(" ARTICOLI.BAR_CODE||ANAGRAFICA.DESCR||TRIM(TO_CHAR(LISTINO.IMPONIBILE))||TRIM(TO_CHAR(IVA.PERC)) AS CHIAVE");
                    sbTmp.Append(" FROM ARTICOLI, ANAGRAFICA, LISTINI_ARTICOLI, LISTINO, IVA WHERE");
                    sbTmp.Append(" LISTINI_ARTICOLI.IDTIPO_LISTINO = 1 AND LISTINO.INIZIO_IDPREZZO <= SYSDATE AND (LISTINO.FINE_IDPREZZO IS NULL OR LISTINO.FINE_IDPREZZO >= SYSDATE) AND LISTINO.IDSTATO = 0");
                    sbTmp.Append(" AND LISTINI_ARTICOLI.IDARTICOLO = ARTICOLI.IDARTICOLO AND LISTINI_ARTICOLI.IDANAGRAFICA = ANAGRAFICA.IDANAGRAFICA AND LISTINO.IDIVA = IVA.IDIVA");
                    sbTmp.Append(" AND LISTINI_ARTICOLI.IDLISTINO = LISTINO.IDLISTINO");

                    foreach (DataRow rTmp in clsImportazione.Connection.ExecuteQuery(sbTmp.ToString()).Rows)
                    {
                        cValueTmp = rTmp["CHIAVE"].ToString();
                        if (!this.BufferChekNews[cChiaveTmp].ContainsKey(cValueTmp))
                        {
                            this.BufferChekNews[cChiaveTmp].Add(cValueTmp, 2);      // Esistente = 2
                        }
                    }
                }

                // Controllo sull'esistenza ARTICOLO_PREZZO_ACQ_SCONTATO
                sbTmp = new StringBuilder();
                oParamsTmp = new clsParameters();

                sbTmp.Append("SELECT LISTINO.IMPONIBILE FROM ARTICOLI, ANAGRAFICA, LISTINI_ARTICOLI, LISTINO, IVA, SCONTI_LISTINO WHERE ");
                // Discounted prices add SCONTI_LISTINO joined on IDLISTINO, and PERC_SCONTO is the
                // last part of the key.
                sbTmp.Append(" ARTICOLI.BAR_CODE = :pARTICOLO_BAR_CODE AND ANAGRAFICA.DESCR = :pARTICOLO_FORN_DESCR AND LISTINO.IMPONIBILE = :pIMPONIBILE AND IVA.PERC = :pPERC_IVA AND SCONTI_LISTINO.PERC_SCONTO = :pPERC_SCONTO");
                sbTmp.Append(" AND LISTINI_ARTICOLI.IDTIPO_LISTINO = 1 AND LISTINO.INIZIO_IDPREZZO <= SYSDATE AND (LISTINO.FINE_IDPREZZO IS NULL OR LISTINO.FINE_IDPREZZO >= SYSDATE) AND LISTINO.IDSTATO = 0");
                sbTmp.Append(" AND LISTINI_ARTICOLI.IDARTICOLO = ARTICOLI.IDARTICOLO AND LISTINI_ARTICOLI.IDANAGRAFICA = ANAGRAFICA.IDANAGRAFICA AND LISTINO.IDIVA = IVA.IDIVA");
                sbTmp.Append(" AND LISTINI_ARTICOLI.IDLISTINO = LISTINO.IDLISTINO");
                sbTmp.Append(" AND LISTINI_ARTICOLI.IDLISTINO = SCONTI_LISTINO.IDLISTINO");

                BufferCheckNewsQueries.Add("ARTICOLO_PREZZO_ACQ_SCONTATO", sbTmp.ToString());
                oParamsTmp.Add(":pARTICOLO_BAR_CODE", null);
                oParamsTmp.Add(":pARTICOLO_FORN_DESCR", null);
                oParamsTmp.Add(":pIMPONIBILE", null);
                oParamsTmp.Add(":pPERC_IVA", null);
                oParamsTmp.Add(":pPERC_SCONTO", null);
                BufferCheckNewsParams.Add("ARTICOLO_PREZZO_ACQ_SCONTATO", oParamsTmp);

                if (oModelFirst != null)
                {
                    cChiaveTmp = "ARTICOLO_PREZZO_ACQ_SCONTATO";
                    if (!this.BufferChekNews.ContainsKey(cChiaveTmp))
                    {
                        this.BufferChekNews.Add(cChiaveTmp, new Dictionary<object, int>());
                    }

                    sbTmp = new StringBuilder();
                    sbTmp.Append("SELECT DISTINCT ");
                    sbTmp.Append(" ARTICOLI.BAR_CODE||ANAGRAFICA.DESCR||TRIM(TO_CHAR(LISTINO.IMPONIBILE))||TRIM(TO_CHAR(IVA.PERC))||TRIM(TO_CHAR(SCONTI_LISTINO.PERC_SCONTO)) AS CHIAVE");
                    sbTmp.Append(" FROM ARTICOLI, ANAGRAFICA, LISTINI_ARTICOLI, LISTINO, IVA, SCONTI_LISTINO  WHERE");
                    sbTmp.Append(" LISTINI_ARTICOLI.IDTIPO_LISTINO = 1 AND LISTINO.INIZIO_IDPREZZO <= SYSDATE AND (LISTINO.FINE_IDPREZZO IS NULL OR LISTINO.FINE_IDPREZZO >= SYSDATE) AND LISTINO.IDSTATO = 0");
                    sbTmp.Append(" AND LISTINI_ARTICOLI.IDARTICOLO = ARTICOLI.IDARTICOLO AND LISTINI_ARTICOLI.IDANAGRAFICA = ANAGRAFICA.IDANAGRAFICA AND LISTINO.IDIVA = IVA.IDIVA");
                    sbTmp.Append(" AND LISTINI_ARTICOLI.IDLISTINO = LISTINO.IDLISTINO");
                    sbTmp.Append(" AND LISTINI_ARTICOLI.IDLISTINO = SCONTI_LISTINO.IDLISTINO");

                    foreach (DataRow rTmp in clsImportazione.Connection.ExecuteQuery(sbTmp.ToString()).Rows)
                    {
                        cValueTmp = rTmp["CHIAVE"].ToString();
                        if (!this.BufferChekNews[cChiaveTmp].ContainsKey(cValueTmp))
                        {
                            this.BufferChekNews[cChiaveTmp].Add(cValueTmp, 2);      // Esistente = 2
                        }
                    }
                }

                // Controllo sull'esistenza ARTICOLO_FORN_CODART
                sbTmp = new StringBuilder();
                oParamsTmp = new clsParameters();
                // Supplier codes are read from DECODE_ARTICOLI, joined to the article and to the
                // supplier's registry entry.
                sbTmp.Append("SELECT ");
                sbTmp.Append(" DECODE_ARTICOLI.COD_EXTERN ");
                sbTmp.Append(" FROM ");
                sbTmp.Append(" ARTICOLI, ANAGRAFICA, DECODE_ARTICOLI");
                sbTmp.Append(" WHERE");
                sbTmp.Append(" ARTICOLI.BAR_CODE = :pARTICOLO_BAR_CODE");
                sbTmp.Append(" AND");
                sbTmp.Append(" ANAGRAFICA.DESCR = :pARTICOLO_FORN_DESCR");
                sbTmp.Append(" AND");
                sbTmp.Append(" DECODE_ARTICOLI.COD_EXTERN = :pARTICOLO_FORN_CODART");
                sbTmp.Append(" AND");
                sbTmp.Append(" ARTICOLI.IDARTICOLO = DECODE_ARTICOLI.IDARTICOLO");
                sbTmp.Append(" AND");
                sbTmp.Append(" ANAGRAFICA.IDANAGRAFICA = DECODE_ARTICOLI.IDANAGRAFICA");
                BufferCheckNewsQueries.Add("ARTICOLO_FORN_CODART", sbTmp.ToString());
                oParamsTmp.Add(":pARTICOLO_BAR_CODE", null);
                oParamsTmp.Add(":pARTICOLO_FORN_DESCR", null);
                oParamsTmp.Add(":pARTICOLO_FORN_CODART", null);
                BufferCheckNewsParams.Add("ARTICOLO_FORN_CODART", oParamsTmp);

                if (oModelFirst != null)
                {
                    cChiaveTmp = "ARTICOLO_FORN_CODART";
                    if (!this.BufferChekNews.ContainsKey(cChiaveTmp))
                    {
                        this.BufferChekNews.Add(cChiaveTmp, new Dictionary<object, int>());
                    }

                    sbTmp = new StringBuilder();
                    sbTmp.Append("SELECT DISTINCT ");
                    sbTmp.Append(" ARTICOLI.BAR_CODE||ANAGRAFICA.DESCR||DECODE_ARTICOLI.COD_EXTERN AS CHIAVE");
                    sbTmp.Append(" FROM ");
                    sbTmp.Append(" ARTICOLI, ANAGRAFICA, DECODE_ARTICOLI");
                    sbTmp.Append(" WHERE");
                    sbTmp.Append(" ARTICOLI.IDARTICOLO = DECODE_ARTICOLI.IDARTICOLO");
                    sbTmp.Append(" AND");
                    sbTmp.Append(" ANAGRAFICA.IDANAGRAFICA = DECODE_ARTICOLI.IDANAGRAFICA");

                    foreach (DataRow rTmp in clsImportazione.Connection.ExecuteQuery(sbTmp.ToString()).Rows)
                    {
                        cValueTmp = rTmp["CHIAVE"].ToString();
                        if (!this.BufferChekNews[cChiaveTmp].ContainsKey(cValueTmp))
                        {
                            this.BufferChekNews[cChiaveTmp].Add(cValueTmp, 2);      // Esistente = 2
                        }
                    }
                }

                // Controllo sull'esistenza ARTICOLO_FORN_CODCAT
                sbTmp = new StringBuilder();
                oParamsTmp = new clsParameters();
                // Catalogue codes come from the same DECODE_ARTICOLI join, keyed by bar code,
                // supplier and COD_CATALOGO.
                sbTmp.Append("SELECT ");
                sbTmp.Append(" DECODE_ARTICOLI.COD_CATALOGO ");
                sbTmp.Append(" FROM ");
                sbTmp.Append(" ARTICOLI, ANAGRAFICA, DECODE_ARTICOLI");
                sbTmp.Append(" WHERE");
                sbTmp.Append(" ARTICOLI.BAR_CODE = :pARTICOLO_BAR_CODE");
                sbTmp.Append(" AND");
                sbTmp.Append(" ANAGRAFICA.DESCR = :pARTICOLO_FORN_DESCR");
                sbTmp.Append(" AND");
                sbTmp.Append(" DECODE_ARTICOLI.COD_CATALOGO = :pARTICOLO_FORN_CODCAT");
                sbTmp.Append(" AND");
                sbTmp.Append(" ARTICOLI.IDARTICOLO = DECODE_ARTICOLI.IDARTICOLO");
                sbTmp.Append(" AND");
                sbTmp.Append(" ANAGRAFICA.IDANAGRAFICA = DECODE_ARTICOLI.IDANAGRAFICA");
                BufferCheckNewsQueries.Add("ARTICOLO_FORN_CODCAT", sbTmp.ToString());
                oParamsTmp.Add(":pARTICOLO_BAR_CODE", null);
                oParamsTmp.Add(":pARTICOLO_FORN_DESCR", null);
                oParamsTmp.Add(":pARTICOLO_FORN_CODCAT", null);
                BufferCheckNewsParams.Add("ARTICOLO_FORN_CODCAT", oParamsTmp);

                if (oModelFirst != null)
                {
                    cChiaveTmp = "ARTICOLO_FORN_CODCAT";
                    if (!this.BufferChekNews.ContainsKey(cChiaveTmp))
                    {
                        this.BufferChekNews.Add(cChiaveTmp, new Dictionary<object, int>());
                    }

                    sbTmp = new StringBuilder();
                    sbTmp.Append("SELECT DISTINCT ");
                    sbTmp.Append(" ARTICOLI.BAR_CODE||ANAGRAFICA.DESCR||DECODE_ARTICOLI.COD_CATALOGO AS CHIAVE");
                    sbTmp.Append(" FROM ");
                    sbTmp.Append(" ARTICOLI, ANAGRAFICA, DECODE_ARTICOLI");
                    sbTmp.Append(" WHERE");
                    sbTmp.Append(" ARTICOLI.IDARTICOLO = DECODE_ARTICOLI.IDARTICOLO");
                    sbTmp.Append(" AND");
                    sbTmp.Append(" ANAGRAFICA.IDANAGRAFICA = DECODE_ARTICOLI.IDANAGRAFICA");

                    foreach (DataRow rTmp in clsImportazione.Connection.ExecuteQuery(sbTmp.ToString()).Rows)
                    {
                        cValueTmp = rTmp["CHIAVE"].ToString();
                        if (!this.BufferChekNews[cChiaveTmp].ContainsKey(cValueTmp))
                        {
                            this.BufferChekNews[cChiaveTmp].Add(cValueTmp, 2);      // Esistente = 2
                        }
                    }
                }

                // Controllo sull'esistenza ARTICOLO_FORN_BARCOD
                sbTmp = new StringBuilder();
                oParamsTmp = new clsParameters();
                sbTmp.Append("SELECT ");
                sbTmp.Append(" DECODE_ARTICOLI.BAR_CODE ");
                sbTmp.Append(" FROM ");
                sbTmp.Append(" ARTICOLI, ANAGRAFICA, DECODE_ARTICOLI");
                sbTmp.Append(" WHERE");
                sbTmp.Append(" ARTICOLI.BAR_CODE = :pARTICOLO_BAR_CODE");
                sbTmp.Append(" AND");
                sbTmp.Append(" ANAGRAFICA.DESCR = :pARTICOLO_FORN_DESCR");
                sbTmp.Append(" AND");
                sbTmp.Append(" DECODE_ARTICOLI.COD_CATALOGO = :pARTICOLO_FORN_BARCOD");
                sbTmp.Append(" AND");
                sbTmp.Append(" ARTICOLI.IDARTICOLO = DECODE_ARTICOLI.IDARTICOLO");
                sbTmp.Append(" AND");
                sbTmp.Append(" ANAGRAFICA.IDANAGRAFICA = DECODE_ARTICOLI.IDANAGRAFICA");
                BufferCheckNewsQueries.Add("ARTICOLO_FORN_BARCOD", sbTmp.ToString());
                oParamsTmp.Add(":pARTICOLO_BAR_CODE", null);
                oParamsTmp.Add(":pARTICOLO_FORN_DESCR", null);
                oParamsTmp.Add(":pARTICOLO_FORN_BARCOD", null);
                BufferCheckNewsParams.Add("ARTICOLO_FORN_BARCOD", oParamsTmp);

                if (oModelFirst != null)
                {
                    cChiaveTmp = "ARTICOLO_FORN_BARCOD";
                    if (!this.BufferChekNews.ContainsKey(cChiaveTmp))
                    {
                        this.BufferChekNews.Add(cChiaveTmp, new Dictionary<object, int>());
                    }

                    sbTmp = new StringBuilder();
                    sbTmp.Append("SELECT DISTINCT ");
                    sbTmp.Append(" ARTICOLI.BAR_CODE||ANAGRAFICA.DESCR||DECODE_ARTICOLI.BAR_CODE AS CHIAVE");
                    sbTmp.Append(" FROM ");
                    sbTmp.Append(" ARTICOLI, ANAGRAFICA, DECODE_ARTICOLI");
                    sbTmp.Append(" WHERE");
                    sbTmp.Append(" ARTICOLI.IDARTICOLO = DECODE_ARTICOLI.IDARTICOLO");
                    sbTmp.Append(" AND");
                    sbTmp.Append(" ANAGRAFICA.IDANAGRAFICA = DECODE_ARTICOLI.IDANAGRAFICA");

                    foreach (DataRow rTmp in clsImportazione.Connection.ExecuteQuery(sbTmp.ToString()).Rows)
                    {
                        cValueTmp = rTmp["CHIAVE"].ToString();
                        if (!this.BufferChekNews[cChiaveTmp].ContainsKey(cValueTmp))
                        {
                            this.BufferChekNews[cChiaveTmp].Add(cValueTmp, 2);      // Esistente = 2
                        }
                    }
                }

                // Controllo sull'esistenza PROPRIETA_ARTICOLI
                foreach (string nome_colonna in clsImportazione.GetListaProprietaArticolo(clsImportazione.Connection))
                {
                    // A property whose column name equals a code already set up keeps the earlier
                    // query; every other property gets its own query and cache under its column
                    // name.
                    if (!BufferCheckNewsQueries.ContainsKey(nome_colonna))
                    {
                        sbTmp = new StringBuilder();
                        oParamsTmp = new clsParameters();
                        sbTmp.Append("SELECT");
                        sbTmp.Append(" PROPRIETA_ARTICOLI.VALORE");
                        sbTmp.Append(" FROM");
                        sbTmp.Append(" ARTICOLI, NOMI_PROPRIETA_ARTICOLI, PROPRIETA_ARTICOLI");
                        sbTmp.Append(" WHERE");
                        sbTmp.Append(" ARTICOLI.BAR_CODE = :pARTICOLO_BAR_CODE");
                        sbTmp.Append(" AND");
                        sbTmp.Append(" NOMI_PROPRIETA_ARTICOLI.NOME_COLONNA = :pNOME_COLONNA");
                        sbTmp.Append(" AND");
                        sbTmp.Append(" PROPRIETA_ARTICOLI.IDPROPRIETA = NOMI_PROPRIETA_ARTICOLI.IDPROPRIETA");
                        sbTmp.Append(" AND");
                        sbTmp.Append(" PROPRIETA_ARTICOLI.IDARTICOLO = ARTICOLI.IDARTICOLO");
                        sbTmp.Append(" AND");
                        sbTmp.Append(" PROPRIETA_ARTICOLI.VALORE = :pVALORE");
                        BufferCheckNewsQueries.Add(nome_colonna, sbTmp.ToString());
                        oParamsTmp.Add(":pARTICOLO_BAR_CODE", null);
                        oParamsTmp.Add(":pNOME_COLONNA", null);
                        oParamsTmp.Add(":pVALORE", null);
                        BufferCheckNewsParams.Add(nome_colonna, oParamsTmp);

                        if (oModelFirst != null)
                        {
                            cChiaveTmp = nome_colonna;
                            if (!this.BufferChekNews.ContainsKey(cChiaveTmp))
                            {
                                this.BufferChekNews.Add(cChiaveTmp, new Dictionary<object, int>());
                            }

                            {
                                sbTmp = new StringBuilder();
                                sbTmp.Append("SELECT DISTINCT ");
                                sbTmp.Append(" ARTICOLI.BAR_CODE||TRIM(NOMI_PROPRIETA_ARTICOLI.NOME_COLONNA)||NVL(PROPRIETA_ARTICOLI.VALORE,'') AS CHIAVE ");
                                sbTmp.Append(" FROM");
                                sbTmp.Append(" ARTICOLI, NOMI_PROPRIETA_ARTICOLI, PROPRIETA_ARTICOLI");
                                sbTmp.Append(" WHERE");
                                sbTmp.Append(" NOMI_PROPRIETA_ARTICOLI.NOME_COLONNA = :pNOME_COLONNA");
                                sbTmp.Append(" AND");
                                sbTmp.Append(" PROPRIETA_ARTICOLI.IDPROPRIETA = NOMI_PROPRIETA_ARTICOLI.IDPROPRIETA");
                                sbTmp.Append(" AND");
                                sbTmp.Append(" PROPRIETA_ARTICOLI.IDARTICOLO = ARTICOLI.IDARTICOLO");

                                // The property name is passed as a parameter, so each cache holds
                                // only the keys of its own property.
                                foreach (DataRow rTmp in clsImportazione.Connection.ExecuteQuery(sbTmp.ToString(), new clsParameters(":pNOME_COLONNA", nome_colonna)).Rows)
                                {
                                    cValueTmp = rTmp["CHIAVE"].ToString();
                                    if (!this.BufferChekNews[cChiaveTmp].ContainsKey(cValueTmp))
                                    {
                                        this.BufferChekNews[cChiaveTmp].Add(cValueTmp, 2);      // Esistente = 2
                                    }
                                }
                            }
                        }
                    }
                }
            }

            // An unknown code, including the empty code of the preloading call, leaves an empty
            // query and null parameters, which CheckNews caches as 0.
            cQuery = "";
            oParams = null;
            if (this.BufferCheckNewsQueries.ContainsKey(CodiceInformazione))
            {
                cQuery = this.BufferCheckNewsQueries[CodiceInformazione];
                oParams = new clsParameters();
                int i = 0;
                // Parameters are filled in the order they were added, one value each; a values
                // array shorter than the list fails here.
                foreach (clsParameter oParam in this.BufferCheckNewsParams[CodiceInformazione].Parameters)
                {
                    oParams.Add(oParam.Name, values[i]);
                    i++;
                }
            }
        }

        #endregion

        /// <summary>
        /// Shows the delete marker over the _NUMBER_ROW_ cell under the pointer and remembers its
        /// row. Every move first hides it, so moving to another column or off the rows removes it.
        /// </summary>
        private void DataGridViewDATA_CellMouseMove(object sender, DataGridViewCellMouseEventArgs e)
        {
            this.lblDelRiga.Visible = false;
            this.RowIndexToDel = -1;

            if (this.dataGridViewDATA.Enabled)
            {
                if (this.IndexCol_NUMBER_ROW_ < 0)
                {
                    try
                    {
                        DataTable oTable = (DataTable)this.dataGridViewDATA.DataSource;
                        // The table ordinal is compared with grid column indexes, which relies on
                        // the grid columns following the table's column order; failures are
                        // ignored and the lookup is tried again on the next move.
                        this.IndexCol_NUMBER_ROW_ = oTable.Columns["_NUMBER_ROW_"].Ordinal;
                    }
                    catch (Exception)
                    {
                    }
                }

                if (e.ColumnIndex == this.IndexCol_NUMBER_ROW_ && e.RowIndex >= 0)
                {
                    this.RowIndexToDel = e.RowIndex;

                    System.Drawing.Rectangle Rett = this.dataGridViewDATA.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, true);
                    // Cell rectangles are relative to the grid; adding the grid's Left and Top
                    // places the label over the cell on the form, one pixel smaller in each
                    // direction.
                    this.lblDelRiga.Location = new System.Drawing.Point(this.dataGridViewDATA.Left + Rett.X, this.dataGridViewDATA.Top + Rett.Y);
                    this.lblDelRiga.Size = new System.Drawing.Size(Rett.Width - 1, Rett.Height - 1);
                    this.lblDelRiga.Visible = true;
                    this.lblDelRiga.BringToFront();
                }
            }
        }

        /// <summary>
        /// Deletes rows after confirmation: every row touched by a selection of more than one cell,
        /// otherwise the row under the marker. The prompt reads "la riga" for one row and the count
        /// otherwise, for example "Eliminare 3 righe ?". Afterwards the marker is reset and
        /// Verifica is enabled, since removed rows can change the duplicate and other findings.
        /// </summary>
        private void LblDelRiga_Click(object sender, EventArgs e)
        {
            if (this.dataGridViewDATA.Enabled)
            {
                if (this.RowIndexToDel >= 0)
                {
                    List<DataRow> RowsToDel = new List<DataRow>();

                    if (this.dataGridViewDATA.SelectedCells.Count > 1)
                    {
                        foreach (DataGridViewCell oCell in this.dataGridViewDATA.SelectedCells)
                        {
                            // Rows are taken from the bound table by grid index. With a filter
                            // applied this is the filtered copy, so the matching XlsTable row is
                            // removed as well when the deletion is confirmed.
                            DataRow oRow = ((DataTable)this.dataGridViewDATA.DataSource).Rows[oCell.RowIndex];
                            // Several selected cells on one row add that row once.
                            if (!RowsToDel.Contains(oRow))
                            {
                                RowsToDel.Add(oRow);
                            }
                        }
                    }
                    else
                    {
                        RowsToDel.Add(((DataTable)this.dataGridViewDATA.DataSource).Rows[this.RowIndexToDel]);
                    }

                    if (System.Windows.Forms.MessageBox.Show("Eliminare " + (RowsToDel.Count == 1 ? "la riga" : RowsToDel.Count.ToString() + " righe") + " ?", "Eliminazione", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question) == DialogResult.Yes)
                    {
                        foreach (DataRow oRow in RowsToDel)
                        {
                            // The XlsTable row with the same _NUMBER_ROW_ is found and removed
                            // before the row leaves the bound table, while its value can still be
                            // read.
                            if ((DataTable)this.dataGridViewDATA.DataSource != this.XlsTable)
                            {
                                foreach (DataRow oRowXls in this.XlsTable.Rows)
                                {
                                    if (oRowXls["_NUMBER_ROW_"].Equals(oRow["_NUMBER_ROW_"]))
                                    {
                                        this.XlsTable.Rows.Remove(oRowXls);
                                        break;
                                    }
                                }
                            }
                            ((DataTable)this.dataGridViewDATA.DataSource).Rows.Remove(oRow);
                        }

                        this.lblDelRiga.Visible = false;
                        this.RowIndexToDel = -1;
                        this.dataGridViewDATA.ClearSelection();

                        // The findings still shown are from before the deletion until Verifica
                        // runs again.
                        this.btnCheck.Enabled = true;
                    }
                }
            }
        }

        /// <summary>
        /// Re-runs the checks with no model, so CheckImportedData uses the last model used; the
        /// button stays disabled until another deletion enables it.
        /// </summary>
        private void BtnCheck_Click(object sender, EventArgs e)
        {
            this.btnCheck.Enabled = false;
            if (this.dataGridViewDATA.DataSource != null)
            {
                CheckImportedData(null);
            }
        }

        #endregion

        #region Export

        /// <summary>
        /// Saves the complete XlsTable, not the filtered view, through clsImportazione. The
        /// progress handler is attached only for the save; removing a new delegate with the same
        /// target and method detaches the one added here. On success the counts are shown and the
        /// form closes with OK; otherwise the error text is shown and the form stays open.
        /// </summary>
        private void SaveData()
        {
            clsImportazione.MessageProgressBar += new clsImportazione.delegateMessageProgressBar(ClsImportazione_MessageProgressBar);
            if (clsImportazione.SaveData(XlsTable))
            {
                System.Windows.Forms.MessageBox.Show(
                    ("Importazione terminata:\r\n")
                     + string.Format("Nuove categorie {0}", clsImportazione.CountCategoriaNew.ToString()) + "\r\n"
                     + string.Format("Categorie Modificate {0}", clsImportazione.CountCategoriaUpd.ToString()) + "\r\n"

                     + string.Format("Nuovi fornitori {0}", clsImportazione.CountFornitoriNew.ToString()) + "\r\n"

                     + string.Format("Nuove aliquote IVA {0}", clsImportazione.CountIvaNew.ToString()) + "\r\n"

                     + string.Format("Nuovi articoli {0}", clsImportazione.CountArticoliNew.ToString()) + "\r\n"
                     + string.Format("Articoli modificati {0}", clsImportazione.CountArticoliUpd.ToString()) + "\r\n"

                     + string.Format("Nuovi listini di acquisto {0}", clsImportazione.CountListiniAcqNew.ToString()) + "\r\n"
                     + string.Format("Listini di acquisto modificati {0}", clsImportazione.CountListiniAcqUpd.ToString()) + "\r\n"

                     + string.Format("Nuovi socnti di acquisto {0}", clsImportazione.CountScontiAcqNew.ToString()) + "\r\n"
                     + string.Format("Sconti di acquisto modificati {0}", clsImportazione.CountScontiAcqUpd.ToString()) + "\r\n"

                     + string.Format("Nuovi listini di vendita {0}", clsImportazione.CountListiniVenNew.ToString()) + "\r\n"
                     + string.Format("Listini di vendita modificati {0}", clsImportazione.CountListiniVenUpd.ToString()) + "\r\n"

                     + string.Format("Nuovi sconti di vendita {0}", clsImportazione.CountScontiVenNew.ToString()) + "\r\n"
                     + string.Format("Sconti di vendita modificati {0}", clsImportazione.CountScontiVenUpd.ToString()), "Importazione", MessageBoxButtons.OK, MessageBoxIcon.Information);

                this.DialogResult = DialogResult.OK;
                this.Close();
            }
            else
            {
                System.Windows.Forms.MessageBox.Show(clsImportazione.GetErrorMessage(), "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            clsImportazione.MessageProgressBar -= new clsImportazione.delegateMessageProgressBar(ClsImportazione_MessageProgressBar);
        }

        /// <summary>
        /// Forwards save progress to the bar panel; DoEvents lets the form repaint while SaveData
        /// is still running.
        /// </summary>
        private void ClsImportazione_MessageProgressBar(string message, int max, int counter)
        {
            this.OReader_InProgress(message, max, counter);
            Application.DoEvents();
        }

        #endregion
    }
}
