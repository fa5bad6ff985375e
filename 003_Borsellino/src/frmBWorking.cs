/*
 * A borderless, topmost window that stays out of the taskbar, with a fixed 380×60 client area and
 * one framed label as its only content. Message reads and sets that label's text.
 */
using System.Drawing;
using System.Windows.Forms;

namespace Borsellino
{
    /// <summary>
    /// "Work in progress" notice that clsTessera shows while it checks the card database.
    /// </summary>
    public class frmBWorking : frmBaseBorsellino
    {
        private Label lblMessage;

        public frmBWorking()
        {
            this.FormBorderStyle = FormBorderStyle.None;
            this.ShowInTaskbar = false;
            this.TopMost = true;
            this.ClientSize = new Size(380, 60);
            lblMessage = new Label();
            // Dock Fill stretches the label over the whole client area, so MiddleCenter puts the
            // text in the middle of the window.
            lblMessage.Dock = DockStyle.Fill;
            lblMessage.TextAlign = ContentAlignment.MiddleCenter;
            lblMessage.BorderStyle = BorderStyle.FixedSingle;
            this.Controls.Add(lblMessage);
        }

        public string Message
        {
            get { return lblMessage.Text; }
            set { lblMessage.Text = value; }
        }
    }
}
