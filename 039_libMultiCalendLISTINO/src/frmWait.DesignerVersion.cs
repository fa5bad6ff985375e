/*
 * Modeless wait window that shows itself from its constructor, centred on the primary screen, and
 * runs a timer that advances the progress bar. Callers must Close and Dispose it when their work
 * ends.
 */
using System;
using System.Windows.Forms;
using System.Drawing;

namespace libMultiCalendLISTINO
{
    public partial class frmWait : Form
    {
        public frmWait(string cWaitingMsg)
        {
            InitializeComponent();

            this.Text = cWaitingMsg;

            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.Manual;

            this.Location = new Point((Screen.GetBounds(Point.Empty).Width / 2) - (this.Width / 2),(Screen.GetBounds(Point.Empty).Height / 2) - (this.Height / 2));

            this.Show();
            this.Refresh();
            this.timer1.Start();
        }

        private void timer1_Tick(object sender, EventArgs e)
        {
            // Wraps back to Minimum once the next step would pass Maximum.
            this.progressBar1.Value = (this.progressBar1.Value + 1 <= this.progressBar1.Maximum) ? this.progressBar1.Value + 1 : this.progressBar1.Minimum;
            this.progressBar1.Refresh();
        }
    }
}
