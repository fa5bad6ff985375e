namespace Borsellino
{
    partial class frmPIN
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

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmPIN));
            this.usrNumTessera = new Borsellino.usrNumTessera();
            this.lblPINDes = new System.Windows.Forms.Label();
            this.txtPIN = new System.Windows.Forms.TextBox();
            this.pnlMenuPIN = new System.Windows.Forms.Panel();
            this.btnNewPIN = new System.Windows.Forms.Button();
            this.btnSave = new System.Windows.Forms.Button();
            this.btnExit = new System.Windows.Forms.Button();
            this.lblMessage = new System.Windows.Forms.Label();
            this.pnlMenuPIN.SuspendLayout();
            this.SuspendLayout();
            // 
            // usrNumTessera
            // 
            this.usrNumTessera.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(95)))), ((int)(((byte)(95)))), ((int)(((byte)(95)))));
            this.usrNumTessera.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("usrNumTessera.BackgroundImage")));
            this.usrNumTessera.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.usrNumTessera.Location = new System.Drawing.Point(4, 4);
            this.usrNumTessera.Name = "usrNumTessera";
            this.usrNumTessera.Size = new System.Drawing.Size(250, 158);
            this.usrNumTessera.TabIndex = 0;
            // 
            // lblPINDes
            // 
            this.lblPINDes.Font = new System.Drawing.Font("Tahoma", 14.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblPINDes.Location = new System.Drawing.Point(260, 83);
            this.lblPINDes.Name = "lblPINDes";
            this.lblPINDes.Size = new System.Drawing.Size(207, 27);
            this.lblPINDes.TabIndex = 1;
            this.lblPINDes.Text = "PIN";
            this.lblPINDes.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // txtPIN
            // 
            this.txtPIN.Font = new System.Drawing.Font("Courier New", 27.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtPIN.Location = new System.Drawing.Point(260, 113);
            this.txtPIN.MaxLength = 8;
            this.txtPIN.Name = "txtPIN";
            this.txtPIN.Size = new System.Drawing.Size(207, 49);
            this.txtPIN.TabIndex = 2;
            this.txtPIN.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            // 
            // pnlMenuPIN
            // 
            this.pnlMenuPIN.Controls.Add(this.btnExit);
            this.pnlMenuPIN.Controls.Add(this.btnNewPIN);
            this.pnlMenuPIN.Controls.Add(this.btnSave);
            this.pnlMenuPIN.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pnlMenuPIN.Location = new System.Drawing.Point(0, 166);
            this.pnlMenuPIN.Name = "pnlMenuPIN";
            this.pnlMenuPIN.Padding = new System.Windows.Forms.Padding(3);
            this.pnlMenuPIN.Size = new System.Drawing.Size(470, 82);
            this.pnlMenuPIN.TabIndex = 3;
            // 
            // btnNewPIN
            // 
            this.btnNewPIN.Dock = System.Windows.Forms.DockStyle.Right;
            this.btnNewPIN.Image = ((System.Drawing.Image)(resources.GetObject("btnNewPIN.Image")));
            this.btnNewPIN.ImageAlign = System.Drawing.ContentAlignment.TopCenter;
            this.btnNewPIN.Location = new System.Drawing.Point(159, 3);
            this.btnNewPIN.Name = "btnNewPIN";
            this.btnNewPIN.Size = new System.Drawing.Size(154, 76);
            this.btnNewPIN.TabIndex = 1;
            this.btnNewPIN.Text = "Genera Nuovo PIN";
            this.btnNewPIN.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.btnNewPIN.UseVisualStyleBackColor = true;
            this.btnNewPIN.Click += new System.EventHandler(this.btnNewPIN_Click);
            // 
            // btnSave
            // 
            this.btnSave.Dock = System.Windows.Forms.DockStyle.Right;
            this.btnSave.Image = ((System.Drawing.Image)(resources.GetObject("btnSave.Image")));
            this.btnSave.ImageAlign = System.Drawing.ContentAlignment.TopCenter;
            this.btnSave.Location = new System.Drawing.Point(313, 3);
            this.btnSave.Name = "btnSave";
            this.btnSave.Size = new System.Drawing.Size(154, 76);
            this.btnSave.TabIndex = 2;
            this.btnSave.Text = "Salva";
            this.btnSave.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.btnSave.UseVisualStyleBackColor = true;
            this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
            // 
            // btnExit
            // 
            this.btnExit.Dock = System.Windows.Forms.DockStyle.Fill;
            this.btnExit.Image = ((System.Drawing.Image)(resources.GetObject("btnExit.Image")));
            this.btnExit.ImageAlign = System.Drawing.ContentAlignment.TopCenter;
            this.btnExit.Location = new System.Drawing.Point(3, 3);
            this.btnExit.Name = "btnExit";
            this.btnExit.Size = new System.Drawing.Size(156, 76);
            this.btnExit.TabIndex = 0;
            this.btnExit.Text = "CHIUDI";
            this.btnExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.btnExit.UseVisualStyleBackColor = true;
            this.btnExit.Click += new System.EventHandler(this.btnExit_Click);
            // 
            // lblMessage
            // 
            this.lblMessage.Location = new System.Drawing.Point(260, 4);
            this.lblMessage.Name = "lblMessage";
            this.lblMessage.Size = new System.Drawing.Size(207, 79);
            this.lblMessage.TabIndex = 4;
            this.lblMessage.Text = "...";
            // 
            // frmPIN
            // 
            this.ClientSize = new System.Drawing.Size(470, 248);
            this.ControlBox = false;
            this.Controls.Add(this.lblMessage);
            this.Controls.Add(this.pnlMenuPIN);
            this.Controls.Add(this.txtPIN);
            this.Controls.Add(this.lblPINDes);
            this.Controls.Add(this.usrNumTessera);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.Name = "frmPIN";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.Text = "PIN";
            this.TopMost = true;
            this.pnlMenuPIN.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private Borsellino.usrNumTessera usrNumTessera;
        private System.Windows.Forms.Label lblPINDes;
        private System.Windows.Forms.TextBox txtPIN;
        private System.Windows.Forms.Panel pnlMenuPIN;
        private System.Windows.Forms.Button btnNewPIN;
        private System.Windows.Forms.Button btnSave;
        private System.Windows.Forms.Button btnExit;
        private System.Windows.Forms.Label lblMessage;
    }
}
