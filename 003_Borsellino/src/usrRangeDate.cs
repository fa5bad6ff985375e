/*
 * Provides a search-criterion control for one date or a date range, optionally with hour and
 * minute, and reports it through IRangeRicerca as SQL to_date text, readable text and a field
 * template. The two check boxes hold the mode. chkRange decides whether the end picker is editable
 * or just mirrors the start. chkDataOra decides the picker display pattern, the to_date mask and
 * whether TRUNC is applied to the field. The constructor calls InitializeComponent,
 * EnableDisableRange and SetFormat in that order, so labels, enabled state and formats match the
 * unchecked boxes.
 */
#region Usings

using System;
using System.Windows.Forms;

#endregion Usings

namespace Borsellino
{
    public class usrRangeDate :UserControl, IRangeRicerca
    {
        #region Variabili Locali

        private System.ComponentModel.IContainer components;

        private DateTimePicker dtINIZIO;
        private Label lblTitle;
        private Label lblInizio;
        private Panel pnlRange;
        private Panel pnlFine;
        private DateTimePicker dtFINE;
        private Label lblFine;
        private Panel pnlInizio;
        private Panel pnlFormats;
        private CheckBox chkRange;
        /// <summary>
        /// When checked, the outputs include hour and minute. It is read on each property get, so
        /// toggling it changes Start, Stop and the descriptions without altering the picker values.
        /// </summary>
        private CheckBox chkDataOra;

        #endregion Variabili Locali

        #region Costruttori e Inizializzazioni

        /// <summary>
        /// SetFormat is needed here because the designer sets the hour-and-minute pattern while
        /// chkDataOra starts unchecked.
        /// </summary>
        public  usrRangeDate()
        {
            InitializeComponent();
            EnableDisableRange();
            SetFormat();
        }

        #endregion Costruttori e Inizializzazioni

        #region Interfaccia IRangeRicerca

        public string Descrizione
        {
            get { return this.lblTitle.Text; }
            set { this.lblTitle.Text = value; }
        }
        public string Start
        {
            get { return GetDateString(this.dtINIZIO.Value); }
            set { }
        }
        public string Stop
        {
            get { return GetDateString(this.dtFINE.Value); }
            set { }
        }
        public string StartDesc
        {
            get { return GetDescDateString(this.dtINIZIO.Value); }
            set { }
        }
        public string StopDesc
        {
            get { return GetDescDateString(this.dtFINE.Value); }
            set { }
        }
        public string DataType
        {
            get { return "D"; }
        }
        /// <summary>
        /// Returns the #campo# template only in date-only mode, so the field is truncated to match
        /// the day-level to_date values. With time included, the field is used as is and this is
        /// empty.
        /// </summary>
        public string ApplyFunctionToField
        {
            get {
                  if (this.chkDataOra.Checked)
                      return "";
                  else
                      return "TRUNC(#campo#)";
                }
        }
        /// <summary>
        /// Pads day and month to two digits and the year to four; for example, day 5 of month 3
        /// gives 05-03 before the year. With time, it appends hour and minute joined by a dot to
        /// match the HH24.MI mask. Seconds are always dropped.
        /// </summary>
        private string GetDateString(DateTime dDate)
        {
            if (this.chkDataOra.Checked)
                return "to_date('" + dDate.Day.ToString("00") + "-"
                                   + dDate.Month.ToString("00") + "-"
                                   + dDate.Year.ToString("0000") + " "
                                   + dDate.Hour.ToString("00") + "."
                                   + dDate.Minute.ToString("00") + "','DD-MM-YYYY HH24.MI')";
            else
                return "to_date('" + dDate.Day.ToString("00") + "-"
                                   + dDate.Month.ToString("00") + "-"
                                   + dDate.Year.ToString("0000") + "','DD-MM-YYYY')";
        }
        /// <summary>
        /// Uses the same patterns as SetFormat, so the description reads like the picker. Day and
        /// month names come from the current culture.
        /// </summary>
        private string GetDescDateString(DateTime dDate)
        {
            if (this.chkDataOra.Checked)
                return dDate.ToString("dddd dd MMMM yyyy HH.mm");
            else
                return dDate.ToString("dddd dd MMMM yyyy");
        }

        #endregion Interfaccia IRangeRicerca

        #region Datetimepicker

        private void chkDataOra_CheckedChanged(object sender, EventArgs e)
        {
            SetFormat();
        }
        private void SetFormat()
        {
            if (this.chkDataOra.Checked)
            {
                this.dtINIZIO.CustomFormat = "dddd dd MMMM yyyy HH.mm";
                this.dtFINE.CustomFormat = "dddd dd MMMM yyyy HH.mm";
            }
            else
            {
                this.dtINIZIO.CustomFormat = "dddd dd MMMM yyyy";
                this.dtFINE.CustomFormat = "dddd dd MMMM yyyy";
            }
            EnableDisableRange();
        }

        #endregion DateTimePicker

        #region Range

        private void chkRange_CheckedChanged(object sender, EventArgs e)
        {
            EnableDisableRange();
        }
        /// <summary>
        /// In range mode the end panel is editable and the end is pulled up to the start if
        /// earlier. In single mode the end is disabled and forced equal to the start, so Stop
        /// returns the same literal as Start.
        /// </summary>
        private void EnableDisableRange()
        {
            if (this.chkRange.Checked)
            {
                this.lblInizio.Text = "Dal";
                this.pnlFine.Enabled = true;
                if (this.dtFINE.Value < this.dtINIZIO.Value)
                    this.dtFINE.Value = this.dtINIZIO.Value;

            }
            else
            {
                this.lblInizio.Text = "Il";
                this.pnlFine.Enabled = false;
                this.dtFINE.Value = dtINIZIO.Value;
            }
        }

        #endregion Range

        #region ValueChanged

        /// <summary>
        /// Each time the start changes, the end is kept equal to it in single mode and never
        /// earlier than it in range mode.
        /// </summary>
        private void dtINIZIO_ValueChanged(object sender, EventArgs e)
        {
            if (this.chkRange.Checked == false)
                this.dtFINE.Value = this.dtINIZIO.Value;
            else
            {
                if (this.dtFINE.Value < this.dtINIZIO.Value)
                    this.dtFINE.Value = this.dtINIZIO.Value;
            }
        }

        #endregion ValueChanged

        #region Dispose

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #endregion Dispose

        #region Codice generato da Progettazione Windows Form

        /// <summary>
        /// Metodo necessario per il supporto della finestra di progettazione. Non modificare
        /// il contenuto del metodo con l'editor di codice.
        /// </summary>
        private void InitializeComponent()
        {
            this.dtINIZIO = new System.Windows.Forms.DateTimePicker();
            this.lblTitle = new System.Windows.Forms.Label();
            this.lblInizio = new System.Windows.Forms.Label();
            this.pnlRange = new System.Windows.Forms.Panel();
            this.pnlFine = new System.Windows.Forms.Panel();
            this.dtFINE = new System.Windows.Forms.DateTimePicker();
            this.lblFine = new System.Windows.Forms.Label();
            this.pnlInizio = new System.Windows.Forms.Panel();
            this.pnlFormats = new System.Windows.Forms.Panel();
            this.chkDataOra = new System.Windows.Forms.CheckBox();
            this.chkRange = new System.Windows.Forms.CheckBox();
            this.pnlRange.SuspendLayout();
            this.pnlFine.SuspendLayout();
            this.pnlInizio.SuspendLayout();
            this.pnlFormats.SuspendLayout();
            this.SuspendLayout();
            // 
            // dtINIZIO
            // 
            this.dtINIZIO.CustomFormat = "dddd dd MMMM yyyy HH.mm";
            this.dtINIZIO.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dtINIZIO.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.dtINIZIO.Location = new System.Drawing.Point(38, 3);
            this.dtINIZIO.Name = "dtINIZIO";
            this.dtINIZIO.ShowUpDown = true;
            this.dtINIZIO.Size = new System.Drawing.Size(261, 23);
            this.dtINIZIO.TabIndex = 0;
            this.dtINIZIO.ValueChanged += new System.EventHandler(this.dtINIZIO_ValueChanged);
            // 
            // lblTitle
            // 
            this.lblTitle.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lblTitle.Location = new System.Drawing.Point(0, 0);
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Size = new System.Drawing.Size(302, 28);
            this.lblTitle.TabIndex = 1;
            this.lblTitle.Text = "Periodo";
            this.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lblInizio
            // 
            this.lblInizio.Dock = System.Windows.Forms.DockStyle.Left;
            this.lblInizio.Location = new System.Drawing.Point(3, 3);
            this.lblInizio.Name = "lblInizio";
            this.lblInizio.Size = new System.Drawing.Size(35, 24);
            this.lblInizio.TabIndex = 2;
            this.lblInizio.Text = "Dal";
            this.lblInizio.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // pnlRange
            // 
            this.pnlRange.Controls.Add(this.pnlFine);
            this.pnlRange.Controls.Add(this.pnlInizio);
            this.pnlRange.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pnlRange.Location = new System.Drawing.Point(0, 58);
            this.pnlRange.Name = "pnlRange";
            this.pnlRange.Size = new System.Drawing.Size(302, 62);
            this.pnlRange.TabIndex = 3;
            // 
            // pnlFine
            // 
            this.pnlFine.Controls.Add(this.dtFINE);
            this.pnlFine.Controls.Add(this.lblFine);
            this.pnlFine.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlFine.Location = new System.Drawing.Point(0, 30);
            this.pnlFine.Name = "pnlFine";
            this.pnlFine.Padding = new System.Windows.Forms.Padding(3);
            this.pnlFine.Size = new System.Drawing.Size(302, 30);
            this.pnlFine.TabIndex = 4;
            // 
            // dtFINE
            // 
            this.dtFINE.CustomFormat = "dddd dd MMMM yyyy HH.mm";
            this.dtFINE.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dtFINE.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.dtFINE.Location = new System.Drawing.Point(38, 3);
            this.dtFINE.Name = "dtFINE";
            this.dtFINE.ShowUpDown = true;
            this.dtFINE.Size = new System.Drawing.Size(261, 23);
            this.dtFINE.TabIndex = 3;
            // 
            // lblFine
            // 
            this.lblFine.Dock = System.Windows.Forms.DockStyle.Left;
            this.lblFine.Location = new System.Drawing.Point(3, 3);
            this.lblFine.Name = "lblFine";
            this.lblFine.Size = new System.Drawing.Size(35, 24);
            this.lblFine.TabIndex = 4;
            this.lblFine.Text = "Al";
            this.lblFine.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // pnlInizio
            // 
            this.pnlInizio.Controls.Add(this.dtINIZIO);
            this.pnlInizio.Controls.Add(this.lblInizio);
            this.pnlInizio.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlInizio.Location = new System.Drawing.Point(0, 0);
            this.pnlInizio.Name = "pnlInizio";
            this.pnlInizio.Padding = new System.Windows.Forms.Padding(3);
            this.pnlInizio.Size = new System.Drawing.Size(302, 30);
            this.pnlInizio.TabIndex = 3;
            // 
            // pnlFormats
            // 
            this.pnlFormats.Controls.Add(this.chkDataOra);
            this.pnlFormats.Controls.Add(this.chkRange);
            this.pnlFormats.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pnlFormats.Location = new System.Drawing.Point(0, 28);
            this.pnlFormats.Name = "pnlFormats";
            this.pnlFormats.Size = new System.Drawing.Size(302, 30);
            this.pnlFormats.TabIndex = 4;
            // 
            // chkDataOra
            // 
            this.chkDataOra.AutoSize = true;
            this.chkDataOra.Location = new System.Drawing.Point(125, 5);
            this.chkDataOra.Name = "chkDataOra";
            this.chkDataOra.Size = new System.Drawing.Size(144, 20);
            this.chkDataOra.TabIndex = 1;
            this.chkDataOra.Text = "Data, Ora e Minuti";
            this.chkDataOra.UseVisualStyleBackColor = true;
            this.chkDataOra.CheckedChanged += new System.EventHandler(this.chkDataOra_CheckedChanged);
            // 
            // chkRange
            // 
            this.chkRange.AutoSize = true;
            this.chkRange.Location = new System.Drawing.Point(33, 5);
            this.chkRange.Name = "chkRange";
            this.chkRange.Size = new System.Drawing.Size(76, 20);
            this.chkRange.TabIndex = 0;
            this.chkRange.Text = "Periodo";
            this.chkRange.UseVisualStyleBackColor = true;
            this.chkRange.CheckedChanged += new System.EventHandler(this.chkRange_CheckedChanged);
            // 
            // usrRangeDate
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
            this.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.Controls.Add(this.lblTitle);
            this.Controls.Add(this.pnlFormats);
            this.Controls.Add(this.pnlRange);
            this.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Name = "usrRangeDate";
            this.Size = new System.Drawing.Size(302, 120);
            this.pnlRange.ResumeLayout(false);
            this.pnlFine.ResumeLayout(false);
            this.pnlInizio.ResumeLayout(false);
            this.pnlFormats.ResumeLayout(false);
            this.pnlFormats.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion
    }
}
