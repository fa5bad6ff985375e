/*
 * A dialog that loads one of four kinds of parameter records from an Oracle-backed library into a
 * grid and writes edits back. The kind is chosen by the Name of the Type passed to the
 * constructor, and every switch here branches on that same name. The constructor builds the
 * controls, then InitDati asks bindingSource for the data, which also sets the titles, and decides
 * which cells are editable. SelectionChanged remembers the bound object of the selected row. Save
 * then sends that one object back, or for cSmartClientCasse every row, and reports the result.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using SealsServer.Oracle;
using System.Net.NetworkInformation;
using SIAELib.SmartCardLibrary;

namespace SealsServer
{
    public class SystemAdminParametersForm : Form
    {
        /// <summary>
        /// Replaced in InitDati by the BindingSource that bindingSource returns, so this initial
        /// instance is never bound to the grid.
        /// </summary>
        private System.Windows.Forms.BindingSource listaDati = new System.Windows.Forms.BindingSource();

        /// <summary>
        /// Supplied by the caller; it serves both the data queries and the connWtic connection used
        /// by every update call.
        /// </summary>
        private Oracle.OracleLib dbConn;

        /// <summary>
        /// Both are cleared before each save and filled by reference by the update call; a
        /// non-empty message is shown as an error.
        /// </summary>
        private string errorMessage = "";
        private int errorCode = 0;
        /// <summary>
        /// The bound object of the last selected row; it stays null until SelectionChanged fires
        /// with a row selected.
        /// </summary>
        private object itemSelected;

        public Type classType;
        /// <summary>
        /// Created from classType, so that type needs a public parameterless constructor or
        /// Activator.CreateInstance throws.
        /// </summary>
        public object myClass;

        private System.ComponentModel.IContainer components = null;

        #region Dispose
        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            // The designer code here adds nothing to components, so it stays null and only the
            // base disposal runs.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
        #endregion
        /// <summary>
        /// The order matters: InitializeComponent creates the grid and label, and dbConn and
        /// classType must be set before InitDati calls bindingSource.
        /// </summary>
        public SystemAdminParametersForm(OracleLib _dbConn, Type _classType)
        {
            InitializeComponent();
            this.classType = _classType;

            this.dbConn = _dbConn;

            this.myClass = Activator.CreateInstance(classType);

            InitDati();
            
        }

        private void InitDati()
        {
            listaDati = bindingSource();
            // Mono binds the grid again when its handle is made, and then, with AutoGenerateColumns
            // off, drops the columns that this binding generates: the handle is made first.
            IntPtr gridHandle = this.dgViewParameters.Handle;
            this.dgViewParameters.DataSource = listaDati;
            this.dgViewParameters.AutoGenerateColumns = false;
            this.dgViewParameters.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells;
            this.dgViewParameters.Refresh();
            this.dgViewParameters.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dgViewParameters.MultiSelect = false;

            this.dgViewParameters.SelectionChanged += dgViewParameters_SelectionChanged;

            dgViewParameters.EditMode = DataGridViewEditMode.EditOnEnter;
            dgViewParameters.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
            dgViewParameters.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None;
            dgViewParameters.AllowUserToOrderColumns = true;
            dgViewParameters.AllowUserToResizeColumns = true;

            // The designer makes the grid read-only, so only cSmartCS, cSmartSocket and
            // cSmartClient become editable; cSmartClientCasse and any other type stay read-only.
            switch (classType.Name)
            {
                case "cSmartCS":

                    // The Count check keeps an empty grid from indexing row 0. Columns are
                    // addressed by position, so this depends on the column order generated from
                    // the bound type. If the first cell holds that exact string, column 0 stays
                    // editable; otherwise column 1 does. Column 2 is read-only in both cases.
                    if (dgViewParameters.Rows.Count > 0 && dgViewParameters.Rows[0].Cells[0].Value.ToString() == "XXXXXXXX")
                    {
                        dgViewParameters.ReadOnly = false;
                        dgViewParameters.Columns[1].ReadOnly = true;
                        dgViewParameters.Columns[2].ReadOnly = true;
                    }
                    else
                    {
                        dgViewParameters.ReadOnly = false;
                        dgViewParameters.Columns[0].ReadOnly = true;
                        dgViewParameters.Columns[2].ReadOnly = true;
                    }

                    break;

                case "cSmartSocket":

                    dgViewParameters.ReadOnly = false;

                    break;

                case "cSmartClient":

                    dgViewParameters.ReadOnly = false;

                    break;

                case "cSmartClientCasse":

                    break;

                default:
                    break;
            }
        }

        /// <summary>
        /// Sets the window title and label as a side effect, then returns the query result for the
        /// type. An unknown type loads the cSmartCS data but keeps the designer's title and label.
        /// </summary>
        private BindingSource bindingSource()
        {

            switch (classType.Name)
            {
                case "cSmartCS":

                    this.Text = "Codice Sistema";
                    contextLabel.Text = "Codice Sistema";

                    return dbConn.getDataFromSmartCS();

                case "cSmartSocket":

                    this.Text = "Parametri Socket Server";
                    contextLabel.Text = "Parametri Socket Server";

                    return dbConn.getDataFromSmartSocket();

                case "cSmartClient":

                    this.Text = "Amministrazione Client";
                    contextLabel.Text = "Amministrazione Client";

                    return dbConn.getDataFromSmartClient();

                case "cSmartClientCasse":

                    this.Text = "Associazione Casse Client";
                    contextLabel.Text = "Associazione Casse Client";

                    return dbConn.getDataFromSmartClientCasse();

                default:

                    return dbConn.getDataFromSmartCS();

            }
        }

        private void dgViewParameters_SelectionChanged(object sender, EventArgs e)
        {
            // MultiSelect is off, so at most one row is selected, and index 0 is that row.
            if (dgViewParameters.SelectedRows.Count > 0)
            {
                this.itemSelected = dgViewParameters.SelectedRows[0].DataBoundItem;
            }
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void btnSaveData_Click(object sender, EventArgs e)
        {
            errorMessage = "";
            errorCode = 0;

            // The three single-record types save only itemSelected. A type name not listed here
            // saves nothing.
            switch (classType.Name)
            {
                case "cSmartCS":

                    // The cast accepts a null itemSelected, so the update receives null if no row
                    // was ever selected.
                    dbConn.updateCodiceSistema(dbConn.connWtic, (cSmartCS)itemSelected, true, ref errorMessage, ref errorCode);

                    break;

                case "cSmartSocket":

                    dbConn.updateSmartSocket(dbConn.connWtic, (cSmartSocket)itemSelected, true, ref errorMessage, ref errorCode);

                    break;

                case "cSmartClient":

                    dbConn.updateSmartClient(dbConn.connWtic, (cSmartClient)itemSelected, true, ref errorMessage, ref errorCode);

                    break;

                case "cSmartClientCasse":

                    List<cSmartClientCasse> lst_cSmartClientCasse = new List<cSmartClientCasse>();
                    
                    // Every row is collected, not just the selected one, and each DataBoundItem is
                    // cast to cSmartClientCasse. AllowUserToAddRows is off, so there is no empty
                    // new-row entry to cast.
                    foreach (DataGridViewRow row in dgViewParameters.Rows)
                    {
                        var item = row.DataBoundItem;
                        lst_cSmartClientCasse.Add((cSmartClientCasse)item);
                    }

                    dbConn.updateSmartClientCasse(dbConn.connWtic, lst_cSmartClientCasse, true, ref errorMessage, ref errorCode);

                    break;

            }

            // Only the message text decides which box appears; errorCode is not read here.
            if (errorMessage != "")
                System.Windows.Forms.MessageBox.Show(errorMessage, "Attenzione!", MessageBoxButtons.OK, MessageBoxIcon.Error);
            else
                System.Windows.Forms.MessageBox.Show("Salvataggio avvenuto con successo", "", MessageBoxButtons.OK, MessageBoxIcon.Information);
        }

        #region Windows Form Designer generated code
        /// <summary>
        /// This method is required for Windows Forms designer support.
        /// Do not change the method contents inside the source code editor. The Forms designer might
        /// not be able to load this method if it was changed manually.
        /// </summary>
        private void InitializeComponent()
        {
            this.btnSaveData = new Button();
            this.btnClose = new Button();
            this.dgViewParameters = new DataGridView();
            this.contextLabel = new Label();
            ((System.ComponentModel.ISupportInitialize)(this.dgViewParameters)).BeginInit();
            this.SuspendLayout();
            // 
            // btnSaveData
            // 
            this.btnSaveData.BackColor = System.Drawing.SystemColors.ActiveCaption;
            this.btnSaveData.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnSaveData.ForeColor = System.Drawing.Color.Black;
            this.btnSaveData.Location = new System.Drawing.Point(433, 171);
            this.btnSaveData.Name = "btnSaveData";
            this.btnSaveData.Size = new System.Drawing.Size(140, 42);
            this.btnSaveData.TabIndex = 98;
            this.btnSaveData.Text = "Salva";
            this.btnSaveData.UseVisualStyleBackColor = false;
            this.btnSaveData.Click += new System.EventHandler(this.btnSaveData_Click);
            // 
            // btnClose
            // 
            this.btnClose.BackColor = System.Drawing.SystemColors.ActiveCaption;
            this.btnClose.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnClose.ForeColor = System.Drawing.Color.Black;
            this.btnClose.Location = new System.Drawing.Point(592, 171);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(140, 42);
            this.btnClose.TabIndex = 97;
            this.btnClose.Text = "Close";
            this.btnClose.UseVisualStyleBackColor = false;
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // dgViewParameters
            // 
            this.dgViewParameters.AllowUserToAddRows = false;
            this.dgViewParameters.AllowUserToDeleteRows = false;
            this.dgViewParameters.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Sunken;
            this.dgViewParameters.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgViewParameters.Location = new System.Drawing.Point(24, 53);
            this.dgViewParameters.Name = "dgViewParameters";
            this.dgViewParameters.ReadOnly = true;
            this.dgViewParameters.Size = new System.Drawing.Size(708, 95);
            this.dgViewParameters.TabIndex = 99;
            // 
            // contextLabel
            // 
            this.contextLabel.BackColor = System.Drawing.Color.Transparent;
            this.contextLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.contextLabel.Font = new System.Drawing.Font("Verdana", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.contextLabel.ForeColor = System.Drawing.Color.Black;
            this.contextLabel.Location = new System.Drawing.Point(24, 9);
            this.contextLabel.Name = "contextLabel";
            this.contextLabel.Size = new System.Drawing.Size(708, 37);
            this.contextLabel.TabIndex = 100;
            this.contextLabel.Text = "Codice Sistema";
            this.contextLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // SystemAdminParametersForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.SystemColors.ActiveCaption;
            this.ClientSize = new System.Drawing.Size(747, 234);
            this.Controls.Add(this.contextLabel);
            this.Controls.Add(this.dgViewParameters);
            this.Controls.Add(this.btnSaveData);
            this.Controls.Add(this.btnClose);
            this.ForeColor = System.Drawing.Color.Black;
            this.Name = "SystemAdminParametersForm";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "SystemAdminParametersForm";
            ((System.ComponentModel.ISupportInitialize)(this.dgViewParameters)).EndInit();
            this.ResumeLayout(false);
        }
        private Button btnSaveData;
        private Button btnClose;
        /// <summary>
        /// Its columns are generated from the first binding in InitDati, since the designer defines
        /// none.
        /// </summary>
        private DataGridView dgViewParameters;
        private Label contextLabel;
        #endregion

    }
}
