/*
 * A modal, topmost dialog that lists the installed printers in a drop-down the user cannot type
 * into. The system default is preselected when it appears in the list, and otherwise the first
 * printer is. OK and Annulla close through their DialogResult, and PrinterName reads the selection
 * afterwards.
 */
using System;
using System.Drawing;
using System.Drawing.Printing;
using System.Windows.Forms;

namespace Borsellino
{
    /// <summary>
    /// Choice of the printer before the card's report is previewed; OK only with a printer
    /// installed. The choice becomes PrinterName.
    /// </summary>
    public class frmSelezioneStampante : frmBaseBorsellino
    {
        private ComboBox cmbStampanti;

        public frmSelezioneStampante()
        {
            this.Text = "Selezione stampante";
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.TopMost = true;
            this.ClientSize = new Size(380, 100);
            cmbStampanti = new ComboBox();
            cmbStampanti.DropDownStyle = ComboBoxStyle.DropDownList;
            cmbStampanti.Location = new Point(12, 12);
            cmbStampanti.Size = new Size(356, 24);
            foreach (string cPrinter in PrinterSettings.InstalledPrinters)
            {
                cmbStampanti.Items.Add(cPrinter);
            }
            // A new PrinterSettings names the default printer. The cast to object lets the
            // conditional yield either that name or null.
            string cDefault = new PrinterSettings().PrinterName;
            cmbStampanti.SelectedItem = cmbStampanti.Items.Contains(cDefault) ? (object)cDefault : null;
            // A default that is not in the list leaves nothing selected, so the first printer is
            // taken. An empty list stays without a selection.
            if (cmbStampanti.SelectedIndex < 0 && cmbStampanti.Items.Count > 0) cmbStampanti.SelectedIndex = 0;
            Button btnOK = new Button();
            btnOK.Text = "OK";
            btnOK.Location = new Point(160, 54);
            btnOK.Size = new Size(100, 34);
            // With no printer installed, OK is disabled and only Annulla can close the dialog.
            btnOK.Enabled = cmbStampanti.Items.Count > 0;
            btnOK.DialogResult = DialogResult.OK;
            Button btnCancel = new Button();
            btnCancel.Text = "Annulla";
            btnCancel.Location = new Point(268, 54);
            btnCancel.Size = new Size(100, 34);
            btnCancel.DialogResult = DialogResult.Cancel;
            this.Controls.AddRange(new Control[] { cmbStampanti, btnOK, btnCancel });
            this.AcceptButton = btnOK;
            this.CancelButton = btnCancel;
        }

        public string PrinterName
        {
            // With no selection this returns an empty string, not null.
            get { return cmbStampanti.SelectedItem == null ? "" : cmbStampanti.SelectedItem.ToString(); }
        }
    }
}
