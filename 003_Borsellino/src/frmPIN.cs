/*
 * Shows a card's details and PIN in a dialog whose mode is set by the constructor flag. When
 * editing is allowed, the PIN box is editable and the generate and save buttons show. Otherwise
 * the PIN is read-only, for telling the customer, and only the close button shows. Closing sets
 * Abort. Saving sets OK only after a successful save. The PIN property returns the box's current
 * text.
 */
using System;
using System.Windows.Forms;
using Priradex.Data;

namespace Borsellino {
	/// <summary>
	/// Summary description for frmPIN.
	/// </summary>
	public partial class frmPIN:frmBaseBorsellino {
        #region SPAZIO PER LE VARIABILI PRIVATE
        private IConnection Connection;
        private clsTessera Tessera;
        private bool CanEditPIN;
        #endregion

        #region Costruttori
        /// <summary>
		/// Costruttore.
		/// </summary>
        public frmPIN(IConnection Connection, clsTessera Tessera, bool CanEditPin) {
            InitializeComponent();
            this.Connection = Connection;
            this.Tessera = Tessera;
            // Fills the card header with the card's id, state, long-format expiry date and
            // balance.
            usrNumTessera.SetValoriTessera(this.Tessera.IdTessera, this.Tessera.State.ToString(), this.Tessera.DataScad.ToLongDateString(), this.Tessera.Saldo);
            this.CanEditPIN = CanEditPin;
            txtPIN.Text = this.Tessera.PIN;
            if (this.CanEditPIN) {
                lblMessage.Text = "Confermare il nuovo PIN";
                btnExit.Enabled = true;
                btnNewPIN.Enabled = true;
                btnSave.Enabled = true;
                btnExit.Visible = true;
                btnNewPIN.Visible = true;
                btnSave.Visible = true;
                txtPIN.ReadOnly = false;
            } else {
                lblMessage.Text = "Comunicare al cliente il PIN";
                btnExit.Enabled = true;
                btnNewPIN.Enabled = false;
                btnSave.Enabled = false;
                btnExit.Visible = true;
                btnNewPIN.Visible = false;
                btnSave.Visible = false;
                txtPIN.ReadOnly = true;
            }
        }
        #endregion

        #region Eventi
        private void btnExit_Click(object sender, EventArgs e) {
            this.DialogResult = DialogResult.Abort;
        }

        private void btnNewPIN_Click(object sender, EventArgs e) {
            this.CreateNewPIN();
        }

        private void btnSave_Click(object sender, EventArgs e) {
            if (this.CanEditPIN) {
                // The card object takes the typed PIN before the save. If the save fails, it keeps
                // that PIN and the dialog stays open.
                this.Tessera.PIN = txtPIN.Text;
                if (this.SavePin()) {
                    this.DialogResult = DialogResult.OK;
                }
            } else {
                this.DialogResult = DialogResult.OK;
            }
        }
        #endregion

        #region Metodi
        private bool CreateNewPIN() {
            bool OK = false;
            try {
                string PIN = clsTessera.GetRandomPIN(this.Connection, this.Tessera);
                // A blank or whitespace-only PIN counts as failure and leaves the box unchanged.
                // An exception also returns false.
                OK = (PIN.Trim() != "");
                if (OK) {
                    txtPIN.Text = PIN;
                }
            } catch {
                OK = false;
            }
            return OK;
        }

        private bool SavePin() {
            return clsTessera.SavePin(this.Connection, this.Tessera);
        }
        #endregion

        #region Property
        public string PIN {
            get {
                return txtPIN.Text;
            }
        }
        #endregion
    }
}
