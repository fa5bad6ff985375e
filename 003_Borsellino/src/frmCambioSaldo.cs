/*
 * A modal dialog that shows the card's current balance and a two-decimal editor for the new one,
 * pre-filled from Tessera.Saldo. Salva passes the value to ChangeSaldo together with the desk and
 * operator fields of clsDriverTessera. Only when that call reports success does it copy the value
 * into the card object and close with OK. On failure it shows an error and the dialog stays open
 * for another try. Annulla closes with Cancel and writes nothing.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Borsellino
{
    /// <summary>
    /// Setting a card's balance by hand from the card search (frmTessere): the new balance is
    /// written with clsTessera.ChangeSaldo, stamped with this desk and operator.
    /// </summary>
    public class frmCambioSaldo : frmBaseBorsellino
    {
        private Priradex.Data.IConnection Connection;
        private clsTessera oTessera;
        private NumericUpDown numSaldo;

        public frmCambioSaldo(Priradex.Data.IConnection Connection, clsTessera Tessera)
        {
            this.Connection = Connection;
            this.oTessera = Tessera;
            this.Text = "Cambio saldo tessera " + Tessera.IdTessera;
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.ClientSize = new Size(360, 140);

            Label lblSaldo = new Label();
            lblSaldo.Text = "Saldo attuale  " + Tessera.Saldo.ToString("#,##0.00") + " €";
            lblSaldo.Location = new Point(12, 14);
            lblSaldo.AutoSize = true;
            Label lblNuovo = new Label();
            lblNuovo.Text = "Nuovo saldo";
            lblNuovo.Location = new Point(12, 50);
            lblNuovo.AutoSize = true;
            numSaldo = new NumericUpDown();
            numSaldo.DecimalPlaces = 2;
            numSaldo.Maximum = 99999;
            numSaldo.Location = new Point(130, 46);
            numSaldo.Size = new Size(120, 24);
            // NumericUpDown throws when Value is outside Minimum (0 by default) and Maximum, so
            // the balance is clamped first. A balance of -12.50 opens at 0, and one of 150000
            // opens at 99999.
            numSaldo.Value = Math.Max(0, Math.Min(Tessera.Saldo, numSaldo.Maximum));
            Button btnOK = new Button();
            btnOK.Text = "Salva";
            btnOK.Location = new Point(140, 94);
            btnOK.Size = new Size(100, 34);
            btnOK.Click += new EventHandler(this.btnOK_Click);
            Button btnCancel = new Button();
            btnCancel.Text = "Annulla";
            btnCancel.Location = new Point(248, 94);
            btnCancel.Size = new Size(100, 34);
            btnCancel.DialogResult = DialogResult.Cancel;
            this.Controls.AddRange(new Control[] { lblSaldo, lblNuovo, numSaldo, btnOK, btnCancel });
            // No AcceptButton is set, so Enter does not save, while Escape acts as Annulla.
            this.CancelButton = btnCancel;
        }

        public decimal NuovoSaldo
        {
            get { return numSaldo.Value; }
            // The setter is held to the same 0–99999 range and throws outside it.
            set { numSaldo.Value = value; }
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            if (oTessera.ChangeSaldo(Connection, NuovoSaldo, clsDriverTessera.IdNegozio, clsDriverTessera.LocalIdCassa, clsDriverTessera.LocalDescrCassa, clsDriverTessera.LocalIdOperatore, clsDriverTessera.LocalDescrOperatore, "B"))
            {
                // The card object changes only after ChangeSaldo succeeds, so after a failure it
                // keeps its old balance.
                oTessera.Saldo = NuovoSaldo;
                this.DialogResult = DialogResult.OK;
            }
            else
            {
                frmMessage.ShowDialog("Errore nel cambio del saldo.", "Cambio saldo", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }
    }
}
