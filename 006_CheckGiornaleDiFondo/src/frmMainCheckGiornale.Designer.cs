namespace CheckGiornaleDiFondo
{
    partial class frmMainCheckGiornale
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.dgvDocNonValidi = new System.Windows.Forms.DataGridView();
            this.treeViewDocs = new System.Windows.Forms.TreeView();
            this.splitter1 = new System.Windows.Forms.Splitter();
            this.folderBrowserDialog = new System.Windows.Forms.FolderBrowserDialog();
            this.pnlParameters = new System.Windows.Forms.Panel();
            this.btnAvvioControllo = new System.Windows.Forms.Button();
            this.pnlPath = new System.Windows.Forms.Panel();
            this.txtPath = new System.Windows.Forms.TextBox();
            this.chkFiles = new System.Windows.Forms.CheckBox();
            this.btnBrowse = new System.Windows.Forms.Button();
            this.pnlPeriodo = new System.Windows.Forms.Panel();
            this.dtAl = new System.Windows.Forms.DateTimePicker();
            this.lblAl = new System.Windows.Forms.Label();
            this.dtDal = new System.Windows.Forms.DateTimePicker();
            this.lblDal = new System.Windows.Forms.Label();
            this.pnlPostazione = new System.Windows.Forms.Panel();
            this.cmbPostazioni = new System.Windows.Forms.ComboBox();
            this.lblpostazione = new System.Windows.Forms.Label();
            this.pnlConnessione = new System.Windows.Forms.Panel();
            this.txtConnessione = new System.Windows.Forms.TextBox();
            this.btnConnect = new System.Windows.Forms.Button();
            this.lblConnessione = new System.Windows.Forms.Label();
            this.FinalMessage = new System.Windows.Forms.Button();
            ((System.ComponentModel.ISupportInitialize)(this.dgvDocNonValidi)).BeginInit();
            this.pnlParameters.SuspendLayout();
            this.pnlPath.SuspendLayout();
            this.pnlPeriodo.SuspendLayout();
            this.pnlPostazione.SuspendLayout();
            this.pnlConnessione.SuspendLayout();
            this.SuspendLayout();
            // 
            // dgvDocNonValidi
            // 
            this.dgvDocNonValidi.AllowUserToAddRows = false;
            this.dgvDocNonValidi.AllowUserToDeleteRows = false;
            this.dgvDocNonValidi.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvDocNonValidi.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dgvDocNonValidi.Location = new System.Drawing.Point(129, 164);
            this.dgvDocNonValidi.Name = "dgvDocNonValidi";
            this.dgvDocNonValidi.ReadOnly = true;
            this.dgvDocNonValidi.Size = new System.Drawing.Size(507, 265);
            this.dgvDocNonValidi.TabIndex = 9;
            // 
            // treeViewDocs
            // 
            this.treeViewDocs.Dock = System.Windows.Forms.DockStyle.Left;
            this.treeViewDocs.Location = new System.Drawing.Point(0, 164);
            this.treeViewDocs.Name = "treeViewDocs";
            this.treeViewDocs.Size = new System.Drawing.Size(121, 265);
            this.treeViewDocs.TabIndex = 12;
            // 
            // splitter1
            // 
            this.splitter1.Location = new System.Drawing.Point(121, 164);
            this.splitter1.Name = "splitter1";
            this.splitter1.Size = new System.Drawing.Size(8, 265);
            this.splitter1.TabIndex = 15;
            this.splitter1.TabStop = false;
            // 
            // folderBrowserDialog
            // 
            this.folderBrowserDialog.ShowNewFolderButton = false;
            // 
            // pnlParameters
            // 
            this.pnlParameters.Controls.Add(this.btnAvvioControllo);
            this.pnlParameters.Controls.Add(this.pnlPath);
            this.pnlParameters.Controls.Add(this.pnlPeriodo);
            this.pnlParameters.Controls.Add(this.pnlPostazione);
            this.pnlParameters.Controls.Add(this.pnlConnessione);
            this.pnlParameters.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlParameters.Location = new System.Drawing.Point(0, 0);
            this.pnlParameters.Name = "pnlParameters";
            this.pnlParameters.Size = new System.Drawing.Size(636, 164);
            this.pnlParameters.TabIndex = 16;
            // 
            // btnAvvioControllo
            // 
            this.btnAvvioControllo.Dock = System.Windows.Forms.DockStyle.Top;
            this.btnAvvioControllo.Enabled = false;
            this.btnAvvioControllo.Location = new System.Drawing.Point(0, 116);
            this.btnAvvioControllo.Name = "btnAvvioControllo";
            this.btnAvvioControllo.Size = new System.Drawing.Size(636, 48);
            this.btnAvvioControllo.TabIndex = 16;
            this.btnAvvioControllo.Text = "Avvia Controllo";
            this.btnAvvioControllo.UseVisualStyleBackColor = true;
            // 
            // pnlPath
            // 
            this.pnlPath.Controls.Add(this.txtPath);
            this.pnlPath.Controls.Add(this.chkFiles);
            this.pnlPath.Controls.Add(this.btnBrowse);
            this.pnlPath.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlPath.Location = new System.Drawing.Point(0, 87);
            this.pnlPath.Name = "pnlPath";
            this.pnlPath.Padding = new System.Windows.Forms.Padding(3);
            this.pnlPath.Size = new System.Drawing.Size(636, 29);
            this.pnlPath.TabIndex = 15;
            // 
            // txtPath
            // 
            this.txtPath.Dock = System.Windows.Forms.DockStyle.Fill;
            this.txtPath.Enabled = false;
            this.txtPath.Location = new System.Drawing.Point(102, 3);
            this.txtPath.Name = "txtPath";
            this.txtPath.Size = new System.Drawing.Size(505, 23);
            this.txtPath.TabIndex = 2;
            // 
            // chkFiles
            // 
            this.chkFiles.AutoSize = true;
            this.chkFiles.Dock = System.Windows.Forms.DockStyle.Left;
            this.chkFiles.Location = new System.Drawing.Point(3, 3);
            this.chkFiles.Name = "chkFiles";
            this.chkFiles.Size = new System.Drawing.Size(99, 23);
            this.chkFiles.TabIndex = 12;
            this.chkFiles.Text = "Cartella files:";
            this.chkFiles.UseVisualStyleBackColor = true;
            // 
            // btnBrowse
            // 
            this.btnBrowse.Dock = System.Windows.Forms.DockStyle.Right;
            this.btnBrowse.Enabled = false;
            this.btnBrowse.Location = new System.Drawing.Point(607, 3);
            this.btnBrowse.Name = "btnBrowse";
            this.btnBrowse.Size = new System.Drawing.Size(26, 23);
            this.btnBrowse.TabIndex = 11;
            this.btnBrowse.Text = "...";
            this.btnBrowse.UseVisualStyleBackColor = true;
            // 
            // pnlPeriodo
            // 
            this.pnlPeriodo.Controls.Add(this.dtAl);
            this.pnlPeriodo.Controls.Add(this.lblAl);
            this.pnlPeriodo.Controls.Add(this.dtDal);
            this.pnlPeriodo.Controls.Add(this.lblDal);
            this.pnlPeriodo.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlPeriodo.Location = new System.Drawing.Point(0, 58);
            this.pnlPeriodo.Name = "pnlPeriodo";
            this.pnlPeriodo.Padding = new System.Windows.Forms.Padding(3);
            this.pnlPeriodo.Size = new System.Drawing.Size(636, 29);
            this.pnlPeriodo.TabIndex = 10;
            // 
            // dtAl
            // 
            this.dtAl.Dock = System.Windows.Forms.DockStyle.Left;
            this.dtAl.Location = new System.Drawing.Point(346, 3);
            this.dtAl.Name = "dtAl";
            this.dtAl.Size = new System.Drawing.Size(270, 23);
            this.dtAl.TabIndex = 8;
            // 
            // lblAl
            // 
            this.lblAl.Dock = System.Windows.Forms.DockStyle.Left;
            this.lblAl.Location = new System.Drawing.Point(310, 3);
            this.lblAl.MaximumSize = new System.Drawing.Size(100, 23);
            this.lblAl.MinimumSize = new System.Drawing.Size(10, 23);
            this.lblAl.Name = "lblAl";
            this.lblAl.Size = new System.Drawing.Size(36, 23);
            this.lblAl.TabIndex = 7;
            this.lblAl.Text = "Al:";
            this.lblAl.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // dtDal
            // 
            this.dtDal.Dock = System.Windows.Forms.DockStyle.Left;
            this.dtDal.Location = new System.Drawing.Point(40, 3);
            this.dtDal.Name = "dtDal";
            this.dtDal.Size = new System.Drawing.Size(270, 23);
            this.dtDal.TabIndex = 6;
            // 
            // lblDal
            // 
            this.lblDal.Dock = System.Windows.Forms.DockStyle.Left;
            this.lblDal.Location = new System.Drawing.Point(3, 3);
            this.lblDal.MaximumSize = new System.Drawing.Size(100, 23);
            this.lblDal.MinimumSize = new System.Drawing.Size(10, 23);
            this.lblDal.Name = "lblDal";
            this.lblDal.Size = new System.Drawing.Size(37, 23);
            this.lblDal.TabIndex = 0;
            this.lblDal.Text = "Dal:";
            this.lblDal.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // pnlPostazione
            // 
            this.pnlPostazione.Controls.Add(this.cmbPostazioni);
            this.pnlPostazione.Controls.Add(this.lblpostazione);
            this.pnlPostazione.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlPostazione.Location = new System.Drawing.Point(0, 29);
            this.pnlPostazione.Name = "pnlPostazione";
            this.pnlPostazione.Padding = new System.Windows.Forms.Padding(3);
            this.pnlPostazione.Size = new System.Drawing.Size(636, 29);
            this.pnlPostazione.TabIndex = 9;
            // 
            // cmbPostazioni
            // 
            this.cmbPostazioni.Dock = System.Windows.Forms.DockStyle.Fill;
            this.cmbPostazioni.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbPostazioni.FormattingEnabled = true;
            this.cmbPostazioni.Location = new System.Drawing.Point(103, 3);
            this.cmbPostazioni.Name = "cmbPostazioni";
            this.cmbPostazioni.Size = new System.Drawing.Size(530, 23);
            this.cmbPostazioni.TabIndex = 1;
            // 
            // lblpostazione
            // 
            this.lblpostazione.Dock = System.Windows.Forms.DockStyle.Left;
            this.lblpostazione.Location = new System.Drawing.Point(3, 3);
            this.lblpostazione.MaximumSize = new System.Drawing.Size(100, 23);
            this.lblpostazione.MinimumSize = new System.Drawing.Size(100, 23);
            this.lblpostazione.Name = "lblpostazione";
            this.lblpostazione.Size = new System.Drawing.Size(100, 23);
            this.lblpostazione.TabIndex = 0;
            this.lblpostazione.Text = "Postazione:";
            this.lblpostazione.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // pnlConnessione
            // 
            this.pnlConnessione.Controls.Add(this.txtConnessione);
            this.pnlConnessione.Controls.Add(this.btnConnect);
            this.pnlConnessione.Controls.Add(this.lblConnessione);
            this.pnlConnessione.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlConnessione.Location = new System.Drawing.Point(0, 0);
            this.pnlConnessione.Name = "pnlConnessione";
            this.pnlConnessione.Padding = new System.Windows.Forms.Padding(3);
            this.pnlConnessione.Size = new System.Drawing.Size(636, 29);
            this.pnlConnessione.TabIndex = 4;
            // 
            // txtConnessione
            // 
            this.txtConnessione.Dock = System.Windows.Forms.DockStyle.Fill;
            this.txtConnessione.Location = new System.Drawing.Point(103, 3);
            this.txtConnessione.Name = "txtConnessione";
            this.txtConnessione.Size = new System.Drawing.Size(426, 23);
            this.txtConnessione.TabIndex = 2;
            this.txtConnessione.Text = "EVOLUTION";
            // 
            // btnConnect
            // 
            this.btnConnect.Dock = System.Windows.Forms.DockStyle.Right;
            this.btnConnect.Location = new System.Drawing.Point(529, 3);
            this.btnConnect.Name = "btnConnect";
            this.btnConnect.Size = new System.Drawing.Size(104, 23);
            this.btnConnect.TabIndex = 11;
            this.btnConnect.Text = "Connetti";
            this.btnConnect.UseVisualStyleBackColor = true;
            // 
            // lblConnessione
            // 
            this.lblConnessione.Dock = System.Windows.Forms.DockStyle.Left;
            this.lblConnessione.Location = new System.Drawing.Point(3, 3);
            this.lblConnessione.MaximumSize = new System.Drawing.Size(100, 23);
            this.lblConnessione.MinimumSize = new System.Drawing.Size(100, 23);
            this.lblConnessione.Name = "lblConnessione";
            this.lblConnessione.Size = new System.Drawing.Size(100, 23);
            this.lblConnessione.TabIndex = 0;
            this.lblConnessione.Text = "Connessione:";
            this.lblConnessione.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // FinalMessage
            // 
            this.FinalMessage.AutoSize = true;
            this.FinalMessage.Enabled = false;
            this.FinalMessage.Font = new System.Drawing.Font("Calibri", 15.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.FinalMessage.Location = new System.Drawing.Point(0, 0);
            this.FinalMessage.Name = "FinalMessage";
            this.FinalMessage.Size = new System.Drawing.Size(239, 36);
            this.FinalMessage.TabIndex = 17;
            this.FinalMessage.Text = "Nessun errore riscontrato";
            this.FinalMessage.Visible = false;
            // 
            // frmMainCheckGiornale
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
            this.ClientSize = new System.Drawing.Size(636, 429);
            this.Controls.Add(this.FinalMessage);
            this.Controls.Add(this.dgvDocNonValidi);
            this.Controls.Add(this.splitter1);
            this.Controls.Add(this.treeViewDocs);
            this.Controls.Add(this.pnlParameters);
            this.Font = new System.Drawing.Font("Calibri", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.Name = "frmMainCheckGiornale";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Controllo giornali di fondo";
            ((System.ComponentModel.ISupportInitialize)(this.dgvDocNonValidi)).EndInit();
            this.pnlParameters.ResumeLayout(false);
            this.pnlPath.ResumeLayout(false);
            this.pnlPath.PerformLayout();
            this.pnlPeriodo.ResumeLayout(false);
            this.pnlPostazione.ResumeLayout(false);
            this.pnlConnessione.ResumeLayout(false);
            this.pnlConnessione.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private System.Windows.Forms.DataGridView dgvDocNonValidi;
        private System.Windows.Forms.TreeView treeViewDocs;
        private System.Windows.Forms.Splitter splitter1;
        private System.Windows.Forms.FolderBrowserDialog folderBrowserDialog;
        private System.Windows.Forms.Panel pnlParameters;
        private System.Windows.Forms.Panel pnlPath;
        private System.Windows.Forms.TextBox txtPath;
        private System.Windows.Forms.CheckBox chkFiles;
        private System.Windows.Forms.Button btnBrowse;
        private System.Windows.Forms.Panel pnlPeriodo;
        private System.Windows.Forms.DateTimePicker dtAl;
        private System.Windows.Forms.Label lblAl;
        private System.Windows.Forms.DateTimePicker dtDal;
        private System.Windows.Forms.Label lblDal;
        private System.Windows.Forms.Panel pnlPostazione;
        private System.Windows.Forms.ComboBox cmbPostazioni;
        private System.Windows.Forms.Label lblpostazione;
        private System.Windows.Forms.Panel pnlConnessione;
        private System.Windows.Forms.TextBox txtConnessione;
        private System.Windows.Forms.Button btnConnect;
        private System.Windows.Forms.Label lblConnessione;
        private System.Windows.Forms.Button btnAvvioControllo;
        private System.Windows.Forms.Button FinalMessage;
    }
}
