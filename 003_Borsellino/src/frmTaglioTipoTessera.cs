/*
 * A small dialog for entering a decimal amount from 0 to 100,000,000 with two decimals; the caller
 * reads Value after it closes with OK for a confirmed or zeroed amount, or Abort when cancelled.
 */
namespace Borsellino
{
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Windows.Forms;

    public class frmTaglioTipoTessera : frmBaseBorsellino
    {
        private System.ComponentModel.IContainer components;
        private Button btnSAV;
        private Button button1;
        private NumericUpDown numValue;
        private Label label1;
        private Button btnZero;

        public frmTaglioTipoTessera()
        {
            this.InitializeComponent();
        }

        private void btnSAV_Click(object sender, EventArgs e)
        {
            base.DialogResult = DialogResult.OK;
        }

        private void button1_Click(object sender, EventArgs e)
        {
            base.DialogResult = DialogResult.Abort;
        }

        private void btnZero_Click(object sender, EventArgs e)
        {
            // Setting zero before closing with OK means the caller reads 0 as the result.
            numValue.Value = 0;
            base.DialogResult = DialogResult.OK;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.label1 = new Label();
            this.btnSAV = new Button();
            this.button1 = new Button();
            this.numValue = new NumericUpDown();
            this.btnZero = new Button();
            this.numValue.BeginInit();
            base.SuspendLayout();

            this.label1.AutoSize = true;
            this.label1.Location = new Point(0x25, 0x3b);
            this.label1.Name = "label1";
            this.label1.Size = new Size(50, 0x10);
            this.label1.TabIndex = 1;
            this.label1.Text = "Valore";

            this.btnSAV.Font = new Font("Tahoma", 8.25f, FontStyle.Bold, GraphicsUnit.Point, 0);
            this.btnSAV.ImageAlign = ContentAlignment.TopCenter;
            this.btnSAV.Location = new Point(0xa9, 7);
            this.btnSAV.Name = "btnSAV";
            this.btnSAV.Size = new Size(0x4b, 0x2c);
            this.btnSAV.TabIndex = 3;
            this.btnSAV.Text = "Conferma";
            this.btnSAV.UseVisualStyleBackColor = true;
            this.btnSAV.Click += new EventHandler(this.btnSAV_Click);

            this.button1.Font = new Font("Tahoma", 8.25f, FontStyle.Bold, GraphicsUnit.Point, 0);
            this.button1.ImageAlign = ContentAlignment.TopCenter;
            this.button1.Location = new Point(7, 7);
            this.button1.Name = "button1";
            this.button1.Size = new Size(0x4b, 0x2c);
            this.button1.TabIndex = 0;
            this.button1.Text = "Annulla";
            this.button1.UseVisualStyleBackColor = true;
            this.button1.Click += new EventHandler(this.button1_Click);

            this.numValue.DecimalPlaces = 2;
            this.numValue.Location = new Point(0x5d, 0x39);
            this.numValue.Maximum = new decimal(new int[] { 100000000, 0, 0, 0 });
            this.numValue.Name = "numValue";
            this.numValue.Size = new Size(120, 0x17);
            this.numValue.TabIndex = 2;
            this.numValue.TextAlign = HorizontalAlignment.Right;

            this.btnZero.Font = new Font("Tahoma", 8.25f, FontStyle.Bold, GraphicsUnit.Point, 0);
            this.btnZero.ImageAlign = ContentAlignment.TopCenter;
            this.btnZero.Location = new Point(0x58, 7);
            this.btnZero.Name = "btnZero";
            this.btnZero.Size = new Size(0x4b, 0x2c);
            this.btnZero.TabIndex = 4;
            this.btnZero.Text = "Elimina taglio";
            this.btnZero.UseVisualStyleBackColor = true;
            this.btnZero.Click += new EventHandler(this.btnZero_Click);

            this.ClientSize = new Size(250, 0x56);
            this.Controls.Add(this.btnZero);
            this.Controls.Add(this.button1);
            this.Controls.Add(this.btnSAV);
            this.Controls.Add(this.numValue);
            this.Controls.Add(this.label1);
            this.FormBorderStyle = FormBorderStyle.FixedToolWindow;
            this.Name = "frmTaglioTipoTessera";
            this.Text = "Taglio";
            this.numValue.EndInit();
            base.ResumeLayout(false);
            base.PerformLayout();
        }

        public decimal Value
        {
            get
            {
                // Reads the text as shown, so an edit not yet committed to Value still counts.
                return decimal.Parse(numValue.Text);
            }
            set
            {
                // NumericUpDown rejects values outside 0 to 100,000,000 with
                // ArgumentOutOfRangeException.
                numValue.Value = value;
            }
        }
    }
}
