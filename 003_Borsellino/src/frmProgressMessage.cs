/*
 * A topmost tool window with no control box, so it offers no close button, holding a message label
 * above a progress bar. Message, MaxValue and Counter write straight into these controls, and each
 * text or bar change is repainted at once.
 */
using System.Drawing;
using System.Windows.Forms;

namespace Borsellino
{
    /// <summary>
    /// A small window with a message and a progress bar (step Counter of MaxValue), shown while
    /// the till talks to the fiscal printer or the reader.
    /// </summary>
    public class frmProgressMessage : frmBaseBorsellino
    {
        private Label lblMessage;
        private ProgressBar prgBar;

        public frmProgressMessage()
        {
            this.FormBorderStyle = FormBorderStyle.FixedToolWindow;
            this.ControlBox = false;
            this.ShowInTaskbar = false;
            this.TopMost = true;
            this.ClientSize = new Size(420, 90);
            lblMessage = new Label();
            lblMessage.Location = new Point(12, 10);
            lblMessage.Size = new Size(396, 36);
            prgBar = new ProgressBar();
            prgBar.Location = new Point(12, 52);
            prgBar.Size = new Size(396, 24);
            this.Controls.Add(lblMessage);
            this.Controls.Add(prgBar);
        }

        /// <summary>
        /// Chaining to this() builds the label and the bar before the properties write into them.
        /// </summary>
        public frmProgressMessage(string Message, int MaxValue) : this()
        {
            this.Message = Message;
            this.MaxValue = MaxValue;
        }

        public string Message
        {
            get { return lblMessage.Text; }
            // Refresh repaints at once, so the new text shows even while the calling thread is
            // busy and not handling paint messages.
            set { lblMessage.Text = value; lblMessage.Refresh(); }
        }

        public int MaxValue
        {
            get { return prgBar.Maximum; }
            set { prgBar.Maximum = value; }
        }

        public int Counter
        {
            get { return prgBar.Value; }
            // ProgressBar throws outside Minimum..Maximum, so the value is clamped. With MaxValue
            // 10, Counter = 12 shows 10 and -1 shows 0.
            set { prgBar.Value = System.Math.Max(prgBar.Minimum, System.Math.Min(value, prgBar.Maximum)); prgBar.Refresh(); }
        }
    }
}
