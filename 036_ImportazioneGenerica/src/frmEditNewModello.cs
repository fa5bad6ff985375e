/*
 * Dialog that creates a new import model row from the typed name. The constructor wires both
 * buttons. Save rejects a blank name, looks in IMPORT_ARTICOLI_MODELLI for a row with the same
 * DESCR, and inserts only when none is found. The click handlers turn the outcome into
 * DialogResult: OK after a successful insert and Abort on exit, so the caller can tell which
 * happened.
 */
using System;
using Priradex.Data;

namespace ImportazioneGenerica
{
    /// <summary>
    /// form modello
    /// </summary>
    public partial class frmEditNewModello : frmImportazioneBaseForm
    {
        private  IConnection Connection;

        /// <summary>
        /// costruttore classe
        /// </summary>
        /// <param name="oConnection"></param>
        public frmEditNewModello(IConnection oConnection)
        {
            // InitializeComponent must run first, because btnExit and btnSave are null until it
            // creates them.
            InitializeComponent();
            Connection = oConnection;
            btnExit.Click += BtnExit_Click;
            btnSave.Click += BtnSave_Click;
        }

        /// <summary>
        /// salva
        /// </summary>
        /// <returns></returns>
        private bool Save()
        {
            bool Saved = false;
            // A blank or whitespace-only name returns false with no message. The untrimmed text is
            // what gets checked and stored.
            if (txtNome.Text.Trim() != "")
            {
                // Any exception from the query or the insert leaves Saved false, so the dialog
                // stays open.
                try
                {
                    if (Connection.ExecuteQuery("SELECT * FROM IMPORT_ARTICOLI_MODELLI WHERE DESCR = :pDESCR",
                                                new clsParameters(":pDESCR", txtNome.Text)).Rows.Count == 0)
                    {
                        Connection.ExecuteNonQuery("INSERT INTO IMPORT_ARTICOLI_MODELLI (DESCR) VALUES (:pDESCR)",
                                                   new clsParameters(":pDESCR", txtNome.Text), false);
                        Saved = true;
                    }
                    else
                    {
                        System.Windows.Forms.MessageBox.Show("Descrizione duplicata.", "Nuovo modello", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                    }
                }
                catch (Exception)
                {
                }
            }
            return Saved;
        }

        /// <summary>
        /// gestione click sul pulsante Save
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void BtnSave_Click(object sender, EventArgs e)
        {
            // If the form is shown modally, setting DialogResult closes it. On failure it stays
            // open for another try.
            if (Save())
                DialogResult = System.Windows.Forms.DialogResult.OK;
        }

        /// <summary>
        /// gestione click button Exit
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void BtnExit_Click(object sender, EventArgs e)
        {
            DialogResult = System.Windows.Forms.DialogResult.Abort;
        }
    }
}
