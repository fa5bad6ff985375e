/*
 * Modal picker that lists the models from clsImportazione.GetModelli() and returns one. Conferma
 * is enabled only while a row is selected. Confirming stores the row's model in the public Modello
 * field and closes with OK, while Uscita closes with Abort.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;

namespace ImportazioneGenerica
{
    public class frmSelezioneModello : frmImportazioneBaseForm
    {
        /// <summary>
        /// Set only on confirmation; callers should read it after checking for DialogResult.OK.
        /// </summary>
        public clsModello Modello;
        private IContainer components;
        private DataGridView dataGridViewLIST;
        private Panel panelBtns;
        private ImageList imageListMODELLI;
        private Button btnSave;
        private Button btnExit;

        public frmSelezioneModello()
        {
            InitializeComponent();
            this.Shown += new EventHandler(FrmSelezioneModello_Shown);
            btnSave.Enabled = false;
            dataGridViewLIST.SelectionChanged += new EventHandler(DataGridViewLIST_SelectionChanged);
            btnSave.Click += new EventHandler(BtnSave_Click);
            btnExit.Click += new EventHandler(BtnExit_Click);
        }

        private void BtnExit_Click(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.Abort;
        }

        private void BtnSave_Click(object sender, EventArgs e)
        {
            if (dataGridViewLIST.Enabled && dataGridViewLIST.SelectedRows.Count > 0)
            {
                this.Modello = (clsModello)dataGridViewLIST.SelectedRows[0].DataBoundItem;
                this.DialogResult = DialogResult.OK;
            }
        }

        /// <summary>
        /// While the grid is disabled during loading, the button stays off, so the list opens with
        /// nothing confirmable.
        /// </summary>
        private void DataGridViewLIST_SelectionChanged(object sender, EventArgs e)
        {
            btnSave.Enabled = false;
            if (dataGridViewLIST.Enabled && dataGridViewLIST.SelectedRows.Count > 0)
            {
                btnSave.Enabled = true;
            }
        }

        /// <summary>
        /// Row height is set before binding so the generated rows use it; disabling the grid around
        /// binding and ClearSelection keeps Conferma disabled until the user picks a row.
        /// </summary>
        private void FrmSelezioneModello_Shown(object sender, EventArgs e)
        {
            dataGridViewLIST.Enabled = false;
            dataGridViewLIST.RowTemplate.Height = 50;
            dataGridViewLIST.DataSource = clsImportazione.GetModelli();
            dataGridViewLIST.ClearSelection();
            dataGridViewLIST.Enabled = true;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.components = new Container();
            ComponentResourceManager resources = new ComponentResourceManager(typeof(frmSelezioneModello));
            this.dataGridViewLIST = new DataGridView();
            this.panelBtns = new Panel();
            this.btnSave = new Button();
            this.imageListMODELLI = new ImageList(this.components);
            this.btnExit = new Button();
            ((ISupportInitialize)(this.dataGridViewLIST)).BeginInit();
            this.panelBtns.SuspendLayout();
            this.SuspendLayout();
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
            this.dataGridViewLIST.Location = new Point(0, 0);
            this.dataGridViewLIST.Name = "dataGridViewLIST";
            this.dataGridViewLIST.ReadOnly = true;
            this.dataGridViewLIST.RowHeadersVisible = false;
            this.dataGridViewLIST.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            this.dataGridViewLIST.Size = new Size(307, 195);
            this.dataGridViewLIST.TabIndex = 0;
            // 
            // panelBtns
            // 
            this.panelBtns.Controls.Add(this.btnSave);
            this.panelBtns.Controls.Add(this.btnExit);
            this.panelBtns.Dock = DockStyle.Bottom;
            this.panelBtns.Location = new Point(0, 195);
            this.panelBtns.Name = "panelBtns";
            this.panelBtns.Size = new Size(307, 105);
            this.panelBtns.TabIndex = 1;
            // 
            // btnSave
            // 
            this.btnSave.BackColor = Color.Gainsboro;
            this.btnSave.ImageIndex = 2;
            this.btnSave.ImageList = this.imageListMODELLI;
            this.btnSave.Location = new Point(154, 2);
            this.btnSave.Name = "btnSave";
            this.btnSave.Size = new Size(150, 100);
            this.btnSave.TabIndex = 5;
            this.btnSave.Text = "Conferma";
            this.btnSave.TextImageRelation = TextImageRelation.ImageAboveText;
            this.btnSave.UseVisualStyleBackColor = false;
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
            // btnExit
            // 
            this.btnExit.BackColor = Color.Gainsboro;
            this.btnExit.ImageIndex = 3;
            this.btnExit.ImageList = this.imageListMODELLI;
            this.btnExit.Location = new Point(3, 2);
            this.btnExit.Name = "btnExit";
            this.btnExit.Size = new Size(150, 100);
            this.btnExit.TabIndex = 6;
            this.btnExit.Text = "Uscita";
            this.btnExit.TextImageRelation = TextImageRelation.ImageAboveText;
            this.btnExit.UseVisualStyleBackColor = false;
            // 
            // frmSelezioneModello
            // 
            this.ClientSize = new Size(307, 300);
            this.Controls.Add(this.dataGridViewLIST);
            this.Controls.Add(this.panelBtns);
            this.Name = "frmSelezioneModello";
            this.Opacity = 1D;
            this.Text = "Selezione Modello";
            this.TopMost = true;
            ((ISupportInitialize)(this.dataGridViewLIST)).EndInit();
            this.panelBtns.ResumeLayout(false);
            this.ResumeLayout(false);
        }
    }
}
