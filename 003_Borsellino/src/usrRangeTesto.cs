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
            // Applies the initial unchecked state, which disables the end panel and copies the
            // start into it.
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
                // string.Compare uses the current culture, so ordering follows that culture's text
                // rules. An empty end sorts before any non-empty start: start "B" with end "" or
                // "A" makes the end "B".
                if (string.Compare(this.txtFINE.Text, this.txtINIZIO.Text) < 0)
                {
                    this.txtFINE.Text = this.txtINIZIO.Text;
                }
            }
            else
            {
                this.lblInizio.Text = "Uguale a";
                this.pnlFine.Enabled = false;
                // With the range off the end mirrors the start, so Start and Stop give the same
                // value and the filter works as an equality match.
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
            // Zero or negative values are ignored and leave both boxes at their current limit.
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
                // Single quotes are doubled to form a quoted literal: O'Neil becomes 'O''Neil'.
                return "'" + this.txtINIZIO.Text.Replace("'", "''") + "'";
            }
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
            Point point4 = new Point(0, 0);
            this.lblTitle.Location = point4;
            this.lblTitle.Name = "lblTitle";
            Size size5 = new Size(0x12a, 0x1a);
            this.lblTitle.Size = size5;
            this.lblTitle.TabIndex = 7;
            this.lblTitle.Text = "Intervallo";
            this.lblTitle.TextAlign = ContentAlignment.MiddleCenter;
            this.pnlRange.Controls.Add(this.pnlFine);
            this.pnlRange.Controls.Add(this.pnlInizio);
            this.pnlRange.Dock = DockStyle.Bottom;
            Point point6 = new Point(0, 0x38);
            this.pnlRange.Location = point6;
            this.pnlRange.Name = "pnlRange";
            Size size7 = new Size(0x12a, 0x3e);
            this.pnlRange.Size = size7;
            this.pnlRange.TabIndex = 8;
            this.pnlFine.Controls.Add(this.txtFINE);
            this.pnlFine.Controls.Add(this.lblFine);
            this.pnlFine.Dock = DockStyle.Top;
            Point point8 = new Point(0, 30);
            this.pnlFine.Location = point8;
            this.pnlFine.Name = "pnlFine";
            this.pnlFine.Padding = new Padding(3);
            Size size9 = new Size(0x12a, 30);
            this.pnlFine.Size = size9;
            this.pnlFine.TabIndex = 4;
            this.txtFINE.Dock = DockStyle.Fill;
            Point point10 = new Point(0x4e, 3);
            this.txtFINE.Location = point10;
            this.txtFINE.Name = "txtFINE";
            Size size11 = new Size(0xd9, 0x17);
            this.txtFINE.Size = size11;
            this.txtFINE.TabIndex = 5;
            this.lblFine.Dock = DockStyle.Left;
            Point point12 = new Point(3, 3);
            this.lblFine.Location = point12;
            this.lblFine.Name = "lblFine";
            Size size13 = new Size(0x4b, 0x18);
            this.lblFine.Size = size13;
            this.lblFine.TabIndex = 4;
            this.lblFine.Text = "A";
            this.lblFine.TextAlign = ContentAlignment.MiddleCenter;
            this.pnlInizio.Controls.Add(this.txtINIZIO);
            this.pnlInizio.Controls.Add(this.lblInizio);
            this.pnlInizio.Dock = DockStyle.Top;
            Point point14 = new Point(0, 0);
            this.pnlInizio.Location = point14;
            this.pnlInizio.Name = "pnlInizio";
            this.pnlInizio.Padding = new Padding(3);
            Size size15 = new Size(0x12a, 30);
            this.pnlInizio.Size = size15;
            this.pnlInizio.TabIndex = 3;
            this.txtINIZIO.Dock = DockStyle.Fill;
            Point point16 = new Point(0x4e, 3);
            this.txtINIZIO.Location = point16;
            this.txtINIZIO.Name = "txtINIZIO";
            Size size17 = new Size(0xd9, 0x17);
            this.txtINIZIO.Size = size17;
            this.txtINIZIO.TabIndex = 3;
            this.txtINIZIO.TextChanged += new EventHandler(this.txtINIZIO_TextChanged);
            this.lblInizio.Dock = DockStyle.Left;
            Point point18 = new Point(3, 3);
            this.lblInizio.Location = point18;
            this.lblInizio.Name = "lblInizio";
            Size size19 = new Size(0x4b, 0x18);
            this.lblInizio.Size = size19;
            this.lblInizio.TabIndex = 2;
            this.lblInizio.Text = "Da";
            this.lblInizio.TextAlign = ContentAlignment.MiddleCenter;
            this.pnlFormats.Controls.Add(this.chkRange);
            this.pnlFormats.Dock = DockStyle.Bottom;
            Point point20 = new Point(0, 0x1a);
            this.pnlFormats.Location = point20;
            this.pnlFormats.Name = "pnlFormats";
            Size size21 = new Size(0x12a, 30);
            this.pnlFormats.Size = size21;
            this.pnlFormats.TabIndex = 9;
            this.chkRange.AutoSize = true;
            Point point22 = new Point(0x4b, 5);
            this.chkRange.Location = point22;
            this.chkRange.Name = "chkRange";
            Size size23 = new Size(0x91, 20);
            this.chkRange.Size = size23;
            this.chkRange.TabIndex = 0;
            this.chkRange.Text = "Intervallo di valori";
            this.chkRange.UseVisualStyleBackColor = true;
            this.chkRange.CheckedChanged += new EventHandler(this.chkRange_CheckedChanged);
            base.AutoScaleMode = AutoScaleMode.None;
            this.BorderStyle = BorderStyle.FixedSingle;
            ControlCollection controls = base.Controls;
            ControlCollection controlCollection2 = controls;
            Control[] value = new Control[] { this.lblTitle, this.pnlFormats, this.pnlRange };
            controlCollection2.AddRange(value);
            Font font3 = new Font("Tahoma", 9.75f, FontStyle.Bold, GraphicsUnit.Point, 0);
            this.Font = font3;
            this.Name = "usrRangeTesto";
            Size size24 = new Size(0x12a, 0x76);
            this.Size = size24;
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
