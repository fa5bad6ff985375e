/*
 * Price dialog built in code, with a text box above Abbandona, Elimina and Conferma. Conferma
 * parses the text in the current culture, asks for confirmation showing the amount as "#,##0.00",
 * and on Yes closes with OK and the decimal in Value. Elimina closes with OK and a null Value,
 * which SetValue passes on as no price for the selected periods. Abbandona, also bound to Esc,
 * closes with Abort.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace libMultiCalendLISTINO
{
    internal class frmSetValue : Form
    {
        Panel oPnlValue = new Panel();
        Label oLabelValue = new Label();
        TextBox oTextValue = new TextBox();

        Panel oPnlButtons = new Panel();
        Button oButtonExit = new Button();
        Button oButtonReset = new Button();
        Button oButtonOK = new Button();

        /// <summary>
        /// Holds a boxed decimal or null. It must stay decimal-typed, because clsItemIdPrezzo.VALUE
        /// unboxes it as decimal.
        /// </summary>
        public object Value;

        public frmSetValue()
        {
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.ControlBox = false;
            this.Text = "Prezzo";
            this.WindowState = FormWindowState.Normal;
            this.StartPosition = FormStartPosition.CenterScreen;
            this.AutoScaleMode = AutoScaleMode.None;
            this.Font = new System.Drawing.Font("Calibri", 12, FontStyle.Bold);

            oLabelValue.Text = "Prezzo:";
            oLabelValue.TextAlign = ContentAlignment.MiddleLeft;
            oLabelValue.AutoSize = false;
            oLabelValue.Dock = DockStyle.Left;
            oPnlValue.Controls.Add(oLabelValue);
            oLabelValue.Visible = true;
            oTextValue.TextAlign = HorizontalAlignment.Right;
            oTextValue.Dock = DockStyle.Fill;
            oPnlValue.Controls.Add(oTextValue);
            oTextValue.BringToFront();
            oPnlValue.Dock = DockStyle.Fill;
            oPnlValue.Padding = new Padding(5);
            this.Controls.Add(oPnlValue);
            oPnlValue.Visible = true;

            oButtonExit.Text = "Abbandona";
            oButtonExit.Dock = DockStyle.Left;
            oButtonExit.DialogResult = System.Windows.Forms.DialogResult.Abort;
            oPnlButtons.Controls.Add(oButtonExit);
            oButtonReset.Text = "Elimina";
            oButtonReset.Dock = DockStyle.Left;
            oButtonReset.Click += new EventHandler(oButtonReset_Click);
            oPnlButtons.Controls.Add(oButtonReset);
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

            // The height fits the text box, 10 pixels of padding and the 50-pixel button row.
            this.ClientSize = new Size(300, oTextValue.Height + oPnlValue.Padding.Vertical + oPnlButtons.Height);

            this.CancelButton = oButtonExit;
            this.AcceptButton = oButtonOK;
            this.Shown += new EventHandler(frmSetValue_Shown);
        }

        void oPnlButtons_SizeChanged(object sender, EventArgs e)
        {
            // Abbandona and Elimina each take a third of the panel width, for example 300 / 3 =
            // 100, and Conferma fills the rest.
            oButtonExit.Width = (oPnlButtons.ClientSize.Width - oPnlButtons.Padding.Horizontal) / oPnlButtons.Controls.Count;
            oButtonReset.Width = oButtonExit.Width;
        }
        void oButtonReset_Click(object sender, EventArgs e)
        {
            Value = null;
            // No confirmation is asked before clearing the price.
            this.DialogResult = System.Windows.Forms.DialogResult.OK;
        }
        void oButtonOK_Click(object sender, EventArgs e)
        {
            decimal nHelp;

            if (decimal.TryParse(oTextValue.Text, out nHelp))
            {
                // Answering No keeps the dialog open; unparsable text shows an error and also
                // keeps it open.
                if (MessageBox.Show("Confermare il nuovo prezzo " + nHelp.ToString("#,##0.00") + " ?", "Conferma", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == System.Windows.Forms.DialogResult.Yes)
                {
                    this.Value = nHelp;
                    this.DialogResult = System.Windows.Forms.DialogResult.OK;
                }
            }
            else
            {
                MessageBox.Show("Valore non valido.", "Errore", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }
        }

        void frmSetValue_Shown(object sender, EventArgs e)
        {
            // Focus goes to the text box once the form is visible, so the user can type right
            // away.
            this.oTextValue.Focus();
        }
    }
}
