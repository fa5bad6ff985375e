namespace ImportazioneGenerica
{
    partial class frmImportazioneMENU
    {
        /// <summary>
        /// Variabile di progettazione necessaria.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Pulire le risorse in uso.
        /// </summary>
        /// <param name="disposing">ha valore true se le risorse gestite devono essere eliminate, false in caso contrario.</param>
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
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmImportazioneMENU));
            this.btnImport = new System.Windows.Forms.Button();
            this.imageListMENU = new System.Windows.Forms.ImageList(this.components);
            this.btnModelli = new System.Windows.Forms.Button();
            this.btnExit = new System.Windows.Forms.Button();
            this.flowLayoutPanelMAIN = new System.Windows.Forms.FlowLayoutPanel();
            this.btnExport = new System.Windows.Forms.Button();
            this.flowLayoutPanelMAIN.SuspendLayout();
            this.SuspendLayout();
            // 
            // btnImport
            // 
            this.btnImport.BackColor = System.Drawing.Color.Gainsboro;
            this.btnImport.ImageIndex = 2;
            this.btnImport.ImageList = this.imageListMENU;
            this.btnImport.Location = new System.Drawing.Point(3, 3);
            this.btnImport.Name = "btnImport";
            this.btnImport.Size = new System.Drawing.Size(150, 100);
            this.btnImport.TabIndex = 0;
            this.btnImport.Text = "Importazione";
            this.btnImport.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            this.btnImport.UseVisualStyleBackColor = false;
            // 
            // imageListMENU
            // 
            this.imageListMENU.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imageListMENU.ImageStream")));
            this.imageListMENU.TransparentColor = System.Drawing.Color.Transparent;
            this.imageListMENU.Images.SetKeyName(0, "book_close_128.png");
            this.imageListMENU.Images.SetKeyName(1, "book_config_128.png");
            this.imageListMENU.Images.SetKeyName(2, "book_star_128.png");
            this.imageListMENU.Images.SetKeyName(3, "book_next_128.png");
            // 
            // btnModelli
            // 
            this.btnModelli.BackColor = System.Drawing.Color.Gainsboro;
            this.btnModelli.ImageIndex = 1;
            this.btnModelli.ImageList = this.imageListMENU;
            this.btnModelli.Location = new System.Drawing.Point(159, 3);
            this.btnModelli.Name = "btnModelli";
            this.btnModelli.Size = new System.Drawing.Size(150, 100);
            this.btnModelli.TabIndex = 1;
            this.btnModelli.Text = "Modelli";
            this.btnModelli.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            this.btnModelli.UseVisualStyleBackColor = false;
            // 
            // btnExit
            // 
            this.btnExit.BackColor = System.Drawing.Color.Gainsboro;
            this.btnExit.ImageIndex = 0;
            this.btnExit.ImageList = this.imageListMENU;
            this.btnExit.Location = new System.Drawing.Point(471, 3);
            this.btnExit.Name = "btnExit";
            this.btnExit.Size = new System.Drawing.Size(150, 100);
            this.btnExit.TabIndex = 3;
            this.btnExit.Text = "Uscita";
            this.btnExit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            this.btnExit.UseVisualStyleBackColor = false;
            // 
            // flowLayoutPanelMAIN
            // 
            this.flowLayoutPanelMAIN.Controls.Add(this.btnImport);
            this.flowLayoutPanelMAIN.Controls.Add(this.btnModelli);
            this.flowLayoutPanelMAIN.Controls.Add(this.btnExport);
            this.flowLayoutPanelMAIN.Controls.Add(this.btnExit);
            this.flowLayoutPanelMAIN.Dock = System.Windows.Forms.DockStyle.Fill;
            this.flowLayoutPanelMAIN.Location = new System.Drawing.Point(0, 0);
            this.flowLayoutPanelMAIN.Name = "flowLayoutPanelMAIN";
            this.flowLayoutPanelMAIN.Size = new System.Drawing.Size(624, 106);
            this.flowLayoutPanelMAIN.TabIndex = 3;
            // 
            // btnExport
            // 
            this.btnExport.BackColor = System.Drawing.Color.Gainsboro;
            this.btnExport.ImageIndex = 3;
            this.btnExport.ImageList = this.imageListMENU;
            this.btnExport.Location = new System.Drawing.Point(315, 3);
            this.btnExport.Name = "btnExport";
            this.btnExport.Size = new System.Drawing.Size(150, 100);
            this.btnExport.TabIndex = 2;
            this.btnExport.Text = "Esportazione";
            this.btnExport.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            this.btnExport.UseVisualStyleBackColor = false;
            // 
            // frmImportazioneMENU
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
            this.ClientSize = new System.Drawing.Size(624, 106);
            this.Controls.Add(this.flowLayoutPanelMAIN);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "frmImportazioneMENU";
            this.Opacity = 1D;
            this.TopMost = true;
            this.flowLayoutPanelMAIN.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.Button btnImport;
        private System.Windows.Forms.ImageList imageListMENU;
        private System.Windows.Forms.Button btnModelli;
        private System.Windows.Forms.Button btnExit;
        private System.Windows.Forms.FlowLayoutPanel flowLayoutPanelMAIN;
        private System.Windows.Forms.Button btnExport;
    }
}
