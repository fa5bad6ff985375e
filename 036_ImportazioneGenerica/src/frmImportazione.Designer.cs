namespace ImportazioneGenerica
{
    partial class frmImportazione
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.ImageList imageListIMPORT;
        private System.Windows.Forms.FlowLayoutPanel flowLayoutPanelMENU;
        private System.Windows.Forms.Button btnNew;
        private System.Windows.Forms.Button btnSave;
        private System.Windows.Forms.Button btnExit;
        private System.Windows.Forms.Panel panelBar;
        private System.Windows.Forms.Label labelBar;
        private System.Windows.Forms.ProgressBar progressBar;
        private DataGridViewImportazione dataGridViewDATA;
        private System.Windows.Forms.Label lblDelRiga;
        private System.Windows.Forms.ImageList imageListDel;
        private System.Windows.Forms.Button btnCheck;
        private System.Windows.Forms.ComboBox comboBoxFILTER;
        private clsCheckBoxFilter lblNEW;
        private System.Windows.Forms.Panel pnlFilterInside;
        private clsCheckBoxFilter lblDUPL;
        private clsCheckBoxFilter lblUPDATE;
        private clsCheckBoxFilter lblERROR;
        private System.Windows.Forms.Button btnResetFilters;
        private System.Windows.Forms.Panel pnlFilters;
        private clsLabelFilter lblFilter;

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
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmImportazione));
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            this.imageListIMPORT = new System.Windows.Forms.ImageList(this.components);
            this.flowLayoutPanelMENU = new System.Windows.Forms.FlowLayoutPanel();
            this.btnNew = new System.Windows.Forms.Button();
            this.btnCheck = new System.Windows.Forms.Button();
            this.btnSave = new System.Windows.Forms.Button();
            this.btnExit = new System.Windows.Forms.Button();
            this.panelBar = new System.Windows.Forms.Panel();
            this.labelBar = new System.Windows.Forms.Label();
            this.progressBar = new System.Windows.Forms.ProgressBar();
            this.pnlFilters = new System.Windows.Forms.Panel();
            this.pnlFilterInside = new System.Windows.Forms.Panel();
            this.lblERROR = new ImportazioneGenerica.frmImportazione.clsCheckBoxFilter();
            this.lblDUPL = new ImportazioneGenerica.frmImportazione.clsCheckBoxFilter();
            this.lblUPDATE = new ImportazioneGenerica.frmImportazione.clsCheckBoxFilter();
            this.lblNEW = new ImportazioneGenerica.frmImportazione.clsCheckBoxFilter();
            this.btnResetFilters = new System.Windows.Forms.Button();
            this.lblFilter = new ImportazioneGenerica.frmImportazione.clsLabelFilter();
            this.dataGridViewDATA = new ImportazioneGenerica.frmImportazione.DataGridViewImportazione();
            this.lblDelRiga = new System.Windows.Forms.Label();
            this.imageListDel = new System.Windows.Forms.ImageList(this.components);
            this.comboBoxFILTER = new System.Windows.Forms.ComboBox();
            this.flowLayoutPanelMENU.SuspendLayout();
            this.panelBar.SuspendLayout();
            this.pnlFilters.SuspendLayout();
            this.pnlFilterInside.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewDATA)).BeginInit();
            this.SuspendLayout();
            // 
            // imageListIMPORT
            // 
            this.imageListIMPORT.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imageListIMPORT.ImageStream")));
            this.imageListIMPORT.TransparentColor = System.Drawing.Color.Transparent;
            this.imageListIMPORT.Images.SetKeyName(0, "book_add_128.png");
            this.imageListIMPORT.Images.SetKeyName(1, "book_remove_128.png");
            this.imageListIMPORT.Images.SetKeyName(2, "book_save_128.png");
            this.imageListIMPORT.Images.SetKeyName(3, "book_close_128.png");
            this.imageListIMPORT.Images.SetKeyName(4, "book_reload_128.png");
            // 
            // flowLayoutPanelMENU
            // 
            this.flowLayoutPanelMENU.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.flowLayoutPanelMENU.Controls.Add(this.btnNew);
            this.flowLayoutPanelMENU.Controls.Add(this.btnCheck);
            this.flowLayoutPanelMENU.Controls.Add(this.btnSave);
            this.flowLayoutPanelMENU.Controls.Add(this.btnExit);
            this.flowLayoutPanelMENU.Controls.Add(this.panelBar);
            this.flowLayoutPanelMENU.Controls.Add(this.pnlFilters);
            this.flowLayoutPanelMENU.Controls.Add(this.lblFilter);
            this.flowLayoutPanelMENU.Dock = System.Windows.Forms.DockStyle.Top;
            this.flowLayoutPanelMENU.Location = new System.Drawing.Point(0, 0);
            this.flowLayoutPanelMENU.Name = "flowLayoutPanelMENU";
            this.flowLayoutPanelMENU.Size = new System.Drawing.Size(1223, 136);
            this.flowLayoutPanelMENU.TabIndex = 2;
            // 
            // btnNew
            // 
            this.btnNew.BackColor = System.Drawing.Color.Gainsboro;
            this.btnNew.ImageIndex = 0;
            this.btnNew.ImageList = this.imageListIMPORT;
            this.btnNew.Location = new System.Drawing.Point(3, 3);
            this.btnNew.Name = "btnNew";
            this.btnNew.Size = new System.Drawing.Size(107, 117);
            this.btnNew.TabIndex = 1;
            this.btnNew.Text = "Aggiungi";
            this.btnNew.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            this.btnNew.UseVisualStyleBackColor = false;
            // 
            // btnCheck
            // 
            this.btnCheck.BackColor = System.Drawing.Color.Gainsboro;
            this.btnCheck.Enabled = false;
            this.btnCheck.ImageIndex = 4;
            this.btnCheck.ImageList = this.imageListIMPORT;
            this.btnCheck.Location = new System.Drawing.Point(116, 3);
            this.btnCheck.Name = "btnCheck";
            this.btnCheck.Size = new System.Drawing.Size(107, 117);
            this.btnCheck.TabIndex = 5;
            this.btnCheck.Text = "Verifica";
            this.btnCheck.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            this.btnCheck.UseVisualStyleBackColor = false;
            // 
            // btnSave
            // 
            this.btnSave.BackColor = System.Drawing.Color.Gainsboro;
            this.btnSave.Enabled = false;
            this.btnSave.ImageIndex = 2;
            this.btnSave.ImageList = this.imageListIMPORT;
            this.btnSave.Location = new System.Drawing.Point(229, 3);
            this.btnSave.Name = "btnSave";
            this.btnSave.Size = new System.Drawing.Size(107, 117);
            this.btnSave.TabIndex = 2;
            this.btnSave.Text = "Salvataggio definitivo";
            this.btnSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            this.btnSave.UseVisualStyleBackColor = false;
            // 
            // btnExit
            // 
            this.btnExit.BackColor = System.Drawing.Color.Gainsboro;
            this.btnExit.ImageIndex = 3;
            this.btnExit.ImageList = this.imageListIMPORT;
            this.btnExit.Location = new System.Drawing.Point(342, 3);
            this.btnExit.Name = "btnExit";
            this.btnExit.Size = new System.Drawing.Size(107, 117);
            this.btnExit.TabIndex = 4;
            this.btnExit.Text = "Uscita";
            this.btnExit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            this.btnExit.UseVisualStyleBackColor = false;
            // 
            // panelBar
            // 
            this.panelBar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.panelBar.Controls.Add(this.labelBar);
            this.panelBar.Controls.Add(this.progressBar);
            this.panelBar.Location = new System.Drawing.Point(456, 4);
            this.panelBar.Margin = new System.Windows.Forms.Padding(4);
            this.panelBar.Name = "panelBar";
            this.panelBar.Size = new System.Drawing.Size(300, 116);
            this.panelBar.TabIndex = 4;
            this.panelBar.Visible = false;
            // 
            // labelBar
            // 
            this.labelBar.Dock = System.Windows.Forms.DockStyle.Fill;
            this.labelBar.Location = new System.Drawing.Point(0, 53);
            this.labelBar.Name = "labelBar";
            this.labelBar.Size = new System.Drawing.Size(298, 61);
            this.labelBar.TabIndex = 4;
            this.labelBar.Text = "...";
            this.labelBar.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // progressBar
            // 
            this.progressBar.Dock = System.Windows.Forms.DockStyle.Top;
            this.progressBar.Location = new System.Drawing.Point(0, 0);
            this.progressBar.Maximum = 10000;
            this.progressBar.Name = "progressBar";
            this.progressBar.Size = new System.Drawing.Size(298, 53);
            this.progressBar.Step = 1;
            this.progressBar.TabIndex = 3;
            // 
            // pnlFilters
            // 
            this.pnlFilters.Controls.Add(this.pnlFilterInside);
            this.pnlFilters.Controls.Add(this.btnResetFilters);
            this.pnlFilters.Location = new System.Drawing.Point(763, 3);
            this.pnlFilters.MaximumSize = new System.Drawing.Size(10000, 120);
            this.pnlFilters.Name = "pnlFilters";
            this.pnlFilters.Padding = new System.Windows.Forms.Padding(3);
            this.pnlFilters.Size = new System.Drawing.Size(275, 120);
            this.pnlFilters.TabIndex = 10;
            this.pnlFilters.Visible = false;
            // 
            // pnlFilterInside
            // 
            this.pnlFilterInside.Controls.Add(this.lblERROR);
            this.pnlFilterInside.Controls.Add(this.lblDUPL);
            this.pnlFilterInside.Controls.Add(this.lblUPDATE);
            this.pnlFilterInside.Controls.Add(this.lblNEW);
            this.pnlFilterInside.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlFilterInside.Location = new System.Drawing.Point(110, 3);
            this.pnlFilterInside.Name = "pnlFilterInside";
            this.pnlFilterInside.Padding = new System.Windows.Forms.Padding(3, 0, 0, 0);
            this.pnlFilterInside.Size = new System.Drawing.Size(162, 114);
            this.pnlFilterInside.TabIndex = 8;
            // 
            // lblERROR
            // 
            this.lblERROR.BackColor = System.Drawing.Color.Magenta;
            this.lblERROR.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lblERROR.Counter = 0;
            this.lblERROR.Cursor = System.Windows.Forms.Cursors.Hand;
            this.lblERROR.Dock = System.Windows.Forms.DockStyle.Top;
            this.lblERROR.Font = new System.Drawing.Font("Calibri", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblERROR.ForeColor = System.Drawing.Color.Black;
            this.lblERROR.Location = new System.Drawing.Point(3, 84);
            this.lblERROR.Name = "lblERROR";
            this.lblERROR.Size = new System.Drawing.Size(159, 28);
            this.lblERROR.TabIndex = 10;
            this.lblERROR.Tag = "_STATUS_ROW_ERROR_";
            this.lblERROR.Text = "Errore";
            this.lblERROR.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.lblERROR.UseVisualStyleBackColor = false;
            this.lblERROR.Visible = false;
            // 
            // lblDUPL
            // 
            this.lblDUPL.BackColor = System.Drawing.Color.Red;
            this.lblDUPL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lblDUPL.Counter = 0;
            this.lblDUPL.Cursor = System.Windows.Forms.Cursors.Hand;
            this.lblDUPL.Dock = System.Windows.Forms.DockStyle.Top;
            this.lblDUPL.Font = new System.Drawing.Font("Calibri", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblDUPL.ForeColor = System.Drawing.Color.Black;
            this.lblDUPL.Location = new System.Drawing.Point(3, 56);
            this.lblDUPL.Name = "lblDUPL";
            this.lblDUPL.Size = new System.Drawing.Size(159, 28);
            this.lblDUPL.TabIndex = 8;
            this.lblDUPL.Tag = "_STATUS_ROW_DUPL_";
            this.lblDUPL.Text = "Duplicato";
            this.lblDUPL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.lblDUPL.UseVisualStyleBackColor = false;
            this.lblDUPL.Visible = false;
            // 
            // lblUPDATE
            // 
            this.lblUPDATE.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(192)))), ((int)(((byte)(0)))));
            this.lblUPDATE.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lblUPDATE.Counter = 0;
            this.lblUPDATE.Cursor = System.Windows.Forms.Cursors.Hand;
            this.lblUPDATE.Dock = System.Windows.Forms.DockStyle.Top;
            this.lblUPDATE.Font = new System.Drawing.Font("Calibri", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblUPDATE.ForeColor = System.Drawing.Color.Black;
            this.lblUPDATE.Location = new System.Drawing.Point(3, 28);
            this.lblUPDATE.Name = "lblUPDATE";
            this.lblUPDATE.Size = new System.Drawing.Size(159, 28);
            this.lblUPDATE.TabIndex = 7;
            this.lblUPDATE.Tag = "_STATUS_ROW_UPD_";
            this.lblUPDATE.Text = "Esistente";
            this.lblUPDATE.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.lblUPDATE.UseVisualStyleBackColor = false;
            this.lblUPDATE.Visible = false;
            // 
            // lblNEW
            // 
            this.lblNEW.BackColor = System.Drawing.Color.Gold;
            this.lblNEW.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lblNEW.Counter = 0;
            this.lblNEW.Cursor = System.Windows.Forms.Cursors.Hand;
            this.lblNEW.Dock = System.Windows.Forms.DockStyle.Top;
            this.lblNEW.Font = new System.Drawing.Font("Calibri", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblNEW.ForeColor = System.Drawing.Color.Black;
            this.lblNEW.Location = new System.Drawing.Point(3, 0);
            this.lblNEW.Name = "lblNEW";
            this.lblNEW.Size = new System.Drawing.Size(159, 28);
            this.lblNEW.TabIndex = 6;
            this.lblNEW.Tag = "_STATUS_ROW_NEW_";
            this.lblNEW.Text = "Nuovo";
            this.lblNEW.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.lblNEW.UseVisualStyleBackColor = false;
            this.lblNEW.Visible = false;
            // 
            // btnResetFilters
            // 
            this.btnResetFilters.BackColor = System.Drawing.Color.Gainsboro;
            this.btnResetFilters.Dock = System.Windows.Forms.DockStyle.Left;
            this.btnResetFilters.ImageIndex = 4;
            this.btnResetFilters.ImageList = this.imageListIMPORT;
            this.btnResetFilters.Location = new System.Drawing.Point(3, 3);
            this.btnResetFilters.Name = "btnResetFilters";
            this.btnResetFilters.Size = new System.Drawing.Size(107, 114);
            this.btnResetFilters.TabIndex = 9;
            this.btnResetFilters.Text = "Azzera Filtri";
            this.btnResetFilters.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            this.btnResetFilters.UseVisualStyleBackColor = false;
            // 
            // lblFilter
            // 
            this.lblFilter.AutoEllipsis = true;
            this.lblFilter.AutoSize = true;
            this.lblFilter.Location = new System.Drawing.Point(1044, 3);
            this.lblFilter.Margin = new System.Windows.Forms.Padding(3, 3, 3, 0);
            this.lblFilter.MinimumSize = new System.Drawing.Size(110, 118);
            this.lblFilter.Name = "lblFilter";
            this.lblFilter.Padding = new System.Windows.Forms.Padding(3);
            this.lblFilter.Size = new System.Drawing.Size(110, 118);
            this.lblFilter.TabIndex = 11;
            // 
            // dataGridViewDATA
            // 
            this.dataGridViewDATA.AllowUserToAddRows = false;
            this.dataGridViewDATA.AllowUserToDeleteRows = false;
            this.dataGridViewDATA.AllowUserToResizeRows = false;
            dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopCenter;
            dataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle1.Font = new System.Drawing.Font("Calibri", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.dataGridViewDATA.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle1;
            this.dataGridViewDATA.ColumnHeadersHeight = 100;
            this.dataGridViewDATA.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
            this.dataGridViewDATA.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dataGridViewDATA.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically;
            this.dataGridViewDATA.Location = new System.Drawing.Point(0, 136);
            this.dataGridViewDATA.Name = "dataGridViewDATA";
            this.dataGridViewDATA.RowHeadersVisible = false;
            this.dataGridViewDATA.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect;
            this.dataGridViewDATA.Size = new System.Drawing.Size(1223, 332);
            this.dataGridViewDATA.TabIndex = 3;
            // 
            // lblDelRiga
            // 
            this.lblDelRiga.BackColor = System.Drawing.Color.Transparent;
            this.lblDelRiga.Font = new System.Drawing.Font("Calibri", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblDelRiga.ImageIndex = 0;
            this.lblDelRiga.ImageList = this.imageListDel;
            this.lblDelRiga.Location = new System.Drawing.Point(380, 220);
            this.lblDelRiga.Name = "lblDelRiga";
            this.lblDelRiga.Size = new System.Drawing.Size(22, 22);
            this.lblDelRiga.TabIndex = 5;
            this.lblDelRiga.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            this.lblDelRiga.Visible = false;
            // 
            // imageListDel
            // 
            this.imageListDel.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imageListDel.ImageStream")));
            this.imageListDel.TransparentColor = System.Drawing.Color.Transparent;
            this.imageListDel.Images.SetKeyName(0, "remove_32.png");
            // 
            // comboBoxFILTER
            // 
            this.comboBoxFILTER.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboBoxFILTER.Enabled = false;
            this.comboBoxFILTER.FormattingEnabled = true;
            this.comboBoxFILTER.Location = new System.Drawing.Point(33, 142);
            this.comboBoxFILTER.Name = "comboBoxFILTER";
            this.comboBoxFILTER.Size = new System.Drawing.Size(121, 27);
            this.comboBoxFILTER.TabIndex = 6;
            this.comboBoxFILTER.Visible = false;
            // 
            // frmImportazione
            // 
            this.Animated = false;
            this.ClientSize = new System.Drawing.Size(1223, 468);
            this.ControlBox = false;
            this.Controls.Add(this.comboBoxFILTER);
            this.Controls.Add(this.lblDelRiga);
            this.Controls.Add(this.dataGridViewDATA);
            this.Controls.Add(this.flowLayoutPanelMENU);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable;
            this.MaximizeBox = true;
            this.MinimizeBox = true;
            this.Name = "frmImportazione";
            this.Opacity = 1D;
            this.WindowState = System.Windows.Forms.FormWindowState.Maximized;
            this.flowLayoutPanelMENU.ResumeLayout(false);
            this.flowLayoutPanelMENU.PerformLayout();
            this.panelBar.ResumeLayout(false);
            this.pnlFilters.ResumeLayout(false);
            this.pnlFilterInside.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewDATA)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion


    }
}
