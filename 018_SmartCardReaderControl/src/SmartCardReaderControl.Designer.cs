namespace SmartCardReaderControl
{
    partial class SmartCardReaderControl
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
            this.SlotBox = new System.Windows.Forms.GroupBox();
            this.smartCard = new System.Windows.Forms.Label();
            this.pictureBoxSCRwithoutCard = new System.Windows.Forms.PictureBox();
            this.pictureBoxSCRwithCard = new System.Windows.Forms.PictureBox();
            this.SlotBox.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxSCRwithoutCard)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxSCRwithCard)).BeginInit();
            this.SuspendLayout();
            // 
            // SlotBox
            // 
            this.SlotBox.AccessibleName = "";
            this.SlotBox.Controls.Add(this.smartCard);
            this.SlotBox.Controls.Add(this.pictureBoxSCRwithoutCard);
            this.SlotBox.Controls.Add(this.pictureBoxSCRwithCard);
            this.SlotBox.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.SlotBox.Location = new System.Drawing.Point(3, 3);
            this.SlotBox.Name = "SlotBox";
            this.SlotBox.Size = new System.Drawing.Size(103, 138);
            this.SlotBox.TabIndex = 99;
            this.SlotBox.TabStop = false;
            this.SlotBox.Text = "SLOT USB 0";
            // 
            // smartCard
            // 
            this.smartCard.AutoSize = true;
            this.smartCard.ForeColor = System.Drawing.Color.Black;
            this.smartCard.Location = new System.Drawing.Point(14, 115);
            this.smartCard.Name = "smartCard";
            this.smartCard.Size = new System.Drawing.Size(0, 13);
            this.smartCard.TabIndex = 2;
            // 
            // pictureBoxSCRwithoutCard
            // 
            this.pictureBoxSCRwithoutCard.AccessibleName = "";
            this.pictureBoxSCRwithoutCard.Image = global::SmartCardReaderControl.Properties.Resources.ASCR_without_card;
            this.pictureBoxSCRwithoutCard.Location = new System.Drawing.Point(12, 19);
            this.pictureBoxSCRwithoutCard.Name = "pictureBoxSCRwithoutCard";
            this.pictureBoxSCRwithoutCard.Size = new System.Drawing.Size(72, 85);
            this.pictureBoxSCRwithoutCard.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
            this.pictureBoxSCRwithoutCard.TabIndex = 1;
            this.pictureBoxSCRwithoutCard.TabStop = false;
            // 
            // pictureBoxSCRwithCard
            // 
            this.pictureBoxSCRwithCard.Image = global::SmartCardReaderControl.Properties.Resources.ASCR_with_card;
            this.pictureBoxSCRwithCard.Location = new System.Drawing.Point(12, 19);
            this.pictureBoxSCRwithCard.Name = "pictureBoxSCRwithCard";
            this.pictureBoxSCRwithCard.Size = new System.Drawing.Size(72, 85);
            this.pictureBoxSCRwithCard.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.pictureBoxSCRwithCard.TabIndex = 0;
            this.pictureBoxSCRwithCard.TabStop = false;
            this.pictureBoxSCRwithCard.Visible = false;
            // 
            // SmartCardReaderControl
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
            this.Controls.Add(this.SlotBox);
            this.MaximumSize = new System.Drawing.Size(109, 144);
            this.MinimumSize = new System.Drawing.Size(109, 144);
            this.Name = "SmartCardReaderControl";
            this.Size = new System.Drawing.Size(109, 144);
            this.SlotBox.ResumeLayout(false);
            this.SlotBox.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxSCRwithoutCard)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxSCRwithCard)).EndInit();
            this.ResumeLayout(false);
        }

        private System.Windows.Forms.GroupBox SlotBox;
        private System.Windows.Forms.PictureBox pictureBoxSCRwithoutCard;
        private System.Windows.Forms.PictureBox pictureBoxSCRwithCard;
        private System.Windows.Forms.Label smartCard;
    }
}
