namespace ImportazioneGenerica
{
    partial class frmStart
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmStart));
            this.imageListSTART = new System.Windows.Forms.ImageList(this.components);
            this.labelstart = new System.Windows.Forms.Label();
            this.timerStart = new System.Windows.Forms.Timer(this.components);
            this.SuspendLayout();
            // 
            // imageListSTART
            // 
            this.imageListSTART.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imageListSTART.ImageStream")));
            this.imageListSTART.TransparentColor = System.Drawing.Color.Transparent;
            this.imageListSTART.Images.SetKeyName(0, "book_128.png");
            // 
            // labelstart
            // 
            this.labelstart.Dock = System.Windows.Forms.DockStyle.Fill;
            this.labelstart.ImageIndex = 0;
            this.labelstart.ImageList = this.imageListSTART;
            this.labelstart.Location = new System.Drawing.Point(0, 0);
            this.labelstart.Name = "labelstart";
            this.labelstart.Size = new System.Drawing.Size(217, 167);
            this.labelstart.TabIndex = 0;
            this.labelstart.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
            // 
            // timerStart
            // 
            this.timerStart.Interval = 250;
            // 
            // frmStart
            // 
            this.Animated = false;
            this.ClientSize = new System.Drawing.Size(217, 167);
            this.Controls.Add(this.labelstart);
            this.Name = "frmStart";
            this.Opacity = 1D;
            this.Text = "Avvio Importazione...";
            this.TopMost = true;
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.ImageList imageListSTART;
        private System.Windows.Forms.Label labelstart;
        private System.Windows.Forms.Timer timerStart;
    }
}
