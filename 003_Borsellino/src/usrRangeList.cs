/*
 * Provides a search-criterion control that picks one value or a range from a list loaded from a
 * DataTable, and reports it through IRangeRicerca. Each row becomes a clsItemList pairing the
 * column 0 id with the column 1 text. Separate instances are added to the start and end combos, so
 * the two selections are matched by id, not by instance. Start and Stop return the selected ids as
 * text, or an empty string when nothing is chosen. chkRange switches between the end mirroring the
 * start and the end varying freely, reset whenever it would sort before the start.
 */
#region Usings

using System;
using System.Data;
using System.Windows.Forms;

#endregion Usings

namespace Borsellino
{
    public class usrRangeList : UserControl, IRangeRicerca
    {
        #region Variabili Locali

        private System.ComponentModel.IContainer components;

        private Label lblTitle;
        private Panel pnlFormats;
        private CheckBox chkRange;
        private Label lblInizio;
        private Panel pnlInizio;

        private Panel pnlRange;
        private Panel pnlFine;
        private Label lblFine;

        private ComboBox cmbINIZIO;
        private ComboBox cmbFINE;

        #endregion Variabili Locali

        #region Costruttori e Finalizzazioni

        /// <summary>
        /// EnableDisableRange runs while both combos are still empty, so it only sets the
        /// single-value label and disables the end panel. Items and any automatic selection come
        /// from LoadItems afterwards.
        /// </summary>
        public usrRangeList(DataTable Table)
        {
            InitializeComponent();
            EnableDisableRange();
            LoadItems(Table);
        }
       
        #endregion Costruttori e Finalizzazioni

        #region Procedure Generali

        /// <summary>
        /// Table must not be null, and each row needs at least two columns. A preselection happens
        /// only when exactly one row is loaded. Setting the start index then fires
        /// cmbINIZIO_SelectedIndexChanged, which selects the same item in the end combo. With more
        /// rows nothing is selected and Start returns an empty string.
        /// </summary>
        private void LoadItems(DataTable Table)
        {
            this.cmbINIZIO.Items.Clear();
            this.cmbFINE.Items.Clear();

            foreach (DataRow dr in Table.Rows)
            {
                this.cmbINIZIO.Items.Add(new clsItemList(dr[0], dr[1].ToString()));
                this.cmbFINE.Items.Add(new clsItemList(dr[0], dr[1].ToString()));
            }
            if (this.cmbINIZIO.Items.Count == 1)
                this.cmbINIZIO.SelectedIndex = 0;
            if (this.cmbFINE.Items.Count == 1)
                this.cmbFINE.SelectedIndex = 0;
        }

        #endregion Procedure Generali

        #region Interfaccia IRangeRicerca

        public string Descrizione
        {
            get { return this.lblTitle.Text; }
            set { this.lblTitle.Text = value; }
        }
        public string Start
        {
            get {
                  if (this.cmbINIZIO.SelectedItem != null)
                      return ((clsItemList)this.cmbINIZIO.SelectedItem).IdObject.ToString();
                  else
                      return ""; 
                }
            set { }
        }
        public string Stop
        {
            get {
                  if (this.cmbFINE.SelectedItem != null)
                      return ((clsItemList)this.cmbFINE.SelectedItem).IdObject.ToString();
                  else
                      return "";
                }
            set { }
        }
        /// <summary>
        /// For a DropDownList combo this is the selected item's ToString, which is its display
        /// text, or empty when nothing is selected.
        /// </summary>
        public string StartDesc
        {
            get { return this.cmbINIZIO.Text; }
            set { }
        }
        public string StopDesc
        {
            get { return this.cmbFINE.Text; }
            set { }
        }
        public string DataType
        {
            get { return "C"; }
        }
        public string ApplyFunctionToField
        {
            get { return ""; }
        }

        #endregion Interfaccia IRangeRicerca

        #region Range

        private void chkRange_CheckedChanged(object sender, EventArgs e)
        {
            EnableDisableRange();
        }
        /// <summary>
        /// Ordering uses string.Compare on the ids' text. For example, start id B with end id A
        /// counts as reversed, and the end is reset to the item whose id equals the start's.
        /// </summary>
        private void EnableDisableRange()
        {
            if (this.chkRange.Checked)
            {
                this.lblInizio.Text = "Da";
                this.pnlFine.Enabled = true;
                // The null test comes first, so the cast on the end item runs only when one is
                // selected.
                if (this.cmbFINE.SelectedItem == null || string.Compare(((clsItemList)this.cmbFINE.SelectedItem).IdObject.ToString(), ((clsItemList)this.cmbINIZIO.SelectedItem).IdObject.ToString()) < 0)
                {
                    this.cmbFINE.SelectedItem = null;
                    // Without a start selection, the end is left empty.
                    if (this.cmbINIZIO.SelectedItem != null)
                    foreach (clsItemList item in this.cmbFINE.Items)
                    {
                        // object.Equals compares the boxed ids by value, so equal ids held in
                        // different clsItemList instances match.
                        if (object.Equals(item.IdObject, ((clsItemList)this.cmbINIZIO.SelectedItem).IdObject))
                        {
                            this.cmbFINE.SelectedItem = item;
                            break;
                        }
                    }
                }
            }
            else
            {
                // In single-value mode the end combo is disabled and set to the start's item, so
                // Stop equals Start.
                this.lblInizio.Text = "Uguale a";
                this.pnlFine.Enabled = false;
                this.cmbFINE.SelectedItem = null;
                if (this.cmbINIZIO.SelectedItem != null)
                foreach (clsItemList item in this.cmbFINE.Items)
                {
                    if (object.Equals(item.IdObject, ((clsItemList)this.cmbINIZIO.SelectedItem).IdObject))
                    {
                        this.cmbFINE.SelectedItem = item;
                        break;
                    }
                }
            }
        }
        /// <summary>
        /// Only the start combo has this handler; the same ordering rule as in range mode is
        /// applied on each selection, and with a single value the end mirrors the start.
        /// </summary>
        private void cmbINIZIO_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Setting cmbFINE.SelectedItem here does not re-enter this handler, since no handler
            // is attached to the end combo.
            if (!this.chkRange.Checked || this.cmbFINE.SelectedItem == null || string.Compare(((clsItemList)this.cmbFINE.SelectedItem).IdObject.ToString(), ((clsItemList)this.cmbINIZIO.SelectedItem).IdObject.ToString()) < 0)
            {
                this.cmbFINE.SelectedItem = null;
                foreach (clsItemList item in this.cmbFINE.Items)
                {
                    if (object.Equals(item.IdObject, ((clsItemList)this.cmbINIZIO.SelectedItem).IdObject))
                    {
                        this.cmbFINE.SelectedItem = item;
                        break;
                    }
                }
            }
        }

        #endregion Range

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
            this.lblTitle = new System.Windows.Forms.Label();
            this.pnlFormats = new System.Windows.Forms.Panel();
            this.chkRange = new System.Windows.Forms.CheckBox();
            this.lblInizio = new System.Windows.Forms.Label();
            this.pnlInizio = new System.Windows.Forms.Panel();
            this.cmbINIZIO = new System.Windows.Forms.ComboBox();
            this.pnlRange = new System.Windows.Forms.Panel();
            this.pnlFine = new System.Windows.Forms.Panel();
            this.cmbFINE = new System.Windows.Forms.ComboBox();
            this.lblFine = new System.Windows.Forms.Label();
            this.pnlFormats.SuspendLayout();
            this.pnlInizio.SuspendLayout();
            this.pnlRange.SuspendLayout();
            this.pnlFine.SuspendLayout();
            this.SuspendLayout();
            // 
            // lblTitle
            // 
            this.lblTitle.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lblTitle.Location = new System.Drawing.Point(0, 0);
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Size = new System.Drawing.Size(296, 24);
            this.lblTitle.TabIndex = 10;
            this.lblTitle.Text = "Intervallo";
            this.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // pnlFormats
            // 
            this.pnlFormats.Controls.Add(this.chkRange);
            this.pnlFormats.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pnlFormats.Location = new System.Drawing.Point(0, 24);
            this.pnlFormats.Name = "pnlFormats";
            this.pnlFormats.Size = new System.Drawing.Size(296, 30);
            this.pnlFormats.TabIndex = 12;
            // 
            // chkRange
            // 
            this.chkRange.AutoSize = true;
            this.chkRange.Location = new System.Drawing.Point(75, 5);
            this.chkRange.Name = "chkRange";
            this.chkRange.Size = new System.Drawing.Size(145, 20);
            this.chkRange.TabIndex = 0;
            this.chkRange.Text = "Intervallo di valori";
            this.chkRange.UseVisualStyleBackColor = true;
            this.chkRange.CheckedChanged += new System.EventHandler(this.chkRange_CheckedChanged);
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
            // pnlInizio
            // 
            this.pnlInizio.Controls.Add(this.cmbINIZIO);
            this.pnlInizio.Controls.Add(this.lblInizio);
            this.pnlInizio.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlInizio.Location = new System.Drawing.Point(0, 0);
            this.pnlInizio.Name = "pnlInizio";
            this.pnlInizio.Padding = new System.Windows.Forms.Padding(3);
            this.pnlInizio.Size = new System.Drawing.Size(296, 30);
            this.pnlInizio.TabIndex = 3;
            // 
            // cmbINIZIO
            // 
            this.cmbINIZIO.Dock = System.Windows.Forms.DockStyle.Fill;
            this.cmbINIZIO.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbINIZIO.FormattingEnabled = true;
            this.cmbINIZIO.Location = new System.Drawing.Point(78, 3);
            this.cmbINIZIO.Name = "cmbINIZIO";
            this.cmbINIZIO.Size = new System.Drawing.Size(215, 24);
            this.cmbINIZIO.TabIndex = 4;
            this.cmbINIZIO.SelectedIndexChanged += new System.EventHandler(this.cmbINIZIO_SelectedIndexChanged);
            // 
            // pnlRange
            // 
            this.pnlRange.Controls.Add(this.pnlFine);
            this.pnlRange.Controls.Add(this.pnlInizio);
            this.pnlRange.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pnlRange.Location = new System.Drawing.Point(0, 54);
            this.pnlRange.Name = "pnlRange";
            this.pnlRange.Size = new System.Drawing.Size(296, 62);
            this.pnlRange.TabIndex = 11;
            // 
            // pnlFine
            // 
            this.pnlFine.Controls.Add(this.cmbFINE);
            this.pnlFine.Controls.Add(this.lblFine);
            this.pnlFine.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlFine.Location = new System.Drawing.Point(0, 30);
            this.pnlFine.Name = "pnlFine";
            this.pnlFine.Padding = new System.Windows.Forms.Padding(3);
            this.pnlFine.Size = new System.Drawing.Size(296, 30);
            this.pnlFine.TabIndex = 4;
            // 
            // cmbFINE
            // 
            this.cmbFINE.Dock = System.Windows.Forms.DockStyle.Fill;
            this.cmbFINE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbFINE.FormattingEnabled = true;
            this.cmbFINE.Location = new System.Drawing.Point(78, 3);
            this.cmbFINE.Name = "cmbFINE";
            this.cmbFINE.Size = new System.Drawing.Size(215, 24);
            this.cmbFINE.TabIndex = 6;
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
            // usrRangeList
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
            this.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.Controls.Add(this.lblTitle);
            this.Controls.Add(this.pnlFormats);
            this.Controls.Add(this.pnlRange);
            this.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Name = "usrRangeList";
            this.Size = new System.Drawing.Size(296, 116);
            this.pnlFormats.ResumeLayout(false);
            this.pnlFormats.PerformLayout();
            this.pnlInizio.ResumeLayout(false);
            this.pnlRange.ResumeLayout(false);
            this.pnlFine.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

        #region ItemList

        /// <summary>
        /// Combo item whose ToString returns Text, so the combos display the text while Start and
        /// Stop read IdObject.
        /// </summary>
        class clsItemList
        {
            public object IdObject;
            public string Text = "";

            public clsItemList(object IdObject, string Text)
            {
                this.IdObject = IdObject;
                this.Text = Text;
            }
            public override string ToString()
            {
                return Text;
            }
        }

        #endregion ItemList
    }
}
