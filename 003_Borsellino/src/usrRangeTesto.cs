/*
 * A search-criterion control that lets the user enter either one text value or a from/to pair. The
 * check box switches modes through EnableDisableRange: unchecked means equality, with the end box
 * disabled and copied from the start, while checked enables the end box and lifts it to at least
 * the start. Start and Stop give the values as single-quoted literals with embedded quotes
 * doubled, while StartDesc and StopDesc give the raw text. The property setters ignore what is
 * assigned.
 */
namespace Borsellino
{
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Windows.Forms;

    public class usrRangeTesto : UserControl, IRangeRicerca
    {
        public usrRangeTesto()
        {
            this.InitializeComponent();
            // This must run after InitializeComponent, because the controls have to exist first.
            // Checked is never set at design time, so the control opens in equality mode.
            this.EnableDisableRange();
        }

        private void chkRange_CheckedChanged(object sender, EventArgs e)
        {
            this.EnableDisableRange();
        }

        private IContainer components = null;

        private Label lblTitle;

        private Panel pnlRange;

        private Panel pnlFine;

        private Label lblFine;

        private Panel pnlInizio;

        private Label lblInizio;

        private TextBox txtINIZIO;

        private TextBox txtFINE;

        private Panel pnlFormats;

        private CheckBox chkRange;

        private void EnableDisableRange()
        {
            if (this.chkRange.Checked)
            {
                this.lblInizio.Text = "Da";
                this.pnlFine.Enabled = true;
                // The comparison is culture-sensitive, not ordinal. For example, start "M" and end
                // "B" give a negative result, so the end becomes "M".
                if (string.Compare(this.txtFINE.Text, this.txtINIZIO.Text) < 0)
                {
                    this.txtFINE.Text = this.txtINIZIO.Text;
                }
            }
            else
            {
                this.lblInizio.Text = "Uguale a";
                this.pnlFine.Enabled = false;
                // With the range off, Stop always equals Start.
                this.txtFINE.Text = this.txtINIZIO.Text;
            }
        }

        /// <summary>
        /// Only start edits update the end: with the range off it mirrors the start, otherwise it is
        /// pushed up. Edits to the end are checked again only when the range
        /// box is toggled.
        /// </summary>
        private void txtINIZIO_TextChanged(object sender, EventArgs e)
        {
            if (!this.chkRange.Checked || string.Compare(this.txtFINE.Text, this.txtINIZIO.Text) < 0)
            {
                this.txtFINE.Text = this.txtINIZIO.Text;
            }
        }

        public void SetTextMaxLength(int Maxlength)
        {
            // Zero or a negative length leaves the current limits unchanged.
            if (Maxlength > 0)
            {
                this.txtINIZIO.MaxLength = Maxlength;
                this.txtFINE.MaxLength = Maxlength;
            }
        }

        public string Descrizione
        {
            get
            {
                return this.lblTitle.Text;
            }
            set
            {
                this.lblTitle.Text = value;
            }
        }

        public string Start
        {
            get
            {
                // Doubling the quotes turns O'Neil into 'O''Neil'.
                return "'" + this.txtINIZIO.Text.Replace("'", "''") + "'";
            }
            // The assigned value is discarded, so the start can only be set by typing in the box.
            set
            {
            }
        }

        public string Stop
        {
            get
            {
                return "'" + this.txtFINE.Text.Replace("'", "''") + "'";
            }
            set
            {
            }
        }

        public string StartDesc
        {
            get
            {
                return this.txtINIZIO.Text;
            }
            set
            {
            }
        }

        public string StopDesc
        {
            get
            {
                return this.txtFINE.Text;
            }
            set
            {
            }
        }

        public string DataType
        {
            get
            {
                // The type code is fixed at "T" for this text control.
                return "T";
            }
        }

        public string ApplyFunctionToField
        {
            get
            {
                return "";
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.lblTitle = new Label();
            this.pnlRange = new Panel();
            this.pnlFine = new Panel();
            this.txtFINE = new TextBox();
            this.lblFine = new Label();
            this.pnlInizio = new Panel();
            this.txtINIZIO = new TextBox();
            this.lblInizio = new Label();
            this.pnlFormats = new Panel();
            this.chkRange = new CheckBox();
            this.pnlRange.SuspendLayout();
            this.pnlFine.SuspendLayout();
            this.pnlInizio.SuspendLayout();
            this.pnlFormats.SuspendLayout();
            this.SuspendLayout();
            this.lblTitle.Dock = DockStyle.Fill;
            this.lblTitle.Location = new Point(0, 0);
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Size = new Size(0x12a, 0x1a);
            this.lblTitle.TabIndex = 7;
            this.lblTitle.Text = "Intervallo";
            this.lblTitle.TextAlign = ContentAlignment.MiddleCenter;
            this.pnlRange.Controls.Add(this.pnlFine);
            this.pnlRange.Controls.Add(this.pnlInizio);
            this.pnlRange.Dock = DockStyle.Bottom;
            this.pnlRange.Location = new Point(0, 0x38);
            this.pnlRange.Name = "pnlRange";
            this.pnlRange.Size = new Size(0x12a, 0x3e);
            this.pnlRange.TabIndex = 8;
            this.pnlFine.Controls.Add(this.txtFINE);
            this.pnlFine.Controls.Add(this.lblFine);
            this.pnlFine.Dock = DockStyle.Top;
            this.pnlFine.Location = new Point(0, 30);
            this.pnlFine.Name = "pnlFine";
            this.pnlFine.Padding = new Padding(3);
            this.pnlFine.Size = new Size(0x12a, 30);
            this.pnlFine.TabIndex = 4;
            this.txtFINE.Dock = DockStyle.Fill;
            this.txtFINE.Location = new Point(0x4e, 3);
            this.txtFINE.Name = "txtFINE";
            this.txtFINE.Size = new Size(0xd9, 0x17);
            this.txtFINE.TabIndex = 5;
            this.lblFine.Dock = DockStyle.Left;
            this.lblFine.Location = new Point(3, 3);
            this.lblFine.Name = "lblFine";
            this.lblFine.Size = new Size(0x4b, 0x18);
            this.lblFine.TabIndex = 4;
            this.lblFine.Text = "A";
            this.lblFine.TextAlign = ContentAlignment.MiddleCenter;
            this.pnlInizio.Controls.Add(this.txtINIZIO);
            this.pnlInizio.Controls.Add(this.lblInizio);
            this.pnlInizio.Dock = DockStyle.Top;
            this.pnlInizio.Location = new Point(0, 0);
            this.pnlInizio.Name = "pnlInizio";
            this.pnlInizio.Padding = new Padding(3);
            this.pnlInizio.Size = new Size(0x12a, 30);
            this.pnlInizio.TabIndex = 3;
            this.txtINIZIO.Dock = DockStyle.Fill;
            this.txtINIZIO.Location = new Point(0x4e, 3);
            this.txtINIZIO.Name = "txtINIZIO";
            this.txtINIZIO.Size = new Size(0xd9, 0x17);
            this.txtINIZIO.TabIndex = 3;
            this.txtINIZIO.TextChanged += new EventHandler(this.txtINIZIO_TextChanged);
            this.lblInizio.Dock = DockStyle.Left;
            this.lblInizio.Location = new Point(3, 3);
            this.lblInizio.Name = "lblInizio";
            this.lblInizio.Size = new Size(0x4b, 0x18);
            this.lblInizio.TabIndex = 2;
            this.lblInizio.Text = "Da";
            this.lblInizio.TextAlign = ContentAlignment.MiddleCenter;
            this.pnlFormats.Controls.Add(this.chkRange);
            this.pnlFormats.Dock = DockStyle.Bottom;
            this.pnlFormats.Location = new Point(0, 0x1a);
            this.pnlFormats.Name = "pnlFormats";
            this.pnlFormats.Size = new Size(0x12a, 30);
            this.pnlFormats.TabIndex = 9;
            this.chkRange.AutoSize = true;
            this.chkRange.Location = new Point(0x4b, 5);
            this.chkRange.Name = "chkRange";
            this.chkRange.Size = new Size(0x91, 20);
            this.chkRange.TabIndex = 0;
            this.chkRange.Text = "Intervallo di valori";
            this.chkRange.UseVisualStyleBackColor = true;
            this.chkRange.CheckedChanged += new EventHandler(this.chkRange_CheckedChanged);
            base.AutoScaleMode = AutoScaleMode.None;
            this.BorderStyle = BorderStyle.FixedSingle;
            base.Controls.AddRange(new Control[] { this.lblTitle, this.pnlFormats, this.pnlRange });
            this.Font = new Font("Tahoma", 9.75f, FontStyle.Bold, GraphicsUnit.Point, 0);
            this.Name = "usrRangeTesto";
            this.Size = new Size(0x12a, 0x76);
            this.pnlRange.ResumeLayout(false);
            this.pnlFine.ResumeLayout(false);
            this.pnlFine.PerformLayout();
            this.pnlInizio.ResumeLayout(false);
            this.pnlInizio.PerformLayout();
            this.pnlFormats.ResumeLayout(false);
            this.pnlFormats.PerformLayout();
            this.ResumeLayout(false);
        }
    }
}
