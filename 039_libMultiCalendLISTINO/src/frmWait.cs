/*
 * Modeless wait window. Its message constructor sizes the client area to the measured text, shows
 * the form, and pumps pending messages once so it paints before the caller's blocking work starts.
 * It stays topmost, and the caller closes and disposes it.
 */
using System.Drawing;
using System.Windows.Forms;

namespace libMultiCalendLISTINO
{
    internal class frmWait : Form
    {
        Label oLabelMsg = new Label();

        public frmWait()
        {
            this.FormBorderStyle = FormBorderStyle.FixedSingle;
            this.ControlBox = false;
            this.Text = "";
            this.WindowState = FormWindowState.Normal;
            this.StartPosition = FormStartPosition.CenterScreen;
            this.AutoScaleMode = AutoScaleMode.None;
            this.Font = new System.Drawing.Font("Calibri", 12, FontStyle.Bold);

            oLabelMsg.Dock = DockStyle.Fill;
            oLabelMsg.TextAlign = ContentAlignment.MiddleCenter;
            this.Controls.Add(oLabelMsg);
            oLabelMsg.BringToFront();

            this.TopMost = true;
        }

        public frmWait(string cMessage)
            : this()
        {
            oLabelMsg.Text = cMessage;
            Graphics g = this.CreateGraphics();
            this.ClientSize = g.MeasureString(oLabelMsg.Text, this.Font).ToSize();
            this.Show();
            Application.DoEvents();
        }
    }
}
