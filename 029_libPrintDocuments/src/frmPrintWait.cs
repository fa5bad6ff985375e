/*
 * Shows a small, fixed, always-on-top progress window; callers can set the range with the
 * three-argument UpdatePgBar and then pass only new positions.
 */
using System.Drawing;
using System.Windows.Forms;

namespace libPrintDocuments
{
    /// <summary>
    /// Progress window shown while a PDF is built: UpdatePgBar sets the bar's range and position.
    /// </summary>
    public class frmPrintWait : Form
    {
        private ProgressBar pgBar;

        public frmPrintWait()
        {
            this.Text = "Stampa in corso...";
            this.FormBorderStyle = FormBorderStyle.FixedToolWindow;
            this.StartPosition = FormStartPosition.CenterScreen;
            this.ClientSize = new Size(300, 40);
            this.ControlBox = false;
            this.TopMost = true;
            this.ShowInTaskbar = false;
            pgBar = new ProgressBar();
            pgBar.Dock = DockStyle.Fill;
            this.Controls.Add(pgBar);
        }

        public void UpdatePgBar(int nValue, int nMin, int nMax)
        {
            pgBar.Minimum = nMin;
            pgBar.Maximum = nMax;
            UpdatePgBar(nValue);
        }

        public void UpdatePgBar(int nValue)
        {
            // Clamped because the ProgressBar Value setter throws outside Minimum..Maximum; with
            // range 0..100, 150 shows 100 and -5 shows 0.
            pgBar.Value = System.Math.Max(pgBar.Minimum, System.Math.Min(pgBar.Maximum, nValue));
            // Processes pending window messages so the bar repaints while the caller's work keeps
            // the UI thread busy.
            Application.DoEvents();
        }
    }
}
