/*
 * Modal dialog that lets the user pick one season from a list passed in by the caller. Each season
 * is wrapped in clsStagioneToSelec so the combo box shows its description. Conferma asks a Yes/No
 * question and only on Yes sets oStagione and DialogResult.OK. Abbandona and Esc close the dialog
 * with Abort. Callers read oStagione after ShowDialog returns.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing;

namespace libMultiCalendLISTINO
{
    class frmGetCodiceStagione : Form
    {
        /// <summary>
        /// Stays null until a choice is confirmed, then holds the same object that was passed in
        /// the list.
        /// </summary>
        public clsStagioneLinkToCalend.clsStagione oStagione;


        Panel oPnlValue = new Panel();
        Label oLabelValue = new Label();
        ComboBox oComboSTAGIONE = new ComboBox();

        /// <summary>
        /// Its ToString gives the ComboBox the wrapped season's description. The wrapper's own
        /// inherited fields are used only when no base object is set.
        /// </summary>
        private class clsStagioneToSelec : clsStagioneLinkToCalend.clsStagione
        {
            public clsStagioneLinkToCalend.clsStagione oBaseObject;
            public clsStagioneToSelec(clsStagioneLinkToCalend.clsStagione oStagione)
            {
                oBaseObject = oStagione;
            }
            public override string ToString()
            {
                return oBaseObject != null ? oBaseObject.DESCRIZIONE : DESCRIZIONE;
            }
        }

        Panel oPnlButtons = new Panel();
        Button oButtonExit = new Button();
        Button oButtonOK = new Button();

        public frmGetCodiceStagione(List<clsStagioneLinkToCalend.clsStagione> oListStagioni)
        {
            FormBorderStyle = FormBorderStyle.FixedDialog;
            ControlBox = false;

            this.Text = "Stagione";

            WindowState = FormWindowState.Normal;
            StartPosition = FormStartPosition.CenterScreen;

            AutoScaleMode = AutoScaleMode.None;
            Font = new Font("Calibri", 12, FontStyle.Bold);

            //VALORE
            oLabelValue.Text = "Stagione:";
            oLabelValue.TextAlign = ContentAlignment.MiddleLeft;
            oLabelValue.AutoSize = false;
            oLabelValue.Dock = DockStyle.Left;
            oPnlValue.Controls.Add(oLabelValue);
            oLabelValue.Visible = true;

            // DropDownList prevents typed text, so SelectedItem is either null or one of the
            // wrappers added below.
            oComboSTAGIONE.DropDownStyle = ComboBoxStyle.DropDownList;

            foreach (clsStagioneLinkToCalend.clsStagione oStagioneList in oListStagioni)
                oComboSTAGIONE.Items.Add(new clsStagioneToSelec(oStagioneList));

            oComboSTAGIONE.Dock = DockStyle.Fill;
            oPnlValue.Controls.Add(oComboSTAGIONE);
            // WinForms docks controls in reverse z-order, so bringing the Fill combo to the front
            // lets it take the space the Left label leaves.
            oComboSTAGIONE.BringToFront();

            oPnlValue.Dock = DockStyle.Fill;
            oPnlValue.Padding = new Padding(5);
            Controls.Add(oPnlValue);
            oPnlValue.Visible = true;

            //BOTTONI
            oButtonExit.Text = "Abbandona";
            oButtonExit.Dock = DockStyle.Left;
            // Closes the dialog with Abort without any handler, and CancelButton also ties this
            // result to Esc.
            oButtonExit.DialogResult = DialogResult.Abort;
            oPnlButtons.Controls.Add(oButtonExit);

            oButtonOK.Text = "Conferma";
            oButtonOK.Dock = DockStyle.Fill;
            // OK has no DialogResult of its own, so the form stays open until the click handler
            // sets one.
            oButtonOK.Click += new EventHandler(oButtonOK_Click);
            oPnlButtons.Controls.Add(oButtonOK);
            oButtonOK.BringToFront();

            oPnlButtons.Dock = DockStyle.Bottom;
            Controls.Add(oPnlButtons);
            oPnlButtons.Visible = true;
            oPnlButtons.SizeChanged += new EventHandler(oPnlButtons_SizeChanged);

            //SIZE
            oPnlButtons.Height = 50;
            // The height adds the combo, the panel padding (5 top plus 5 bottom), and the 50-pixel
            // button bar.
            ClientSize = new Size((300), oComboSTAGIONE.Height + oPnlValue.Padding.Vertical + oPnlButtons.Height);

            CancelButton = oButtonExit;
            AcceptButton = oButtonOK;
        }

        private void oPnlButtons_SizeChanged(object sender, EventArgs e)
        {
            // Gives Abbandona an equal share of the bar: with a 300-wide bar, no padding and two
            // buttons, it gets 150, and Conferma fills the rest.
            oButtonExit.Width = (oPnlButtons.ClientSize.Width - oPnlButtons.Padding.Horizontal) / oPnlButtons.Controls.Count;
        }


        /// <summary>
        /// An empty selection or a "No" answer leaves the dialog open and oStagione unchanged.
        /// </summary>
        private void oButtonOK_Click(object sender, EventArgs e)
        {
            if (oComboSTAGIONE.SelectedItem != null)
            {
                if (MessageBox.Show("Confermare " + oComboSTAGIONE.SelectedItem.ToString() + " ?", "Conferma", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                {
                    // Unwraps the selected entry so the caller receives its own clsStagione
                    // object.
                    oStagione = ((clsStagioneToSelec)oComboSTAGIONE.SelectedItem).oBaseObject;
                    DialogResult = DialogResult.OK;
                }
            }
            else
            {
                MessageBox.Show("Selezionare una stagione.", "Errore", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }
        }
    }
}
