/*
 * Price dialog on a designer layout. OK and Cancel set DialogResult and close the form. An OK
 * close parses textBox1 in the current culture into Value, and cancels the close when the text is
 * not a number.
 */
using System;
using System.Windows.Forms;

namespace libMultiCalendLISTINO
{
    public partial class frmSetValue : Form
    {
        public decimal Value;

        public frmSetValue()
        {
            InitializeComponent();
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.OK;
            this.Close();
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.Cancel;
            this.Close();
        }

        private void frmSetValue_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (this.DialogResult == DialogResult.OK)
            {
                decimal temp;
                if (decimal.TryParse(this.textBox1.Text, out temp))
                {
                    this.Value = temp;
                }
                else
                {
                    // The form stays open so the user can correct the text.
                    e.Cancel = true;
                }
            }
        }
    }
}
