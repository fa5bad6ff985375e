/*
 * VAT-rate picker for clsListinoLinkToCalend.SetValue, built on a designer layout. The combo
 * DropDownIva lists each rate's PERC as "#,##0.00" in oListaIVA order, with the first entry
 * preselected. Confirm and cancel set DialogResult and close the form. On an OK close, FormClosing
 * turns the selected index back into its oListaIVA entry, or cancels the close when nothing is
 * selected.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace libMultiCalendLISTINO
{
    public partial class frmGetIva : Form
    {
        public clsListinoLinkToCalend.clsItemIVA oIvaSelected = null;

        private List<clsListinoLinkToCalend.clsItemIVA> oListaIVA = null;

        public frmGetIva(List<clsListinoLinkToCalend.clsItemIVA> oListaIVA)
        {
            InitializeComponent();

            this.oListaIVA = oListaIVA;

            foreach (clsListinoLinkToCalend.clsItemIVA oIva in oListaIVA)
            {
                this.DropDownIva.Items.Add(oIva.PERC.ToString("#,##0.00"));
            }

            if (this.DropDownIva.Items.Count > 0)
            {
                this.DropDownIva.SelectedIndex = 0;
            }
        }

        private void frmGetIva_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (this.DialogResult == DialogResult.OK)
            {
                if (this.DropDownIva.SelectedIndex > -1)
                {
                    // This works because the combo items were added in oListaIVA order, so the
                    // index maps one to one.
                    this.oIvaSelected = this.oListaIVA[this.DropDownIva.SelectedIndex];
                }
                else
                {
                    e.Cancel = true;
                }
            }

        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.Cancel;

            this.Close();
        }

        private void btnConferma_Click(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.OK;

            this.Close();
        }
    }
}
