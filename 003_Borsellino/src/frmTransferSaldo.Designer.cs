using System;
using System.Windows.Forms;
using System.Drawing;

namespace Borsellino
{
	partial class frmTransferSaldo
	{
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components = null;

        private usrNumTessera usrNumTesseraOLD;
        private usrNumTessera usrNumTesseraNEW;
        private System.Windows.Forms.Label lblSaldo;
        private System.Windows.Forms.Label lblOldINS;
        private System.Windows.Forms.Label lblOldEXT;
        private System.Windows.Forms.Label lnlNewINS;
        private System.Windows.Forms.Button btnAbort;
        private System.Windows.Forms.Button btnOK;
        private System.Windows.Forms.ImageList imageListHelp;
        private System.Windows.Forms.Button btnHelp;
        private System.Windows.Forms.Timer timerTransfer;
        private System.Windows.Forms.Label lblNewEXT;
        private System.Windows.Forms.Timer timerBlink;

		///<summary>
		/// Clean up any resources being used.
		///</summary>
		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		#region Component Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmTransferSaldo));
            this.usrNumTesseraOLD = new Borsellino.usrNumTessera();
            this.usrNumTesseraNEW = new Borsellino.usrNumTessera();
            this.lblSaldo = new System.Windows.Forms.Label();
            this.lblOldINS = new System.Windows.Forms.Label();
            this.lblOldEXT = new System.Windows.Forms.Label();
            this.lnlNewINS = new System.Windows.Forms.Label();
            this.btnAbort = new System.Windows.Forms.Button();
            this.btnOK = new System.Windows.Forms.Button();
            this.imageListHelp = new System.Windows.Forms.ImageList(this.components);
            this.btnHelp = new System.Windows.Forms.Button();
            this.timerTransfer = new System.Windows.Forms.Timer(this.components);
            this.lblNewEXT = new System.Windows.Forms.Label();
            this.timerBlink = new System.Windows.Forms.Timer(this.components);
            this.SuspendLayout();
            // 
            // usrNumTesseraOLD
            // 
            this.usrNumTesseraOLD.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(95)))), ((int)(((byte)(95)))), ((int)(((byte)(95)))));
            this.usrNumTesseraOLD.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("usrNumTesseraOLD.BackgroundImage")));
            this.usrNumTesseraOLD.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.usrNumTesseraOLD.Location = new System.Drawing.Point(5, 75);
            this.usrNumTesseraOLD.Name = "usrNumTesseraOLD";
            this.usrNumTesseraOLD.Size = new System.Drawing.Size(250, 158);
            this.usrNumTesseraOLD.TabIndex = 0;
            // 
            // usrNumTesseraNEW
            // 
            this.usrNumTesseraNEW.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(95)))), ((int)(((byte)(95)))), ((int)(((byte)(95)))));
            this.usrNumTesseraNEW.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("usrNumTesseraNEW.BackgroundImage")));
            this.usrNumTesseraNEW.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.usrNumTesseraNEW.Location = new System.Drawing.Point(378, 75);
            this.usrNumTesseraNEW.Name = "usrNumTesseraNEW";
            this.usrNumTesseraNEW.Size = new System.Drawing.Size(250, 158);
            this.usrNumTesseraNEW.TabIndex = 1;
            // 
            // lblSaldo
            // 
            this.lblSaldo.Font = new System.Drawing.Font("Tahoma", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblSaldo.Image = ((System.Drawing.Image)(resources.GetObject("lblSaldo.Image")));
            this.lblSaldo.ImageAlign = System.Drawing.ContentAlignment.TopCenter;
            this.lblSaldo.Location = new System.Drawing.Point(256, 113);
            this.lblSaldo.Name = "lblSaldo";
            this.lblSaldo.Size = new System.Drawing.Size(123, 70);
            this.lblSaldo.TabIndex = 2;
            this.lblSaldo.Text = "000.000,00 €";
            this.lblSaldo.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
            // 
            // lblOldINS
            // 
            this.lblOldINS.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblOldINS.Image = ((System.Drawing.Image)(resources.GetObject("lblOldINS.Image")));
            this.lblOldINS.ImageAlign = System.Drawing.ContentAlignment.TopCenter;
            this.lblOldINS.Location = new System.Drawing.Point(5, 5);
            this.lblOldINS.Name = "lblOldINS";
            this.lblOldINS.Size = new System.Drawing.Size(250, 67);
            this.lblOldINS.TabIndex = 3;
            this.lblOldINS.Text = "Inserire la vecchia tessera";
            this.lblOldINS.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.lblOldINS.Visible = false;
            // 
            // lblOldEXT
            // 
            this.lblOldEXT.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblOldEXT.Image = ((System.Drawing.Image)(resources.GetObject("lblOldEXT.Image")));
            this.lblOldEXT.ImageAlign = System.Drawing.ContentAlignment.TopCenter;
            this.lblOldEXT.Location = new System.Drawing.Point(5, 236);
            this.lblOldEXT.Name = "lblOldEXT";
            this.lblOldEXT.Size = new System.Drawing.Size(250, 67);
            this.lblOldEXT.TabIndex = 4;
            this.lblOldEXT.Text = "Estrarre la vecchia tessera";
            this.lblOldEXT.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.lblOldEXT.Visible = false;
            // 
            // lnlNewINS
            // 
            this.lnlNewINS.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lnlNewINS.Image = ((System.Drawing.Image)(resources.GetObject("lnlNewINS.Image")));
            this.lnlNewINS.ImageAlign = System.Drawing.ContentAlignment.TopCenter;
            this.lnlNewINS.Location = new System.Drawing.Point(378, 5);
            this.lnlNewINS.Name = "lnlNewINS";
            this.lnlNewINS.Size = new System.Drawing.Size(250, 67);
            this.lnlNewINS.TabIndex = 5;
            this.lnlNewINS.Text = "Inserire la nuova tessera";
            this.lnlNewINS.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.lnlNewINS.Visible = false;
            // 
            // btnAbort
            // 
            this.btnAbort.Image = ((System.Drawing.Image)(resources.GetObject("btnAbort.Image")));
            this.btnAbort.ImageAlign = System.Drawing.ContentAlignment.TopCenter;
            this.btnAbort.Location = new System.Drawing.Point(5, 310);
            this.btnAbort.Name = "btnAbort";
            this.btnAbort.Size = new System.Drawing.Size(130, 80);
            this.btnAbort.TabIndex = 6;
            this.btnAbort.Text = "Abbandona";
            this.btnAbort.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.btnAbort.UseVisualStyleBackColor = true;
            this.btnAbort.Click += new System.EventHandler(this.btnAbort_Click);
            // 
            // btnOK
            // 
            this.btnOK.Enabled = false;
            this.btnOK.Image = ((System.Drawing.Image)(resources.GetObject("btnOK.Image")));
            this.btnOK.ImageAlign = System.Drawing.ContentAlignment.TopCenter;
            this.btnOK.Location = new System.Drawing.Point(498, 310);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(130, 80);
            this.btnOK.TabIndex = 7;
            this.btnOK.Text = "Conferma";
            this.btnOK.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.btnOK.UseVisualStyleBackColor = true;
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // imageListHelp
            // 
            this.imageListHelp.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imageListHelp.ImageStream")));
            this.imageListHelp.TransparentColor = System.Drawing.Color.Transparent;
            this.imageListHelp.Images.SetKeyName(0, "hijack_48.png");
            this.imageListHelp.Images.SetKeyName(1, "info_48.png");
            // 
            // btnHelp
            // 
            this.btnHelp.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this.btnHelp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.btnHelp.ImageIndex = 1;
            this.btnHelp.ImageList = this.imageListHelp;
            this.btnHelp.Location = new System.Drawing.Point(141, 310);
            this.btnHelp.Name = "btnHelp";
            this.btnHelp.Size = new System.Drawing.Size(351, 80);
            this.btnHelp.TabIndex = 8;
            this.btnHelp.Text = "...";
            this.btnHelp.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText;
            this.btnHelp.UseCompatibleTextRendering = true;
            this.btnHelp.UseVisualStyleBackColor = false;
            // 
            // timerTransfer
            // 
            this.timerTransfer.Enabled = true;
            this.timerTransfer.Interval = 1000;
            this.timerTransfer.Tick += new System.EventHandler(this.timerTransfer_Tick);
            // 
            // lblNewEXT
            // 
            this.lblNewEXT.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblNewEXT.Image = ((System.Drawing.Image)(resources.GetObject("lblNewEXT.Image")));
            this.lblNewEXT.ImageAlign = System.Drawing.ContentAlignment.TopCenter;
            this.lblNewEXT.Location = new System.Drawing.Point(378, 236);
            this.lblNewEXT.Name = "lblNewEXT";
            this.lblNewEXT.Size = new System.Drawing.Size(250, 67);
            this.lblNewEXT.TabIndex = 9;
            this.lblNewEXT.Text = "Estrarre la tessera";
            this.lblNewEXT.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.lblNewEXT.Visible = false;
            // 
            // timerBlink
            // 
            this.timerBlink.Enabled = true;
            this.timerBlink.Interval = 700;
            this.timerBlink.Tick += new System.EventHandler(this.timerBlink_Tick);
            // 
            // frmTransferSaldo
            // 
            this.ClientSize = new System.Drawing.Size(634, 396);
            this.ControlBox = false;
            this.Controls.Add(this.lblNewEXT);
            this.Controls.Add(this.btnHelp);
            this.Controls.Add(this.btnOK);
            this.Controls.Add(this.btnAbort);
            this.Controls.Add(this.lnlNewINS);
            this.Controls.Add(this.lblOldEXT);
            this.Controls.Add(this.lblOldINS);
            this.Controls.Add(this.lblSaldo);
            this.Controls.Add(this.usrNumTesseraNEW);
            this.Controls.Add(this.usrNumTesseraOLD);
            this.Name = "frmTransferSaldo";
            this.Text = "Trasferimento Saldo";
            this.ResumeLayout(false);

		}
		#endregion
    }
}
