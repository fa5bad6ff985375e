/*
 * Edits one parameter as a single row: a description label on the left and, on the right, one
 * value editor chosen by the parameter's Formato (text box, check box, numeric up-down, date/time
 * picker or drop-down list). The constructor builds the designer controls, then InitMaschera hides
 * and disables all five editors, loads the current value into the matching one, sizes the
 * right-hand panel and only then enables that editor. Each editor's change handler writes the
 * edited value back into Parametro.Valore as a string and raises ValueChanged. The Enabled check
 * in every handler keeps the loading done in InitMaschera from raising the event.
 */
using System;
using System.Windows.Forms;
using System.Drawing;

namespace Borsellino
{
    public class usrProprietaGenerali : UserControl
    {
        /// <summary>
        /// Subscribers receive the whole control, so they can read Valore or Parametro from it
        /// after an edit.
        /// </summary>
        public delegate void ValueChangedEventHandler(usrProprietaGenerali usrParametro);
        /// <summary>
        /// Raised without a null check by every change handler, so a subscriber must be attached
        /// before the user edits any value.
        /// </summary>
        public event ValueChangedEventHandler ValueChanged;

        /// <summary>
        /// Source of the description, format and starting value, and the place where every edit is
        /// written back as a string in Valore.
        /// </summary>
        public clsParametroBorsellino Parametro;

        // SIZE DI DEFAULT DELLA LABEL DESCRIZIONE
        private const int DefaultDescSize = 120;

        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.Label lblProprieta;
        private System.Windows.Forms.Panel pnlValue;
        private System.Windows.Forms.TextBox txtValore;
        private System.Windows.Forms.ComboBox cmbValore;
        private System.Windows.Forms.CheckBox chkValore;
        private System.Windows.Forms.NumericUpDown numValore;
        private System.Windows.Forms.DateTimePicker dtpValore;

        /// <summary>
        /// InitializeComponent must run first: InitMaschera reads and hooks the controls it
        /// creates, and it needs the change handlers already wired.
        /// </summary>
        public usrProprietaGenerali(clsParametroBorsellino Parametro)
            : base()
        {
            InitializeComponent();

            this.Parametro = Parametro;

            InitMaschera();
        }

        /// <summary>
        /// Shared by all five editors so the description turns red while whichever editor is active
        /// has focus.
        /// </summary>
        private void ControlValore_GotFocus(object sender, EventArgs e)
        {
            this.lblProprieta.ForeColor = Color.Red;
        }

        private void ControlValore_LostFocus(object sender, EventArgs e)
        {
            this.lblProprieta.ForeColor = Color.Black;
        }

        /// <summary>
        /// Runs once from the constructor, so the widths it computes use the designer size of 424
        /// and are not recalculated if the control is resized later.
        /// </summary>
        private void InitMaschera()
        {
            this.txtValore.GotFocus += new EventHandler(ControlValore_GotFocus);
            this.txtValore.LostFocus += new EventHandler(ControlValore_LostFocus);
            this.cmbValore.GotFocus += new EventHandler(ControlValore_GotFocus);
            this.cmbValore.LostFocus += new EventHandler(ControlValore_LostFocus);
            this.chkValore.GotFocus += new EventHandler(ControlValore_GotFocus);
            this.chkValore.LostFocus += new EventHandler(ControlValore_LostFocus);
            this.dtpValore.GotFocus += new EventHandler(ControlValore_GotFocus);
            this.dtpValore.LostFocus += new EventHandler(ControlValore_LostFocus);
            this.numValore.GotFocus += new EventHandler(ControlValore_GotFocus);
            this.numValore.LostFocus += new EventHandler(ControlValore_LostFocus);

            this.lblProprieta.Text = Parametro.Descrizione;

            // Each editor is disabled before its value is reset, so the resets below, such as
            // clearing the text or the check box, reach the change handlers while Enabled is false
            // and do not raise ValueChanged.
            this.cmbValore.Enabled = false;
            this.cmbValore.Visible = false;
            this.cmbValore.Items.Clear();

            this.txtValore.Enabled = false;
            this.txtValore.Visible = false;
            this.txtValore.Text = "";

            this.chkValore.Enabled = false;
            this.chkValore.Visible = false;
            this.chkValore.Checked = false;

            this.dtpValore.Enabled = false;
            this.dtpValore.Visible = false;

            this.numValore.Enabled = false;
            this.numValore.Visible = false;

            // IMPOSTA I VALORI MINIMO/MASSIMO PER I VALORI NUMERICI
            try
            {
                // Widening the range lets any parsed number be assigned to Value later without
                // falling outside Minimum/Maximum. Any exception stops the remaining assignment
                // and is ignored.
                this.numValore.Minimum = decimal.MinValue;
                this.numValore.Maximum = decimal.MaxValue;
            }
            catch { }

            // ADATTA IL CONTROLLO.
            Label LblTempDesc = new Label();
            // An unparented auto-sized label with the description's font and text gives the width
            // the description needs. That width is compared with DefaultDescSize below.
            LblTempDesc.AutoSize = true;
            LblTempDesc.Font = this.lblProprieta.Font;
            LblTempDesc.Text = this.Parametro.Descrizione;
            Size LblDescSize = LblTempDesc.Size;
            int newPadding = 0;

            // Each case loads the value while its editor is still disabled and enables it last.
            // Formats not listed leave every editor hidden.
            switch (Parametro.Formato)
            {

                // VALORI DI TIPO TESTO
                case clsParametroBorsellino.DefTipoFormatoDato.Testo:
                    this.txtValore.Text = clsParametroBorsellino.GetFormatedValue(Parametro.Valore, Parametro.Formato).ToString();
                    // The panel takes what is left after padding and the larger of 120 and the
                    // measured description. For example, with a width of 424 and padding 6, a 90
                    // px description gives 424-6-120 = 298 and a 150 px description gives
                    // 424-6-150 = 268. The docked-Fill label gets the rest.
                    if (LblDescSize.Width <= DefaultDescSize)
                    {
                        this.pnlValue.Width = this.Width - this.Padding.Horizontal - DefaultDescSize;
                    }
                    else
                    {
                        this.pnlValue.Width = this.Width - this.Padding.Horizontal - LblDescSize.Width;
                    }
                    // Centres the editor vertically. With a panel height of 32 and a text box
                    // height of 23, (32-23)/2 = 4 by integer division, so 4 px goes above and
                    // below.
                    newPadding = int.Parse(((pnlValue.Height - txtValore.Height) / 2).ToString());
                    pnlValue.Padding = new Padding(
                        3,
                        newPadding,
                        3,
                        newPadding);
                    this.txtValore.Visible = true;
                    this.txtValore.Enabled = true;
                    break;

                // VALORI TIPO LOGICO
                case clsParametroBorsellino.DefTipoFormatoDato.Logico:
                    this.chkValore.Visible = true;
                    // bool.Parse accepts only "true" or "false", in any case. Any other text
                    // throws here, and nothing catches it, so the exception leaves the
                    // constructor.
                    this.chkValore.Checked = bool.Parse(clsParametroBorsellino.GetFormatedValue(Parametro.Valore, clsParametroBorsellino.DefTipoFormatoDato.Logico).ToString());
                    this.chkValore.Enabled = true;
                    if (LblDescSize.Width <= DefaultDescSize)
                    {
                        this.pnlValue.Width = this.Width - this.Padding.Horizontal - DefaultDescSize;
                    }
                    else
                    {
                        this.pnlValue.Width = this.Width - this.Padding.Horizontal - LblDescSize.Width;
                    }
                    newPadding = int.Parse(((pnlValue.Height - chkValore.Height) / 2).ToString());
                    pnlValue.Padding = new Padding(
                        3,
                        newPadding,
                        3,
                        newPadding);
                    break;

                // VALORI TIPO NUMERO
                case clsParametroBorsellino.DefTipoFormatoDato.Numero:
                    // DecimalPlaces also tells numValore_ValueChanged which string form to write
                    // back: 0 here, 2 for Decimal.
                    this.numValore.DecimalPlaces = 0;
                    try
                    {
                        // A value that is not a whole number, such as "3.5", fails int.Parse and
                        // the editor starts at 0.
                        int ii = int.Parse(clsParametroBorsellino.GetFormatedValue(Parametro.Valore, Parametro.Formato).ToString());
                        this.numValore.Value = ii;
                    }
                    catch
                    {
                        this.numValore.Value = 0;
                    }
                    if (LblDescSize.Width <= DefaultDescSize)
                    {
                        this.pnlValue.Width = this.Width - this.Padding.Horizontal - DefaultDescSize;
                    }
                    else
                    {
                        this.pnlValue.Width = this.Width - this.Padding.Horizontal - LblDescSize.Width;
                    }
                    newPadding = int.Parse(((pnlValue.Height - numValore.Height) / 2).ToString());
                    pnlValue.Padding = new Padding(
                        3,
                        newPadding,
                        3,
                        newPadding);
                    this.numValore.Visible = true;
                    this.numValore.Enabled = true;
                    break;
                case clsParametroBorsellino.DefTipoFormatoDato.Decimal:
                    numValore.DecimalPlaces = 2;
                    try
                    {
                        // decimal.Parse uses the current culture's decimal separator, and text it
                        // cannot read leaves the editor at 0.
                        decimal ii = decimal.Parse(clsParametroBorsellino.GetFormatedValue(Parametro.Valore, Parametro.Formato).ToString());
                        this.numValore.Value = ii;
                    }
                    catch
                    {
                        this.numValore.Value = 0;
                    }
                    if (LblDescSize.Width <= DefaultDescSize)
                    {
                        this.pnlValue.Width = this.Width - this.Padding.Horizontal - DefaultDescSize;
                    }
                    else
                    {
                        this.pnlValue.Width = this.Width - this.Padding.Horizontal - LblDescSize.Width;
                    }
                    newPadding = int.Parse(((pnlValue.Height - numValore.Height) / 2).ToString());
                    pnlValue.Padding = new Padding(
                        3,
                        newPadding,
                        3,
                        newPadding);
                    this.numValore.Visible = true;
                    this.numValore.Enabled = true;
                    break;

                // VALORI TIPO DATA
                case clsParametroBorsellino.DefTipoFormatoDato.Data:
                    // Long display format; the value is stored back in the shorter dd-MM-yyyy form
                    // by dtpValore_ValueChanged.
                    this.dtpValore.CustomFormat = "dddd dd MMMM yyyy";
                    try
                    {
                        DateTime tempDate = DateTime.Parse(clsParametroBorsellino.GetFormatedValue(Parametro.Valore, Parametro.Formato).ToString());
                        this.dtpValore.Value = tempDate;
                    }
                    catch
                    {
                        // If the stored text cannot be parsed as a date, the picker shows the
                        // current date and time.
                        this.dtpValore.Value = DateTime.Now;
                    }
                    if (LblDescSize.Width <= DefaultDescSize)
                    {
                        this.pnlValue.Width = this.Width - this.Padding.Horizontal - DefaultDescSize;
                    }
                    else
                    {
                        this.pnlValue.Width = this.Width - this.Padding.Horizontal - LblDescSize.Width;
                    }
                    newPadding = int.Parse(((pnlValue.Height - dtpValore.Height) / 2).ToString());
                    pnlValue.Padding = new Padding(
                        3,
                        newPadding,
                        3,
                        newPadding);
                    this.dtpValore.Visible = true;
                    this.dtpValore.Enabled = true;
                    break;

                // VALORI TIPO ORA
                case clsParametroBorsellino.DefTipoFormatoDato.Ora:
                    this.dtpValore.CustomFormat = "HH.mm";
                    try
                    {
                        // A time-only string parses to today's date at that time; only HH.mm is
                        // shown and stored back.
                        DateTime tempTime = DateTime.Parse(clsParametroBorsellino.GetFormatedValue(Parametro.Valore, Parametro.Formato).ToString());
                        this.dtpValore.Value = tempTime;
                    }
                    catch
                    {
                        this.dtpValore.Value = DateTime.Now;
                    }
                    if (LblDescSize.Width <= DefaultDescSize)
                    {
                        this.pnlValue.Width = this.Width - this.Padding.Horizontal - DefaultDescSize;
                    }
                    else
                    {
                        this.pnlValue.Width = this.Width - this.Padding.Horizontal - LblDescSize.Width;
                    }
                    newPadding = int.Parse(((pnlValue.Height - dtpValore.Height) / 2).ToString());
                    pnlValue.Padding = new Padding(
                        3,
                        newPadding,
                        3,
                        newPadding);
                    this.dtpValore.Visible = true;
                    this.dtpValore.Enabled = true;
                    break;

                // VALORI TIPO DATAORA
                case clsParametroBorsellino.DefTipoFormatoDato.DataOra:
                    this.dtpValore.CustomFormat = "dddd dd MMMM yyyy HH.mm";
                    try
                    {
                        DateTime tempDateOra = DateTime.Parse(clsParametroBorsellino.GetFormatedValue(Parametro.Valore, Parametro.Formato).ToString());
                        this.dtpValore.Value = tempDateOra;
                    }
                    catch
                    {
                        this.dtpValore.Value = DateTime.Now;
                    }
                    if (LblDescSize.Width <= DefaultDescSize)
                    {
                        this.pnlValue.Width = this.Width - this.Padding.Horizontal - DefaultDescSize;
                    }
                    else
                    {
                        this.pnlValue.Width = this.Width - this.Padding.Horizontal - LblDescSize.Width;
                    }
                    newPadding = int.Parse(((pnlValue.Height - dtpValore.Height) / 2).ToString());
                    pnlValue.Padding = new Padding(
                        3,
                        newPadding,
                        3,
                        newPadding);
                    this.dtpValore.Visible = true;
                    this.dtpValore.Enabled = true;
                    break;

                case clsParametroBorsellino.DefTipoFormatoDato.Selezione:

                    // Fills the list from the Value of each DefaultValues entry, keeping the
                    // largest Width that the temporary label reports.
                    Size maxSizeCmbItem = new Size(0,0);
                    Label LblTempValue = new Label();
                    LblTempValue.Font = this.cmbValore.Font;
                    foreach (System.Collections.DictionaryEntry De in Parametro.DefaultValues)
                    {
                        this.cmbValore.Items.Add(De.Value.ToString());
                        LblTempValue.Text = De.Value.ToString();
                        if (LblTempValue.Width > maxSizeCmbItem.Width)
                        {
                            maxSizeCmbItem = LblTempValue.Size;
                        }
                    }
                    // Carico il valore del combo rispetto al valore del parametro
                    foreach (string ValueStr in cmbValore.Items)
                    {
                        // An exact string match selects the item; if nothing matches, no item is
                        // selected. cmbValore is still disabled, so this selection does not write
                        // back.
                        if (ValueStr == Parametro.Valore)
                        {
                            cmbValore.SelectedItem = ValueStr;
                            break;
                        }
                    }
                    // If the widest item, the description and the padding together exceed the
                    // control width, the panel shrinks to the item width plus a scroll-arrow width
                    // and the description is cut with an ellipsis. For example, 200 + 230 + 6 =
                    // 436 > 424 takes this branch.
                    if (maxSizeCmbItem.Width + LblDescSize.Width + this.Padding.Horizontal > this.Width)
                    {
                        this.pnlValue.Width = maxSizeCmbItem.Width + SystemInformation.HorizontalScrollBarArrowWidth;
                        this.lblProprieta.AutoEllipsis = true;
                    }
                    else
                    {
                        if (LblDescSize.Width <= DefaultDescSize)
                        {
                            this.pnlValue.Width = this.Width - this.Padding.Horizontal - DefaultDescSize;
                        }
                        else
                        {
                            this.pnlValue.Width = this.Width - this.Padding.Horizontal - LblDescSize.Width;
                        }

                    }
                    this.cmbValore.Visible = true;
                    this.cmbValore.Enabled = true;
                    newPadding = int.Parse(((pnlValue.Height - cmbValore.Height) / 2).ToString());
                    pnlValue.Padding = new Padding(
                        3,
                        newPadding,
                        3,
                        newPadding);
                    break;
            }
        }
        /// <summary>
        /// Reads straight from Parametro, so it reflects the latest edit written by any change
        /// handler.
        /// </summary>
        public string Valore
        {
            get { return Parametro.Valore; }
        }

        /// <summary>
        /// Writes on every text change, so the parameter follows each keystroke.
        /// </summary>
        private void txtValore_TextChanged(object sender, EventArgs e)
        {
            if (txtValore.Enabled == true)
            {
                Parametro.Valore = this.txtValore.Text;
                ValueChanged(this);
            }
        }

        private void cmbValore_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cmbValore.Enabled == true)
            {
                // With the DropDownList style, Text is the selected item's string, so the stored
                // value is one of the DefaultValues strings.
                this.Parametro.Valore = cmbValore.Text;
                ValueChanged(this);
            }
        }

        private void chkValore_CheckedChanged(object sender, EventArgs e)
        {
            if (chkValore.Enabled == true)
            {
                if (chkValore.Checked == true)
                {
                    // The lower-case "true"/"false" strings are the ones bool.Parse reads back in
                    // the Logico case of InitMaschera.
                    this.Parametro.Valore = "true";
                }
                else
                {
                    this.Parametro.Valore = "false";
                }
                ValueChanged(this);
            }
        }

        private void dtpValore_ValueChanged(object sender, EventArgs e)
        {
            if (this.dtpValore.Enabled == true)
            {
                // Only the date, time and date-time formats write back. For example, 9:05 is
                // stored as "09.05" for Ora, and a date as day-month-year with dashes.
                switch (this.Parametro.Formato)
                {
                    case clsParametroBorsellino.DefTipoFormatoDato.DataOra:
                        this.Parametro.Valore = dtpValore.Value.ToString("dd-MM-yyyy HH.mm");
                        ValueChanged(this);
                        break;
                    case clsParametroBorsellino.DefTipoFormatoDato.Data:
                        this.Parametro.Valore = dtpValore.Value.ToString("dd-MM-yyyy");
                        ValueChanged(this);
                        break;
                    case clsParametroBorsellino.DefTipoFormatoDato.Ora:
                        this.Parametro.Valore = dtpValore.Value.ToString("HH.mm");
                        ValueChanged(this);
                        break;
                }
            }
        }

        private void numValore_ValueChanged(object sender, EventArgs e)
        {
            if (numValore.Enabled == true)
            {
                // DecimalPlaces marks the mode set in InitMaschera. Decimal stores two places (3.5
                // gives "3.50" with the culture's separator), and Numero stores the truncated
                // whole number (7 gives "7").
                if (numValore.DecimalPlaces > 0)
                {
                    this.Parametro.Valore = numValore.Value.ToString("#0.00");
                    ValueChanged(this);
                }
                else
                {
                    this.Parametro.Valore = decimal.Truncate(numValore.Value).ToString();
                    ValueChanged(this);
                }
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Wires the five change handlers before InitMaschera runs, which is why those handlers
        /// check Enabled.
        /// </summary>
        private void InitializeComponent()
        {
            this.lblProprieta = new System.Windows.Forms.Label();
            this.pnlValue = new System.Windows.Forms.Panel();
            this.numValore = new System.Windows.Forms.NumericUpDown();
            this.chkValore = new System.Windows.Forms.CheckBox();
            this.txtValore = new System.Windows.Forms.TextBox();
            this.cmbValore = new System.Windows.Forms.ComboBox();
            this.dtpValore = new System.Windows.Forms.DateTimePicker();
            this.pnlValue.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numValore)).BeginInit();
            this.SuspendLayout();
            // 
            // lblProprieta
            // 
            this.lblProprieta.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lblProprieta.Location = new System.Drawing.Point(3, 3);
            this.lblProprieta.Name = "lblProprieta";
            this.lblProprieta.Size = new System.Drawing.Size(418, 32);
            this.lblProprieta.TabIndex = 0;
            this.lblProprieta.Text = "Proprietà";
            this.lblProprieta.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // pnlValue
            // 
            this.pnlValue.Controls.Add(this.numValore);
            this.pnlValue.Controls.Add(this.chkValore);
            this.pnlValue.Controls.Add(this.txtValore);
            this.pnlValue.Controls.Add(this.cmbValore);
            this.pnlValue.Controls.Add(this.dtpValore);
            this.pnlValue.Dock = System.Windows.Forms.DockStyle.Right;
            this.pnlValue.Location = new System.Drawing.Point(110, 3);
            this.pnlValue.Name = "pnlValue";
            this.pnlValue.Size = new System.Drawing.Size(311, 32);
            this.pnlValue.TabIndex = 4;
            // 
            // numValore
            // 
            this.numValore.Dock = System.Windows.Forms.DockStyle.Fill;
            this.numValore.Location = new System.Drawing.Point(0, 0);
            this.numValore.Name = "numValore";
            this.numValore.Size = new System.Drawing.Size(311, 23);
            this.numValore.TabIndex = 7;
            this.numValore.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.numValore.ValueChanged += new System.EventHandler(this.numValore_ValueChanged);
            // 
            // chkValore
            // 
            this.chkValore.Dock = System.Windows.Forms.DockStyle.Fill;
            this.chkValore.Location = new System.Drawing.Point(0, 0);
            this.chkValore.Name = "chkValore";
            this.chkValore.Size = new System.Drawing.Size(311, 32);
            this.chkValore.TabIndex = 4;
            this.chkValore.Text = "Abilitato";
            this.chkValore.UseVisualStyleBackColor = true;
            this.chkValore.CheckedChanged += new System.EventHandler(this.chkValore_CheckedChanged);
            // 
            // txtValore
            // 
            this.txtValore.Dock = System.Windows.Forms.DockStyle.Fill;
            this.txtValore.Location = new System.Drawing.Point(0, 0);
            this.txtValore.Name = "txtValore";
            this.txtValore.Size = new System.Drawing.Size(311, 23);
            this.txtValore.TabIndex = 6;
            this.txtValore.TextChanged += new System.EventHandler(this.txtValore_TextChanged);
            // 
            // cmbValore
            // 
            this.cmbValore.Dock = System.Windows.Forms.DockStyle.Fill;
            this.cmbValore.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbValore.FormattingEnabled = true;
            this.cmbValore.Location = new System.Drawing.Point(0, 0);
            this.cmbValore.Name = "cmbValore";
            this.cmbValore.Size = new System.Drawing.Size(311, 24);
            this.cmbValore.TabIndex = 5;
            this.cmbValore.SelectedIndexChanged += new System.EventHandler(this.cmbValore_SelectedIndexChanged);
            // 
            // dtpValore
            // 
            this.dtpValore.CustomFormat = "dddd dd MMMM yyyy HH.mm";
            this.dtpValore.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dtpValore.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.dtpValore.Location = new System.Drawing.Point(0, 0);
            this.dtpValore.Name = "dtpValore";
            this.dtpValore.ShowUpDown = true;
            this.dtpValore.Size = new System.Drawing.Size(311, 23);
            this.dtpValore.TabIndex = 8;
            this.dtpValore.ValueChanged += new System.EventHandler(this.dtpValore_ValueChanged);
            // 
            // usrProprietaGenerali
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
            this.BackColor = System.Drawing.Color.Transparent;
            this.Controls.Add(this.pnlValue);
            this.Controls.Add(this.lblProprieta);
            this.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Name = "usrProprietaGenerali";
            this.Padding = new System.Windows.Forms.Padding(3);
            this.Size = new System.Drawing.Size(424, 38);
            this.pnlValue.ResumeLayout(false);
            this.pnlValue.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numValore)).EndInit();
            this.ResumeLayout(false);
        }
    }
}
