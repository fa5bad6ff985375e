/*
 * VAT-rate dialog built entirely in code: a combo of the offered rates above a row with Abbandona
 * and Conferma. The combo holds wrappers that display DESCR. Conferma asks for confirmation and,
 * on Yes, stores the original wrapped rate in oIvaSelected and closes with OK. Abbandona, also
 * bound to Esc, closes with Abort, and Enter triggers Conferma.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using static libMultiCalendLISTINO.clsListinoLinkToCalend;
using System.Collections.Generic;

namespace libMultiCalendLISTINO
{
    internal class frmGetIva : Form
    {
        Panel oPnlValue = new Panel();
        Label oLabelValue = new Label();
        ComboBox oComboIVA = new ComboBox();

        Panel oPnlButtons = new Panel();
        Button oButtonExit = new Button();
        Button oButtonOK = new Button();

        /// <summary>
        /// Read by the caller after ShowDialog returns OK; it is the list's own object, not the
        /// combo wrapper.
        /// </summary>
        public clsItemIVA oIvaSelected;

        public frmGetIva(List<clsItemIVA> oListIva)
        {
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.ControlBox = false;
            this.Text = "Aliquota IVA";
            this.WindowState = FormWindowState.Normal;
            this.StartPosition = FormStartPosition.CenterScreen;
            this.AutoScaleMode = AutoScaleMode.None;
            this.Font = new System.Drawing.Font("Calibri", 12, FontStyle.Bold);

            oLabelValue.Text = "Aliquota IVA:";
            oLabelValue.TextAlign = ContentAlignment.MiddleLeft;
            oLabelValue.AutoSize = false;
            oLabelValue.Dock = DockStyle.Left;
            oPnlValue.Controls.Add(oLabelValue);
            oLabelValue.Visible = true;

            oComboIVA.DropDownStyle = ComboBoxStyle.DropDownList;
            foreach (var oIva in oListIva)
            {
                oComboIVA.Items.Add(new clsItemIvaToSelec(oIva));
            }
            oComboIVA.Dock = DockStyle.Fill;
            oPnlValue.Controls.Add(oComboIVA);
            oComboIVA.BringToFront();

            oPnlValue.Dock = DockStyle.Fill;
            oPnlValue.Padding = new Padding(5);
            this.Controls.Add(oPnlValue);
            oPnlValue.Visible = true;

            oButtonExit.Text = "Abbandona";
            oButtonExit.Dock = DockStyle.Left;
            // Abort rather than Cancel; SetValue checks only for OK, so either result stops it.
            oButtonExit.DialogResult = System.Windows.Forms.DialogResult.Abort;
            oPnlButtons.Controls.Add(oButtonExit);
            oButtonOK.Text = "Conferma";
            oButtonOK.Dock = DockStyle.Fill;
            oButtonOK.Click += new EventHandler(oButtonOK_Click);
            oPnlButtons.Controls.Add(oButtonOK);
            oButtonOK.BringToFront();

            oPnlButtons.Dock = DockStyle.Bottom;
            this.Controls.Add(oPnlButtons);
            oPnlButtons.Visible = true;
            oPnlButtons.SizeChanged += new EventHandler(oPnlButtons_SizeChanged);
            oPnlButtons.Height = 50;

            // The height fits one combo, 5 pixels of padding above and below, and the 50-pixel
            // button row; the width is fixed at 300.
            this.ClientSize = new Size(300, oComboIVA.Height + oPnlValue.Padding.Vertical + oPnlButtons.Height);

            this.CancelButton = oButtonExit;
            this.AcceptButton = oButtonOK;
        }

        void oPnlButtons_SizeChanged(object sender, EventArgs e)
        {
            // Abbandona takes an equal share of the panel width, for example 300 / 2 = 150, and
            // Conferma fills the rest by docking.
            oButtonExit.Width = (oPnlButtons.ClientSize.Width - oPnlButtons.Padding.Horizontal) / oPnlButtons.Controls.Count;
        }
        void oButtonOK_Click(object sender, EventArgs e)
        {
            if (oComboIVA.SelectedItem != null)
            {
                // Answering No leaves the dialog open with nothing stored.
                if (MessageBox.Show("Confermare l'aliquota " + oComboIVA.SelectedItem.ToString() + " ?", "Conferma", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == System.Windows.Forms.DialogResult.Yes)
                {
                    oIvaSelected = ((clsItemIvaToSelec)oComboIVA.SelectedItem).oBaseObject;
                    // Setting DialogResult on a modal form closes it.
                    this.DialogResult = System.Windows.Forms.DialogResult.OK;
                }
            }
            else
            {
                MessageBox.Show("Selezionare un'aliquota IVA.", "Errore", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }
        }

        /// <summary>
        /// Combo item: a copy of a clsItemIVA whose ToString shows DESCR, with the original kept in
        /// oBaseObject.
        /// </summary>
        private class clsItemIvaToSelec : clsItemIVA
        {
            public clsItemIVA oBaseObject;

            public clsItemIvaToSelec(clsItemIVA oIva)
            {
                this.oBaseObject = oIva;
                this.IDIVA = oIva.IDIVA;
                this.ARROTONDAMENTO = oIva.ARROTONDAMENTO;
                this.DESCR = oIva.DESCR;
                this.PERC = oIva.PERC;
            }

            public override string ToString()
            {
                return this.DESCR;
            }
        }
    }
}
