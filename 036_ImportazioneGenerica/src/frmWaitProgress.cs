/*
 * Small progress window that other code updates through two SetMessage overloads: each sets the
 * label and, when given a maximum, the bar position, then repaints at once. Both overloads re-run
 * themselves on the UI thread when called from another thread.
 */
using System;
using System.Windows.Forms;

namespace ImportazioneGenerica
{
    public partial class frmWaitProgress : frmImportazioneBaseForm
    {
        /// <summary>
        /// Its signature matches the three-argument overload, so both overloads marshal through
        /// that one.
        /// </summary>
        private delegate void delegateSetMessage(string text, long max, long counter);

        public frmWaitProgress()
        {
            InitializeComponent();
            Shown += FrmWaitProgress_Shown;
        }

        private void FrmWaitProgress_Shown(object sender, EventArgs e)
        {
            Application.DoEvents();
        }

        public void SetMessage(string text)
        {
            if (InvokeRequired)
            {
                delegateSetMessage delFunc = SetMessage;
                Invoke(delFunc, new object[] { text, 0, 0 });
                return;
            }

            try
            {
                lblMsg.Text = text;
                Refresh();
                Application.DoEvents();
            }
            catch (Exception)
            { }
        }

        public void SetMessage(string text, long max, long counter)
        {
            if (InvokeRequired)
            {
                delegateSetMessage delFunc = SetMessage;
                Invoke(delFunc, new object[] { text, max, counter });
                return;
            }

            try
            {
                lblMsg.Text = text;
                // Multiplying before dividing keeps integer precision: counter 50 of max 200 with
                // the default Maximum of 100 gives 50*100/200 = 25.
                prgBar.Value = (int)((counter * prgBar.Maximum) / max);
                Refresh();
                Application.DoEvents();
            }
            catch (Exception)
            { }
        }
    }
}
