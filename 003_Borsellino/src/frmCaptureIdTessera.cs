/*
 * A modal dialog with one upper-casing text box for the card number. OK, or Enter through
 * AcceptButton, closes with OK only when the trimmed text is not empty. Otherwise focus returns to
 * the box and the dialog stays open. Annulla or Escape close with Cancel. IdTipo is only stored
 * from the constructor and handed back unchanged.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Borsellino
{
    /// <summary>
    /// Typing the card id for the manual reader (clsCardReaderManual): OK with a non-blank id.
    /// </summary>
    public class frmCaptureIdTessera : frmBaseBorsellino
    {
        private TextBox txtIdTessera;
        private Button btnOK;
        private Button btnCancel;
        private int nIdTipo;

        public frmCaptureIdTessera(int IdTipo)
        {
            this.nIdTipo = IdTipo;
            this.Text = "Lettura tessera";
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.ClientSize = new Size(360, 110);

            Label lblId = new Label();
            lblId.Text = "Numero tessera";
            lblId.Location = new Point(12, 16);
            lblId.AutoSize = true;
            txtIdTessera = new TextBox();
            txtIdTessera.Name = "txtIdTessera";
            txtIdTessera.Location = new Point(130, 12);
            txtIdTessera.Size = new Size(218, 24);
            txtIdTessera.CharacterCasing = CharacterCasing.Upper;
            btnOK = new Button();
            btnOK.Text = "OK";
            btnOK.Location = new Point(140, 60);
            btnOK.Size = new Size(100, 34);
            // btnOK has no DialogResult of its own, so the form closes only when btnOK_Click sets
            // one after the check.
            btnOK.Click += new EventHandler(this.btnOK_Click);
            btnCancel = new Button();
            btnCancel.Text = "Annulla";
            btnCancel.Location = new Point(248, 60);
            btnCancel.Size = new Size(100, 34);
            btnCancel.DialogResult = DialogResult.Cancel;
            this.Controls.AddRange(new Control[] { lblId, txtIdTessera, btnOK, btnCancel });
            this.AcceptButton = btnOK;
            this.CancelButton = btnCancel;
        }

        public int IdTipo
        {
            get { return nIdTipo; }
        }

        public string IdTessera
        {
            // Surrounding spaces are trimmed, so " AB12 " reads as "AB12" and an entry of only
            // spaces counts as empty.
            get { return txtIdTessera.Text.Trim(); }
            set { txtIdTessera.Text = value; }
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            if (this.IdTessera != "")
            {
                this.DialogResult = DialogResult.OK;
            }
            else
            {
                txtIdTessera.Focus();
            }
        }
    }
}
