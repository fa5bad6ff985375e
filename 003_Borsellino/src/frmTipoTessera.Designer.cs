using System.Windows.Forms;
namespace Borsellino
{
    partial class frmTipoTessera
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Codice generato da Progettazione Windows Form

        /// <summary>
        /// Metodo necessario per il supporto della finestra di progettazione. Non modificare
        /// il contenuto del metodo con l'editor di codice.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmTipoTessera));
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
            this.pnlMenuTop = new System.Windows.Forms.Panel();
            this.btnSAV = new System.Windows.Forms.Button();
            this.btnDEL = new System.Windows.Forms.Button();
            this.btnADD = new System.Windows.Forms.Button();
            this.btnEXIT = new System.Windows.Forms.Button();
            this.pictureBox1 = new System.Windows.Forms.PictureBox();
            this.pnlEdit = new System.Windows.Forms.Panel();
            this.txtTipology = new System.Windows.Forms.TextBox();
            this.lblTipology = new System.Windows.Forms.Label();
            this.dgvTAGLI = new System.Windows.Forms.DataGridView();
            this.chkCONC = new System.Windows.Forms.CheckBox();
            this.chkBOX = new System.Windows.Forms.CheckBox();
            this.txtPar = new System.Windows.Forms.TextBox();
            this.lblPar = new System.Windows.Forms.Label();
            this.txtKey = new System.Windows.Forms.TextBox();
            this.lblKey = new System.Windows.Forms.Label();
            this.cmbCIRCUITO = new System.Windows.Forms.ComboBox();
            this.txtDescr = new System.Windows.Forms.TextBox();
            this.lblDescr = new System.Windows.Forms.Label();
            this.lblCircuito = new System.Windows.Forms.Label();
            this.dgvTIPO_TESSERA = new System.Windows.Forms.DataGridView();
            this.pnlMenuTop.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
            this.pnlEdit.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvTAGLI)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dgvTIPO_TESSERA)).BeginInit();
            this.SuspendLayout();
            // 
            // pnlMenuTop
            // 
            this.pnlMenuTop.Controls.Add(this.btnSAV);
            this.pnlMenuTop.Controls.Add(this.btnDEL);
            this.pnlMenuTop.Controls.Add(this.btnADD);
            this.pnlMenuTop.Controls.Add(this.btnEXIT);
            this.pnlMenuTop.Controls.Add(this.pictureBox1);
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
            this.btnSAV.TabIndex = 3;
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
            this.btnDEL.TabIndex = 2;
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
            this.btnADD.TabIndex = 1;
            this.btnADD.Text = "Nuova";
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
            this.btnEXIT.TabIndex = 0;
            this.btnEXIT.Text = "Chiudi";
            this.btnEXIT.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.btnEXIT.UseVisualStyleBackColor = true;
            this.btnEXIT.Click += new System.EventHandler(this.btnEXIT_Click);
            // 
            // pictureBox1
            // 
            this.pictureBox1.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("pictureBox1.BackgroundImage")));
            this.pictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom;
            this.pictureBox1.Dock = System.Windows.Forms.DockStyle.Left;
            this.pictureBox1.Location = new System.Drawing.Point(2, 2);
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.Size = new System.Drawing.Size(98, 70);
            this.pictureBox1.TabIndex = 4;
            this.pictureBox1.TabStop = false;
            // 
            // pnlEdit
            // 
            this.pnlEdit.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.pnlEdit.Controls.Add(this.txtTipology);
            this.pnlEdit.Controls.Add(this.lblTipology);
            this.pnlEdit.Controls.Add(this.dgvTAGLI);
            this.pnlEdit.Controls.Add(this.chkCONC);
            this.pnlEdit.Controls.Add(this.chkBOX);
            this.pnlEdit.Controls.Add(this.txtPar);
            this.pnlEdit.Controls.Add(this.lblPar);
            this.pnlEdit.Controls.Add(this.txtKey);
            this.pnlEdit.Controls.Add(this.lblKey);
            this.pnlEdit.Controls.Add(this.cmbCIRCUITO);
            this.pnlEdit.Controls.Add(this.txtDescr);
            this.pnlEdit.Controls.Add(this.lblDescr);
            this.pnlEdit.Controls.Add(this.lblCircuito);
            this.pnlEdit.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlEdit.Enabled = false;
            this.pnlEdit.Location = new System.Drawing.Point(0, 74);
            this.pnlEdit.Name = "pnlEdit";
            this.pnlEdit.Size = new System.Drawing.Size(554, 193);
            this.pnlEdit.TabIndex = 1;
            // 
            // txtTipology
            // 
            this.txtTipology.Location = new System.Drawing.Point(93, 67);
            this.txtTipology.MaxLength = 50;
            this.txtTipology.Name = "txtTipology";
            this.txtTipology.Size = new System.Drawing.Size(289, 23);
            this.txtTipology.TabIndex = 4;
            // 
            // lblTipology
            // 
            this.lblTipology.AutoSize = true;
            this.lblTipology.Location = new System.Drawing.Point(4, 70);
            this.lblTipology.Name = "lblTipology";
            this.lblTipology.Size = new System.Drawing.Size(50, 16);
            this.lblTipology.TabIndex = 11;
            this.lblTipology.Text = "Codice";
            // 
            // dgvTAGLI
            // 
            this.dgvTAGLI.AllowUserToAddRows = false;
            this.dgvTAGLI.AllowUserToDeleteRows = false;
            this.dgvTAGLI.AllowUserToResizeColumns = false;
            this.dgvTAGLI.AllowUserToResizeRows = false;
            dataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(224)))), ((int)(((byte)(224)))));
            this.dgvTAGLI.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle1;
            this.dgvTAGLI.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvTAGLI.Dock = System.Windows.Forms.DockStyle.Right;
            this.dgvTAGLI.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically;
            this.dgvTAGLI.Location = new System.Drawing.Point(398, 0);
            this.dgvTAGLI.MultiSelect = false;
            this.dgvTAGLI.Name = "dgvTAGLI";
            this.dgvTAGLI.RowHeadersVisible = false;
            this.dgvTAGLI.RowTemplate.Height = 30;
            this.dgvTAGLI.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dgvTAGLI.Size = new System.Drawing.Size(152, 189);
            this.dgvTAGLI.TabIndex = 11;
            // 
            // chkCONC
            // 
            this.chkCONC.AutoSize = true;
            this.chkCONC.Location = new System.Drawing.Point(197, 159);
            this.chkCONC.Name = "chkCONC";
            this.chkCONC.Size = new System.Drawing.Size(158, 20);
            this.chkCONC.TabIndex = 10;
            this.chkCONC.Text = "Concession Abilitato";
            this.chkCONC.UseVisualStyleBackColor = true;
            // 
            // chkBOX
            // 
            this.chkBOX.AutoSize = true;
            this.chkBOX.Location = new System.Drawing.Point(45, 159);
            this.chkBOX.Name = "chkBOX";
            this.chkBOX.Size = new System.Drawing.Size(146, 20);
            this.chkBOX.TabIndex = 9;
            this.chkBOX.Text = "BoxOffice Abilitato";
            this.chkBOX.UseVisualStyleBackColor = true;
            // 
            // txtPar
            // 
            this.txtPar.Location = new System.Drawing.Point(93, 126);
            this.txtPar.MaxLength = 50;
            this.txtPar.Name = "txtPar";
            this.txtPar.Size = new System.Drawing.Size(289, 23);
            this.txtPar.TabIndex = 8;
            this.txtPar.GotFocus += new System.EventHandler(this.txtPar_GotFocus);
            // 
            // lblPar
            // 
            this.lblPar.AutoSize = true;
            this.lblPar.Location = new System.Drawing.Point(4, 129);
            this.lblPar.Name = "lblPar";
            this.lblPar.Size = new System.Drawing.Size(72, 16);
            this.lblPar.TabIndex = 7;
            this.lblPar.Text = "Parametri";
            // 
            // txtKey
            // 
            this.txtKey.Location = new System.Drawing.Point(93, 96);
            this.txtKey.MaxLength = 50;
            this.txtKey.Name = "txtKey";
            this.txtKey.Size = new System.Drawing.Size(289, 23);
            this.txtKey.TabIndex = 6;
            this.txtKey.GotFocus += new System.EventHandler(this.txtKey_GotFocus);
            // 
            // lblKey
            // 
            this.lblKey.AutoSize = true;
            this.lblKey.Location = new System.Drawing.Point(4, 99);
            this.lblKey.Name = "lblKey";
            this.lblKey.Size = new System.Drawing.Size(51, 16);
            this.lblKey.TabIndex = 5;
            this.lblKey.Text = "Chiave";
            // 
            // cmbCIRCUITO
            // 
            this.cmbCIRCUITO.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbCIRCUITO.FormattingEnabled = true;
            this.cmbCIRCUITO.Location = new System.Drawing.Point(93, 7);
            this.cmbCIRCUITO.Name = "cmbCIRCUITO";
            this.cmbCIRCUITO.Size = new System.Drawing.Size(289, 24);
            this.cmbCIRCUITO.TabIndex = 1;
            // 
            // txtDescr
            // 
            this.txtDescr.Location = new System.Drawing.Point(93, 38);
            this.txtDescr.MaxLength = 50;
            this.txtDescr.Name = "txtDescr";
            this.txtDescr.Size = new System.Drawing.Size(289, 23);
            this.txtDescr.TabIndex = 3;
            this.txtDescr.GotFocus += new System.EventHandler(this.txtDescr_GotFocus);
            // 
            // lblDescr
            // 
            this.lblDescr.AutoSize = true;
            this.lblDescr.Location = new System.Drawing.Point(4, 41);
            this.lblDescr.Name = "lblDescr";
            this.lblDescr.Size = new System.Drawing.Size(82, 16);
            this.lblDescr.TabIndex = 2;
            this.lblDescr.Text = "Descrizione";
            // 
            // lblCircuito
            // 
            this.lblCircuito.AutoSize = true;
            this.lblCircuito.Location = new System.Drawing.Point(4, 10);
            this.lblCircuito.Name = "lblCircuito";
            this.lblCircuito.Size = new System.Drawing.Size(57, 16);
            this.lblCircuito.TabIndex = 0;
            this.lblCircuito.Text = "Circuito";
            // 
            // dgvTIPO_TESSERA
            // 
            this.dgvTIPO_TESSERA.AllowUserToAddRows = false;
            this.dgvTIPO_TESSERA.AllowUserToDeleteRows = false;
            this.dgvTIPO_TESSERA.AllowUserToResizeColumns = false;
            this.dgvTIPO_TESSERA.AllowUserToResizeRows = false;
            dataGridViewCellStyle2.BackColor = System.Drawing.Color.Silver;
            dataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black;
            this.dgvTIPO_TESSERA.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle2;
            this.dgvTIPO_TESSERA.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvTIPO_TESSERA.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dgvTIPO_TESSERA.Location = new System.Drawing.Point(0, 267);
            this.dgvTIPO_TESSERA.MultiSelect = false;
            this.dgvTIPO_TESSERA.Name = "dgvTIPO_TESSERA";
            this.dgvTIPO_TESSERA.RowHeadersVisible = false;
            this.dgvTIPO_TESSERA.RowTemplate.Height = 44;
            this.dgvTIPO_TESSERA.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dgvTIPO_TESSERA.Size = new System.Drawing.Size(554, 196);
            this.dgvTIPO_TESSERA.TabIndex = 2;
            this.dgvTIPO_TESSERA.SelectionChanged += new System.EventHandler(this.dgvTIPO_TESSERA_SelectionChanged);
            // 
            // frmTipoTessera
            // 
            this.ClientSize = new System.Drawing.Size(554, 463);
            this.ControlBox = false;
            this.Controls.Add(this.dgvTIPO_TESSERA);
            this.Controls.Add(this.pnlEdit);
            this.Controls.Add(this.pnlMenuTop);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "frmTipoTessera";
            this.Text = "Tipologie Tessere";
            this.pnlMenuTop.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
            this.pnlEdit.ResumeLayout(false);
            this.pnlEdit.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvTAGLI)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dgvTIPO_TESSERA)).EndInit();
            this.ResumeLayout(false);
        }

        #endregion

        private Panel pnlMenuTop;
        private Button btnEXIT;
        private Button btnSAV;
        private Button btnDEL;
        private Button btnADD;
        private Panel pnlEdit;
        private TextBox txtDescr;
        private Label lblDescr;
        private Label lblCircuito;
        private ComboBox cmbCIRCUITO;
        private CheckBox chkCONC;
        private CheckBox chkBOX;
        private TextBox txtPar;
        private Label lblPar;
        private TextBox txtKey;
        private Label lblKey;
        private DataGridView dgvTIPO_TESSERA;
        private DataGridView dgvTAGLI;
        private PictureBox pictureBox1;
        private TextBox txtTipology;
        private Label lblTipology;
    }
}
