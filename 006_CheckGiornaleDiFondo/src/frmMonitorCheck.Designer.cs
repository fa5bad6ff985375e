namespace CheckGiornaleDiFondo
{
    partial class frmMonitorCheck
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        private clsProgressCheckGiornale ProgressBar;
        private System.Windows.Forms.TextBox txtCheck;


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

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.ProgressBar = new clsProgressCheckGiornale();
            this.txtCheck = new System.Windows.Forms.TextBox();
            this.SuspendLayout();

            // 
            // ProgressBar
            // 
            this.ProgressBar.Dock = System.Windows.Forms.DockStyle.Top;
            this.ProgressBar.ForeColor = System.Drawing.Color.DimGray;
            this.ProgressBar.Location = new System.Drawing.Point(0, 0);
            this.ProgressBar.Maximum = 100L;
            this.ProgressBar.Name = "ProgressBar";
            this.ProgressBar.Size = new System.Drawing.Size(284, 28);
            this.ProgressBar.TabIndex = 0;
            this.ProgressBar.Value = 0L;
            // 
            // txtCheck
            // 
            this.txtCheck.BackColor = System.Drawing.Color.WhiteSmoke;
            this.txtCheck.Dock = System.Windows.Forms.DockStyle.Fill;
            this.txtCheck.ForeColor = System.Drawing.Color.Black;
            this.txtCheck.Location = new System.Drawing.Point(0, 28);
            this.txtCheck.Multiline = true;
            this.txtCheck.Name = "txtCheck";
            this.txtCheck.ReadOnly = true;
            this.txtCheck.ScrollBars = System.Windows.Forms.ScrollBars.Both;
            this.txtCheck.Size = new System.Drawing.Size(284, 234);
            this.txtCheck.TabIndex = 1;
            // 
            // frmMonitorCheck
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
            this.BackColor = System.Drawing.Color.LightGray;
            this.ClientSize = new System.Drawing.Size(284, 262);
            this.ControlBox = false;
            this.Controls.Add(this.txtCheck);
            this.Controls.Add(this.ProgressBar);
            this.Font = new System.Drawing.Font("Calibri", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.ForeColor = System.Drawing.Color.Black;
            this.Name = "frmMonitorCheck";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Monitor";
            this.TopMost = true;
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion
    }
}
