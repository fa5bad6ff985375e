/*
 * Shows progress and messages in a window that stays on top while a journal file is checked. Value
 * and Maximum pass straight through to the ProgressBar control. CaptureAnalisi can be called from
 * any thread: it moves itself onto the UI thread, updates the bar from the file's counters, and
 * appends text to the read-only box. For a document with errors, it also appends the document's
 * descriptions to a file named after oFileGiornale.File plus ".log".
 */
using System.Windows.Forms;

namespace CheckGiornaleDiFondo
{
    public partial class frmMonitorCheck : Form 
    { 
        //INIZIALIZE FORM (COSTRUTTORE)
        public frmMonitorCheck()
        {
            InitializeComponent();
            // Starting Maximum at 0 lets the first CaptureAnalisi call with positive counters take
            // nLength as the bar's maximum.
            this.Value = 0;
            this.Maximum = 0;
            this.StartPosition = FormStartPosition.CenterScreen;
            this.ShowInTaskbar = false;
        }

        //PROPRIETA'
        public long Value
        {
            get
            { 
                return ProgressBar.Value;
            }
            set 
            { 
                ProgressBar.Value = value;
            }
        }


        public long Maximum
        {
            get
            { 
                return ProgressBar.Maximum;
            }
            set 
            { 
                ProgressBar.Maximum = value;
            }
        }
        
        

        //uso creazione thread tecnica thread-safe
        delegate void DelegateUpdateForm(clsFileGiornale FileGiornale, string Message, clsDocumentoGiornale Doc);
        public void CaptureAnalisi(clsFileGiornale oFileGiornale, string Message, clsDocumentoGiornale Doc)
        {
            //colleziono il test sullo stato della form ed eventuale delegate per prima condizione
            if (this.InvokeRequired)
            {
                //chiamo subito la funzione
                DelegateUpdateForm dFormUpdate = new DelegateUpdateForm(CaptureAnalisi);
                // Invoke waits until the UI thread has run this same method with the same
                // arguments; the return keeps the calling thread from touching controls.
                this.Invoke(dFormUpdate, new object[] {oFileGiornale, Message, Doc });
                return;
            }
            //////////////// LOGICA BUSINESS 
            //prendo il nome del file e lo metto nell'intestazione
            string Percorso = "";
            if (oFileGiornale != null)
            {
               Percorso = oFileGiornale.File + ".log";

                // With both counters positive, Maximum is set once and then kept, so later calls
                // only move Value. Otherwise the bar resets: nLength 5000 and nCount 0 give 0 of
                // 5000.
                if (oFileGiornale.nLength > 0 && oFileGiornale.nCount > 0)
                {
                    if (ProgressBar.Maximum == 0)
                    {
                        ProgressBar.Maximum = oFileGiornale.nLength;
                    }
                    ProgressBar.Value = oFileGiornale.nCount;
                }
                else
                {
                    ProgressBar.Value = 0;
                    ProgressBar.Maximum = oFileGiornale.nLength;
                }
            }

            //stampo i dati del documento
            if (Doc != null)
            {
                // A line of 100 '#' characters separates documents, both on screen and in the log.
                txtCheck.Text += "\r\n" + "#".PadRight(100, '#');
                txtCheck.SelectionLength = 0;
                txtCheck.SelectionStart = txtCheck.Text.Length;
                txtCheck.ScrollToCaret();
                this.Refresh();
                System.IO.File.AppendAllText(Percorso,"\r\n" + "#".PadRight(100, '#'));
            }

            if (Message != null && Message != "")
            {
                txtCheck.Text += "\r\n" + Message;
                txtCheck.SelectionLength = 0;
                txtCheck.SelectionStart = txtCheck.Text.Length;
                txtCheck.ScrollToCaret();
                this.Refresh();
                // DoEvents lets the form repaint and handle input while work continues on this
                // thread.
                Application.DoEvents();
            }


            if (Doc!=null)
            {
                // A document without errors gets only the separator; its descriptions are shown
                // and logged only when Errori has entries.
                if (Doc.Errori != null && Doc.Errori.Count > 0)
                {
                    foreach (string sMessage in Doc.GetDescrizioneDocumento())
                    {
                        txtCheck.Text += "\r\n" + sMessage;
                        System.IO.File.AppendAllText(Percorso,"\r\n" + sMessage);
                    }
                }

                txtCheck.SelectionLength = 0;
                txtCheck.SelectionStart = txtCheck.Text.Length;
                txtCheck.ScrollToCaret();
                this.Refresh();
                Application.DoEvents();
            }
        }

    }
}
