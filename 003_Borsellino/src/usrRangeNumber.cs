/*
 * Provides a search-criterion control for one number or a numeric range, reporting it through
 * IRangeRicerca. The constructor sets both spinners to two or zero decimal places, and that
 * setting also decides whether ApplyFunctionToField wraps the field in ROUND. Start, Stop and the
 * descriptions are the same decimal text with a comma turned into a dot. chkRange decides whether
 * the end spinner is editable or mirrors the start.
 */
#region Usings

using System;
using System.Windows.Forms;

#endregion Usings

namespace Borsellino
{
    public class usrRangeNumber : UserControl, IRangeRicerca
    {      
        #region Variabili Locali

        private System.ComponentModel.IContainer components;

        private Label lblFine;
        private Panel pnlFormats;
        private CheckBox chkRange;
        private Panel pnlFine;
        private Label lblTitle;
        private Panel pnlInizio;
        private Label lblInizio;

        private Panel pnlRange; 
        private NumericUpDown numFINE;
        private NumericUpDown numINIZIO;

        #endregion Variabili Locali

        #region Costruttori e Finalizzazioni

        /// <summary>
        /// Overrides the designer's two decimal places. Both spinners always get the same value,
        /// which ApplyFunctionToField reads from the start spinner alone.
        /// </summary>
        public usrRangeNumber(bool WithDecimal)
        {
            InitializeComponent();
            if (WithDecimal)
            {
                this.numINIZIO.DecimalPlaces = 2;
                this.numFINE.DecimalPlaces = 2;
            }
            else
            {
                this.numINIZIO.DecimalPlaces = 0;
                this.numFINE.DecimalPlaces = 0;
            }
            EnableDisableRange();
        }

        #endregion Costruttori e Finalizzazioni

        #region Interfaccia IRangeRicerca

        public string Descrizione
        {
            get { return this.lblTitle.Text; }
            set { this.lblTitle.Text = value; }
        }
        /// <summary>
        /// decimal.ToString uses the current culture, so under a culture with a comma separator
        /// 12,5 becomes 12.5 after the replace.
        /// </summary>
        public string Start
        {
            get { return this.numINIZIO.Value.ToString().Replace(",","."); }
            set { }
        }
        public string Stop
        {
            get { return this.numFINE.Value.ToString().Replace(",", "."); }
            set { }
        }
        public string StartDesc
        {
            get { return this.numINIZIO.Value.ToString().Replace(",", "."); ; }
            set { }
        }
        public string StopDesc
        {
            get { return this.numFINE.Value.ToString().Replace(",", "."); ; }
            set { }
        }
        public string DataType
        {
            get { return "N"; }
        }
        /// <summary>
        /// With two decimal places this yields ROUND(#campo#,2). With none it is empty and the
        /// field is used unchanged.
        /// </summary>
        public string ApplyFunctionToField
        {
            get { 
                  if (this.numINIZIO.DecimalPlaces > 0)   
                       return "ROUND(#campo#," + this.numINIZIO.DecimalPlaces.ToString() + ")";
                  else
                       return "";
                }
        }

        #endregion Interfaccia IRangeRicerca

        #region Range

        private void chkRange_CheckedChanged(object sender, EventArgs e)
        {
            EnableDisableRange();
        }
        /// <summary>
        /// Range mode enables the end spinner and raises the end to the start if lower. Single mode
        /// disables it and copies the start, so Stop equals Start.
        /// </summary>
        private void EnableDisableRange()
        {
            if (this.chkRange.Checked)
            {
                this.lblInizio.Text = "Da";
                this.pnlFine.Enabled = true;
                if (this.numFINE.Value < this.numINIZIO.Value)
                    this.numFINE.Value = this.numINIZIO.Value;

            }
            else
            {
                this.lblInizio.Text = "Uguale a";
                this.pnlFine.Enabled = false;
                this.numFINE.Value = this.numINIZIO.Value;
            }
        }

        #endregion Range

        #region ValueChanged

        /// <summary>
        /// In range mode nothing is adjusted here; the end is raised to the start only when
        /// EnableDisableRange runs.
        /// </summary>
        private void numINIZIO_ValueChanged(object sender, EventArgs e)
        {
            if (this.chkRange.Checked == false)
                this.numFINE.Value = this.numINIZIO.Value;
        }

        #endregion ValueChanged

        #region Dispose

        /// <summary>
        /// Releases the components container only when disposing is true, then lets the base class
        /// dispose the child controls.
        /// </summary>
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
            this.lblFine = new System.Windows.Forms.Label();
            this.pnlFormats = new System.Windows.Forms.Panel();
            this.chkRange = new System.Windows.Forms.CheckBox();
            this.pnlFine = new System.Windows.Forms.Panel();
            this.numFINE = new System.Windows.Forms.NumericUpDown();
            this.lblTitle = new System.Windows.Forms.Label();
            this.pnlInizio = new System.Windows.Forms.Panel();
            this.numINIZIO = new System.Windows.Forms.NumericUpDown();
            this.lblInizio = new System.Windows.Forms.Label();
            this.pnlRange = new System.Windows.Forms.Panel();
            this.pnlFormats.SuspendLayout();
            this.pnlFine.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numFINE)).BeginInit();
            this.pnlInizio.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numINIZIO)).BeginInit();
            this.pnlRange.SuspendLayout();
            this.SuspendLayout();
            // 
            // lblFine
            // 
            this.lblFine.Dock = System.Windows.Forms.DockStyle.Left;
            this.lblFine.Location = new System.Drawing.Point(3, 3);
            this.lblFine.Name = "lblFine";
            this.lblFine.Size = new System.Drawing.Size(75, 24);
            this.lblFine.TabIndex = 4;
            this.lblFine.Text = "A";
            this.lblFine.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // pnlFormats
            // 
            this.pnlFormats.Controls.Add(this.chkRange);
            this.pnlFormats.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pnlFormats.Location = new System.Drawing.Point(0, 26);
            this.pnlFormats.Name = "pnlFormats";
            this.pnlFormats.Size = new System.Drawing.Size(300, 30);
            this.pnlFormats.TabIndex = 7;
            // 
            // chkRange
            // 
            this.chkRange.AutoSize = true;
            this.chkRange.Location = new System.Drawing.Point(75, 5);
            this.chkRange.Name = "chkRange";
            this.chkRange.Size = new System.Drawing.Size(153, 20);
            this.chkRange.TabIndex = 0;
            this.chkRange.Text = "Intervallo di numeri";
            this.chkRange.UseVisualStyleBackColor = true;
            this.chkRange.CheckedChanged += new System.EventHandler(this.chkRange_CheckedChanged);
            // 
            // pnlFine
            // 
            this.pnlFine.Controls.Add(this.numFINE);
            this.pnlFine.Controls.Add(this.lblFine);
            this.pnlFine.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlFine.Location = new System.Drawing.Point(0, 30);
            this.pnlFine.Name = "pnlFine";
            this.pnlFine.Padding = new System.Windows.Forms.Padding(3);
            this.pnlFine.Size = new System.Drawing.Size(300, 30);
            this.pnlFine.TabIndex = 4;
            // 
            // numFINE
            // 
            this.numFINE.DecimalPlaces = 2;
            this.numFINE.Maximum = decimal.MaxValue;
            this.numFINE.Minimum = decimal.MinValue;
            this.numFINE.Dock = System.Windows.Forms.DockStyle.Fill;
            this.numFINE.Location = new System.Drawing.Point(78, 3);
            this.numFINE.Name = "numFINE";
            this.numFINE.Size = new System.Drawing.Size(219, 23);
            this.numFINE.TabIndex = 5;
            this.numFINE.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // lblTitle
            // 
            this.lblTitle.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lblTitle.Location = new System.Drawing.Point(0, 0);
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Size = new System.Drawing.Size(300, 26);
            this.lblTitle.TabIndex = 5;
            this.lblTitle.Text = "Intervallo";
            this.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // pnlInizio
            // 
            this.pnlInizio.Controls.Add(this.numINIZIO);
            this.pnlInizio.Controls.Add(this.lblInizio);
            this.pnlInizio.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlInizio.Location = new System.Drawing.Point(0, 0);
            this.pnlInizio.Name = "pnlInizio";
            this.pnlInizio.Padding = new System.Windows.Forms.Padding(3);
            this.pnlInizio.Size = new System.Drawing.Size(300, 30);
            this.pnlInizio.TabIndex = 3;
            // 
            // numINIZIO
            // 
            this.numINIZIO.DecimalPlaces = 2;
            this.numINIZIO.Maximum = decimal.MaxValue;
            this.numINIZIO.Minimum = decimal.MinValue;
            this.numINIZIO.Dock = System.Windows.Forms.DockStyle.Fill;
            this.numINIZIO.Location = new System.Drawing.Point(78, 3);
            this.numINIZIO.Name = "numINIZIO";
            this.numINIZIO.Size = new System.Drawing.Size(219, 23);
            this.numINIZIO.TabIndex = 3;
            this.numINIZIO.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.numINIZIO.ValueChanged += new System.EventHandler(this.numINIZIO_ValueChanged);
            // 
            // lblInizio
            // 
            this.lblInizio.Dock = System.Windows.Forms.DockStyle.Left;
            this.lblInizio.Location = new System.Drawing.Point(3, 3);
            this.lblInizio.Name = "lblInizio";
            this.lblInizio.Size = new System.Drawing.Size(75, 24);
            this.lblInizio.TabIndex = 2;
            this.lblInizio.Text = "Da";
            this.lblInizio.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // pnlRange
            // 
            this.pnlRange.Controls.Add(this.pnlFine);
            this.pnlRange.Controls.Add(this.pnlInizio);
            this.pnlRange.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pnlRange.Location = new System.Drawing.Point(0, 56);
            this.pnlRange.Name = "pnlRange";
            this.pnlRange.Size = new System.Drawing.Size(300, 62);
            this.pnlRange.TabIndex = 6;
            // 
            // usrRangeNumber
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
            this.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.Controls.Add(this.lblTitle);
            this.Controls.Add(this.pnlFormats);
            this.Controls.Add(this.pnlRange);
            this.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Name = "usrRangeNumber";
            this.Size = new System.Drawing.Size(300, 118);
            this.pnlFormats.ResumeLayout(false);
            this.pnlFormats.PerformLayout();
            this.pnlFine.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.numFINE)).EndInit();
            this.pnlInizio.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.numINIZIO)).EndInit();
            this.pnlRange.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion
    }
}
