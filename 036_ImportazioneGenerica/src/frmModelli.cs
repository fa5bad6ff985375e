/*
 * Lets the user browse import models, edit each model's item-to-column mapping and save, create or
 * delete models. The left grid lists the models returned by clsImportazione.GetModelli().
 * Selecting one binds its Items to the right grid, where clicks either open a floating
 * NumericUpDown over a Colonna cell or toggle the Chiave and Proprieta flags. Every edit sets
 * Modello.Updated, which drives the save prompt on selection change or exit. After each edit
 * CheckColDuplicated recolours the column cells, and successful saves and deletes leave nothing
 * selected and reload the list.
 */
using System;
using System.ComponentModel;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing;
using Priradex.Data;

namespace ImportazioneGenerica
{
    public class frmModelli : frmImportazioneBaseForm
    {
        /// <summary>
        /// Model shown in the edit grid, or null when none is selected; its Updated flag marks
        /// unsaved edits.
        /// </summary>
        private clsModello Modello;
        private IContainer components;
        private ImageList imageListMODELLI;
        private Button btnNew;
        private FlowLayoutPanel flowLayoutPanelMENU;
        private Button btnSave;
        private Button btnDel;
        private Panel panelLIST;
        private Splitter splitter;
        private Panel panelEDIT;
        private Label labelTITLE_LIST;
        private Label lblTITLE_EDIT;
        private DataGridView dataGridViewLIST;
        private DataGridView dataGridViewEDIT;
        private Button btnExit;
        /// <summary>
        /// Floating editor for the Colonna cell; its Enabled state also guards
        /// NumericUpDownCOL_ValueChanged, so value changes made while it is disabled never reach
        /// the model.
        /// </summary>
        private NumericUpDown numericUpDownCOL;

        public frmModelli()
        {
            InitializeComponent();
            this.Shown += new EventHandler(FrmModelli_Shown);
            btnExit.Click += new EventHandler(BtnExit_Click);
            btnNew.Click += new EventHandler(BtnNew_Click);
            dataGridViewLIST.SelectionChanged += new EventHandler(DataGridViewLIST_SelectionChanged);
            dataGridViewEDIT.CellMouseClick += new DataGridViewCellMouseEventHandler(DataGridViewEDIT_CellMouseClick);
            btnSave.Click += new EventHandler(BtnSave_Click);
            btnDel.Click += new EventHandler(BtnDel_Click);
            // Keeps every edit row at least as tall as the overlaid NumericUpDown (27 px in the
            // designer), so the editor does not spill outside the cell.
            dataGridViewEDIT.RowTemplate.MinimumHeight = this.numericUpDownCOL.Height;
            dataGridViewEDIT.Scroll += new ScrollEventHandler(DataGridViewEDIT_Scroll);
            this.numericUpDownCOL.ValueChanged += new EventHandler(NumericUpDownCOL_ValueChanged);
        }

        private void BtnNew_Click(object sender, EventArgs e)
        {
            // The dialog gets the shared connection; the list is reloaded only when it returns OK.
            frmEditNewModello f = new frmEditNewModello(clsImportazione.Connection);
            if (f.ShowDialog() == DialogResult.OK)
            {
                this.CaricaModelli();
            }
            f.Close();
            f.Dispose();
        }

        private void BtnExit_Click(object sender, EventArgs e)
        {
            // If the save fails, the error is shown but the form still closes with Abort.
            if (Modello != null && Modello.Updated)
            {
                if (MessageBox.Show("Salvare le modifiche ?", "Attenzione", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                {
                    if (!clsImportazione.SaveModello(Modello))
                    {
                        MessageBox.Show(clsImportazione.GetErrorMessage(), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    }
                }
            }
            this.DialogResult = DialogResult.Abort;
        }

        private void FrmModelli_Shown(object sender, EventArgs e)
        {
            this.CaricaModelli();
        }

        private void CaricaModelli()
        {
            // The grid is disabled while rebinding so that SelectionChanged events raised by the
            // new DataSource and ClearSelection are ignored by the Enabled check in
            // DataGridViewLIST_SelectionChanged.
            dataGridViewLIST.Enabled = false;
            dataGridViewLIST.DataSource = clsImportazione.GetModelli();
            dataGridViewLIST.ClearSelection();
            dataGridViewLIST.Enabled = true;
            if (clsImportazione.Error != null)
            {
                MessageBox.Show(clsImportazione.GetErrorMessage(), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }


        /// <summary>
        /// Any pending edit is closed first. With unsaved changes the user is asked to save, and
        /// then the list is reloaded with no selection. The newly clicked model is therefore not
        /// opened, and a second click is needed.
        /// </summary>
        private void DataGridViewLIST_SelectionChanged(object sender, EventArgs e)
        {
            this.CloseEditControl();
            if (dataGridViewLIST.Enabled)
            {
                if (Modello != null && Modello.Updated)
                {
                    if (MessageBox.Show("Salvare le modifiche ?", "Attenzione", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                    {
                        if (!clsImportazione.SaveModello(Modello))
                        {
                            MessageBox.Show(clsImportazione.GetErrorMessage(), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
                        }
                    }
                    this.AssignModello(null);
                    this.CaricaModelli();
                    if (clsImportazione.Error != null)
                    {
                        MessageBox.Show(clsImportazione.GetErrorMessage(), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
                        return;
                    }
                }
                else
                {
                    this.AssignModello(null);
                    // Without pending changes the selected row's model is bound; a failed cast is
                    // swallowed and leaves Modello null.
                    if (dataGridViewLIST.Enabled && dataGridViewLIST.SelectedRows.Count > 0 && dataGridViewLIST.SelectedRows[0].DataBoundItem != null)
                    {
                        try
                        {
                            this.AssignModello((clsModello)dataGridViewLIST.SelectedRows[0].DataBoundItem);
                        }
                        catch (Exception)
                        {
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Single point that switches the edit side: null clears the grid and disables Save and
        /// Delete, a model binds its Items and recolours duplicates.
        /// </summary>
        private void AssignModello(clsModello oModello)
        {
            this.Modello = oModello;
            lblTITLE_EDIT.Text = "Modello";
            if (Modello == null)
            {
                btnDel.Enabled = false;
                btnSave.Enabled = false;
                dataGridViewEDIT.DataSource = null;
            }
            else
            {
                lblTITLE_EDIT.Text = string.Format("Modello {0}", this.Modello.Descrizione);
                // The grid edits the model's own Items through this BindingList, so cell changes
                // act on the objects that SaveModello later receives.
                dataGridViewEDIT.DataSource = new BindingList<clsItemModello>(this.Modello.Items);
                dataGridViewEDIT.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells;
                dataGridViewEDIT.Refresh();
                btnDel.Enabled = true;
                btnSave.Enabled = true;
                this.CheckColDuplicated();
            }
        }

        private void BtnSave_Click(object sender, EventArgs e)
        {
            if (Modello != null)
            {
                if (!clsImportazione.SaveModello(Modello))
                {
                    MessageBox.Show(clsImportazione.GetErrorMessage(), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                else
                {
                    // After a successful save the edit grid is cleared and the list reloaded, so
                    // no model stays selected.
                    this.AssignModello(null);
                    this.CaricaModelli();
                    if (clsImportazione.Error != null)
                    {
                        MessageBox.Show(clsImportazione.GetErrorMessage(), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    }
                }
            }
        }

        private void BtnDel_Click(object sender, EventArgs e)
        {
            if (Modello != null)
            {
                if (MessageBox.Show(string.Format("Eliminare il modello \r\n{0} ?", this.Modello.Descrizione), "Eliminazione", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                {
                    bool res = false;
                    // Both deletes run in one transaction: the item rows for the model first, then
                    // the model row. res becomes true only if neither call throws, otherwise the
                    // transaction is rolled back. In both cases the form is cleared and reloaded.
                    clsImportazione.Connection.BeginTransaction();
                    try
                    {
                        clsImportazione.Connection.ExecuteNonQuery("DELETE FROM IMPORT_ARTICOLI_MODELLI_ITEMS WHERE IDMODELLO = :pIDMODELLO",
                            new clsParameters(":pIDMODELLO", this.Modello.IdModello), false);
                        clsImportazione.Connection.ExecuteNonQuery("DELETE FROM IMPORT_ARTICOLI_MODELLI WHERE IDMODELLO = :pIDMODELLO",
                            new clsParameters(":pIDMODELLO", this.Modello.IdModello), false);
                        res = true;
                    }
                    catch (Exception)
                    {
                    }
                    if (res)
                        clsImportazione.Connection.EndTransaction();
                    else
                        clsImportazione.Connection.RollBack();

                    this.AssignModello(null);
                    this.CaricaModelli();
                    if (clsImportazione.Error != null)
                    {
                        MessageBox.Show(clsImportazione.GetErrorMessage(), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    }
                }
            }
        }

        /// <summary>
        /// The selected cell is used rather than the event coordinates; with MultiSelect off and
        /// CellSelect mode it is the clicked cell. Behaviour is tied to column indices: 1 opens the
        /// Colonna editor, 2 toggles Chiave and 3 toggles Proprieta, so reordering the bound
        /// properties changes what each click does. The toggles are refused for items whose
        /// CodiceInformazione is listed in clsImportazione.Proprieta.
        /// </summary>
        private void DataGridViewEDIT_CellMouseClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            this.CloseEditControl();
            if (Modello != null && dataGridViewEDIT.Enabled && dataGridViewEDIT.SelectedCells.Count > 0)
            {
                try
                {
                    DataGridViewCell Cell = dataGridViewEDIT.SelectedCells[0];
                    clsItemModello item = (clsItemModello)Cell.OwningRow.DataBoundItem;
                    switch (Cell.ColumnIndex)
                    {
                        case 1:
                            this.OpenEditControl(Cell);
                            break;
                        case 2:
                            if (!clsImportazione.Proprieta.Contains(item.CodiceInformazione))
                            {
                                item.Chiave = !item.Chiave;
                                Modello.Updated = true;
                            }
                            break;
                        case 3:
                            if (!clsImportazione.Proprieta.Contains(item.CodiceInformazione))
                            {
                                item.Proprieta = !item.Proprieta;
                                Modello.Updated = true;
                            }
                            break;
                    }
                }
                catch (Exception)
                {

                }
            }
        }

        /// <summary>
        /// The editor sits at fixed form coordinates, so it is hidden on scroll instead of being
        /// left over the wrong cell.
        /// </summary>
        private void DataGridViewEDIT_Scroll(object sender, ScrollEventArgs e)
        {
            this.CloseEditControl();
        }

        /// <summary>
        /// The control is moved onto the form so it can overlap the grid. The cell rectangle,
        /// relative to the grid, is shifted by panelEDIT's location plus one row-template height.
        /// For example, a cell at (100, 40) with panelEDIT at (240, 108) and row height h lands at
        /// (340, 148 + h).
        /// </summary>
        private void OpenEditControl(DataGridViewCell Cell)
        {
            clsItemModello item = (clsItemModello)Cell.OwningRow.DataBoundItem;
            numericUpDownCOL.Parent = this;
            Rectangle rCell = dataGridViewEDIT.GetCellDisplayRectangle(Cell.ColumnIndex, Cell.RowIndex, false);
            this.numericUpDownCOL.Location = new Point(rCell.X + panelEDIT.Location.X, rCell.Y + panelEDIT.Location.Y + dataGridViewEDIT.RowTemplate.Height);
            this.numericUpDownCOL.Size = rCell.Size;
            // Value is set while the control is still disabled, so this assignment does not mark
            // the model as updated; Enabled is switched on only afterwards.
            this.numericUpDownCOL.Value = item.Colonna;

            numericUpDownCOL.Visible = true;
            numericUpDownCOL.BringToFront();
            numericUpDownCOL.Enabled = true;
        }

        /// <summary>
        /// Disabling before resetting Value to 0 keeps the reset from being written into the
        /// selected item as Colonna 0.
        /// </summary>
        private void CloseEditControl()
        {
            numericUpDownCOL.Enabled = false;
            numericUpDownCOL.Visible = false;
            numericUpDownCOL.Value = 0;
        }

        /// <summary>
        /// Writes the spinner value (0 to 10000) into the selected item's Colonna, marks the model
        /// updated and recolours duplicates; errors from the cast are swallowed.
        /// </summary>
        private void NumericUpDownCOL_ValueChanged(object sender, EventArgs e)
        {
            if (numericUpDownCOL.Enabled)
            {
                if (Modello != null && dataGridViewEDIT.SelectedCells.Count > 0)
                {
                    try
                    {
                        clsItemModello item = (clsItemModello)dataGridViewEDIT.SelectedCells[0].OwningRow.DataBoundItem;
                        item.Colonna = (long)numericUpDownCOL.Value;

                        Modello.Updated = true;
                        this.CheckColDuplicated();
                    }
                    catch (Exception)
                    {

                    }
                }
            }
        }

        /// <summary>
        /// Each Colonna cell is reset to the default colour and right-aligned, and each value above
        /// 0 turns green and is collected. Values occurring more than once are then painted red.
        /// For example, Colonna 3, 5, 3, 0 gives rows 1 and 3 red, row 2 green and row 4
        /// uncoloured. 0 is never collected, so several items at 0 never count as duplicates.
        /// </summary>
        private void CheckColDuplicated()
        {
            List<long> Cols = new List<long>();
            List<long> ColsDuplicated = new List<long>();
            foreach (DataGridViewRow Row in dataGridViewEDIT.Rows)
            {
                Row.Cells[1].Style.BackColor = dataGridViewEDIT.RowTemplate.DefaultCellStyle.BackColor;
                if (Row.DataBoundItem != null)
                {
                    clsItemModello item = (clsItemModello)Row.DataBoundItem;
                    Row.Cells[1].Style.Alignment = DataGridViewContentAlignment.MiddleRight;
                    if (item.Colonna > 0)
                    {
                        Row.Cells[1].Style.BackColor = Color.LightGreen;
                        Cols.Add(item.Colonna);
                    }
                }
            }

            // Quadratic count per value; a duplicated value is added once per occurrence, which
            // Contains below tolerates.
            foreach (long K in Cols)
            {
                int I = 0;
                foreach (long L in Cols)
                {
                    if (L == K)
                        I++;
                }
                if (I > 1)
                    ColsDuplicated.Add(K);
            }

            if (ColsDuplicated.Count > 0)
            {
                foreach (DataGridViewRow Row in dataGridViewEDIT.Rows)
                {
                    if (Row.DataBoundItem != null)
                    {
                        clsItemModello item = (clsItemModello)Row.DataBoundItem;
                        if (item.Colonna > 0 && ColsDuplicated.Contains(item.Colonna))
                        {
                            Row.Cells[1].Style.BackColor = Color.Red;
                        }
                    }
                }
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer layout: button strip docked top, model list docked left, a splitter, and the
        /// edit panel filling the rest, with numericUpDownCOL hidden and disabled inside panelEDIT.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new Container();
            ComponentResourceManager resources = new ComponentResourceManager(typeof(frmModelli));
            this.imageListMODELLI = new ImageList(this.components);
            this.btnNew = new Button();
            this.flowLayoutPanelMENU = new FlowLayoutPanel();
            this.btnSave = new Button();
            this.btnDel = new Button();
            this.btnExit = new Button();
            this.panelLIST = new Panel();
            this.dataGridViewLIST = new DataGridView();
            this.labelTITLE_LIST = new Label();
            this.splitter = new Splitter();
            this.panelEDIT = new Panel();
            this.numericUpDownCOL = new NumericUpDown();
            this.dataGridViewEDIT = new DataGridView();
            this.lblTITLE_EDIT = new Label();
            this.flowLayoutPanelMENU.SuspendLayout();
            this.panelLIST.SuspendLayout();
            ((ISupportInitialize)(this.dataGridViewLIST)).BeginInit();
            this.panelEDIT.SuspendLayout();
            ((ISupportInitialize)(this.numericUpDownCOL)).BeginInit();
            ((ISupportInitialize)(this.dataGridViewEDIT)).BeginInit();
            this.SuspendLayout();
            // 
            // imageListMODELLI
            // 
            this.imageListMODELLI.ImageStream = ((ImageListStreamer)(resources.GetObject("imageListMODELLI.ImageStream")));
            this.imageListMODELLI.TransparentColor = Color.Transparent;
            this.imageListMODELLI.Images.SetKeyName(0, "book_add_128.png");
            this.imageListMODELLI.Images.SetKeyName(1, "book_remove_128.png");
            this.imageListMODELLI.Images.SetKeyName(2, "book_save_128.png");
            this.imageListMODELLI.Images.SetKeyName(3, "book_close_128.png");
            this.imageListMODELLI.Images.SetKeyName(4, "book_reload_128.png");
            // 
            // btnNew
            // 
            this.btnNew.BackColor = Color.Gainsboro;
            this.btnNew.ImageIndex = 0;
            this.btnNew.ImageList = this.imageListMODELLI;
            this.btnNew.Location = new Point(3, 3);
            this.btnNew.Name = "btnNew";
            this.btnNew.Size = new Size(150, 100);
            this.btnNew.TabIndex = 1;
            this.btnNew.Text = "Nuovo";
            this.btnNew.TextImageRelation = TextImageRelation.ImageAboveText;
            this.btnNew.UseVisualStyleBackColor = false;
            // 
            // flowLayoutPanelMENU
            // 
            this.flowLayoutPanelMENU.BorderStyle = BorderStyle.FixedSingle;
            this.flowLayoutPanelMENU.Controls.Add(this.btnNew);
            this.flowLayoutPanelMENU.Controls.Add(this.btnSave);
            this.flowLayoutPanelMENU.Controls.Add(this.btnDel);
            this.flowLayoutPanelMENU.Controls.Add(this.btnExit);
            this.flowLayoutPanelMENU.Dock = DockStyle.Top;
            this.flowLayoutPanelMENU.Location = new Point(0, 0);
            this.flowLayoutPanelMENU.Name = "flowLayoutPanelMENU";
            this.flowLayoutPanelMENU.Size = new Size(709, 108);
            this.flowLayoutPanelMENU.TabIndex = 1;
            // 
            // btnSave
            // 
            this.btnSave.BackColor = Color.Gainsboro;
            this.btnSave.ImageIndex = 2;
            this.btnSave.ImageList = this.imageListMODELLI;
            this.btnSave.Location = new Point(159, 3);
            this.btnSave.Name = "btnSave";
            this.btnSave.Size = new Size(150, 100);
            this.btnSave.TabIndex = 2;
            this.btnSave.Text = "Salva";
            this.btnSave.TextImageRelation = TextImageRelation.ImageAboveText;
            this.btnSave.UseVisualStyleBackColor = false;
            // 
            // btnDel
            // 
            this.btnDel.BackColor = Color.Gainsboro;
            this.btnDel.ImageIndex = 1;
            this.btnDel.ImageList = this.imageListMODELLI;
            this.btnDel.Location = new Point(315, 3);
            this.btnDel.Name = "btnDel";
            this.btnDel.Size = new Size(150, 100);
            this.btnDel.TabIndex = 3;
            this.btnDel.Text = "Elimina";
            this.btnDel.TextImageRelation = TextImageRelation.ImageAboveText;
            this.btnDel.UseVisualStyleBackColor = false;
            // 
            // btnExit
            // 
            this.btnExit.BackColor = Color.Gainsboro;
            this.btnExit.ImageIndex = 3;
            this.btnExit.ImageList = this.imageListMODELLI;
            this.btnExit.Location = new Point(471, 3);
            this.btnExit.Name = "btnExit";
            this.btnExit.Size = new Size(150, 100);
            this.btnExit.TabIndex = 4;
            this.btnExit.Text = "Uscita";
            this.btnExit.TextImageRelation = TextImageRelation.ImageAboveText;
            this.btnExit.UseVisualStyleBackColor = false;
            // 
            // panelLIST
            // 
            this.panelLIST.BorderStyle = BorderStyle.FixedSingle;
            this.panelLIST.Controls.Add(this.dataGridViewLIST);
            this.panelLIST.Controls.Add(this.labelTITLE_LIST);
            this.panelLIST.Dock = DockStyle.Left;
            this.panelLIST.Location = new Point(0, 108);
            this.panelLIST.Name = "panelLIST";
            this.panelLIST.Size = new Size(230, 433);
            this.panelLIST.TabIndex = 2;
            // 
            // dataGridViewLIST
            // 
            this.dataGridViewLIST.AllowUserToAddRows = false;
            this.dataGridViewLIST.AllowUserToDeleteRows = false;
            this.dataGridViewLIST.AllowUserToResizeColumns = false;
            this.dataGridViewLIST.AllowUserToResizeRows = false;
            this.dataGridViewLIST.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
            this.dataGridViewLIST.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dataGridViewLIST.ColumnHeadersVisible = false;
            this.dataGridViewLIST.Dock = DockStyle.Fill;
            this.dataGridViewLIST.EditMode = DataGridViewEditMode.EditProgrammatically;
            this.dataGridViewLIST.Location = new Point(0, 26);
            this.dataGridViewLIST.MultiSelect = false;
            this.dataGridViewLIST.Name = "dataGridViewLIST";
            this.dataGridViewLIST.ReadOnly = true;
            this.dataGridViewLIST.RowHeadersVisible = false;
            this.dataGridViewLIST.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            this.dataGridViewLIST.Size = new Size(228, 405);
            this.dataGridViewLIST.TabIndex = 1;
            // 
            // labelTITLE_LIST
            // 
            this.labelTITLE_LIST.BackColor = Color.Transparent;
            this.labelTITLE_LIST.Dock = DockStyle.Top;
            this.labelTITLE_LIST.Location = new Point(0, 0);
            this.labelTITLE_LIST.Name = "labelTITLE_LIST";
            this.labelTITLE_LIST.Size = new Size(228, 26);
            this.labelTITLE_LIST.TabIndex = 0;
            this.labelTITLE_LIST.Text = "Modelli";
            this.labelTITLE_LIST.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // splitter
            // 
            this.splitter.BackColor = Color.DarkGray;
            this.splitter.Location = new Point(230, 108);
            this.splitter.Name = "splitter";
            this.splitter.Size = new Size(10, 433);
            this.splitter.TabIndex = 3;
            this.splitter.TabStop = false;
            // 
            // panelEDIT
            // 
            this.panelEDIT.BorderStyle = BorderStyle.FixedSingle;
            this.panelEDIT.Controls.Add(this.numericUpDownCOL);
            this.panelEDIT.Controls.Add(this.dataGridViewEDIT);
            this.panelEDIT.Controls.Add(this.lblTITLE_EDIT);
            this.panelEDIT.Dock = DockStyle.Fill;
            this.panelEDIT.Location = new Point(240, 108);
            this.panelEDIT.Name = "panelEDIT";
            this.panelEDIT.Size = new Size(469, 433);
            this.panelEDIT.TabIndex = 4;
            // 
            // numericUpDownCOL
            // 
            this.numericUpDownCOL.Enabled = false;
            this.numericUpDownCOL.Location = new Point(208, 171);
            this.numericUpDownCOL.Maximum = new decimal(new int[] { 10000, 0, 0, 0 });
            this.numericUpDownCOL.Name = "numericUpDownCOL";
            this.numericUpDownCOL.Size = new Size(120, 27);
            this.numericUpDownCOL.TabIndex = 3;
            this.numericUpDownCOL.TextAlign = HorizontalAlignment.Right;
            this.numericUpDownCOL.Visible = false;
            // 
            // dataGridViewEDIT
            // 
            this.dataGridViewEDIT.AllowUserToAddRows = false;
            this.dataGridViewEDIT.AllowUserToDeleteRows = false;
            this.dataGridViewEDIT.AllowUserToResizeColumns = false;
            this.dataGridViewEDIT.AllowUserToResizeRows = false;
            this.dataGridViewEDIT.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dataGridViewEDIT.Dock = DockStyle.Fill;
            this.dataGridViewEDIT.EditMode = DataGridViewEditMode.EditProgrammatically;
            this.dataGridViewEDIT.Location = new Point(0, 26);
            this.dataGridViewEDIT.MultiSelect = false;
            this.dataGridViewEDIT.Name = "dataGridViewEDIT";
            this.dataGridViewEDIT.ReadOnly = true;
            this.dataGridViewEDIT.RowHeadersVisible = false;
            this.dataGridViewEDIT.SelectionMode = DataGridViewSelectionMode.CellSelect;
            this.dataGridViewEDIT.Size = new Size(467, 405);
            this.dataGridViewEDIT.TabIndex = 2;
            // 
            // lblTITLE_EDIT
            // 
            this.lblTITLE_EDIT.BackColor = Color.Transparent;
            this.lblTITLE_EDIT.Dock = DockStyle.Top;
            this.lblTITLE_EDIT.Location = new Point(0, 0);
            this.lblTITLE_EDIT.Name = "lblTITLE_EDIT";
            this.lblTITLE_EDIT.Size = new Size(467, 26);
            this.lblTITLE_EDIT.TabIndex = 1;
            this.lblTITLE_EDIT.Text = "Modello";
            this.lblTITLE_EDIT.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // frmModelli
            // 
            this.Animated = false;
            this.ClientSize = new Size(709, 541);
            this.Controls.Add(this.panelEDIT);
            this.Controls.Add(this.splitter);
            this.Controls.Add(this.panelLIST);
            this.Controls.Add(this.flowLayoutPanelMENU);
            this.Name = "frmModelli";
            this.Opacity = 1D;
            this.ShowInTaskbar = false;
            this.Text = "Modelli";
            this.TopMost = true;
            this.WindowState = FormWindowState.Maximized;
            this.flowLayoutPanelMENU.ResumeLayout(false);
            this.panelLIST.ResumeLayout(false);
            ((ISupportInitialize)(this.dataGridViewLIST)).EndInit();
            this.panelEDIT.ResumeLayout(false);
            ((ISupportInitialize)(this.numericUpDownCOL)).EndInit();
            ((ISupportInitialize)(this.dataGridViewEDIT)).EndInit();
            this.ResumeLayout(false);
        }
    }
}
