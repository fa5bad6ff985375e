/*
 * Shows the B_NEGOZI stores in a grid and works in one of two modes set at construction: a
 * maintenance mode to add, edit and delete stores, or a selection mode where Conferma closes the
 * form with OK. LoadGrid rebuilds the grid after InitGrid resets the columns and state. Selecting
 * a row turns it into a clsNegozio held in NegozioSelected; that setter and the Append setter both
 * call EnableMenu, so buttons and text boxes follow the current mode and selection. Saving checks
 * the description before storing it through clsNegozio and reloading. The Configura button
 * connects to the store's own database by its TNS name, makes sure the store id record and the
 * TIPOBIGL_BORSELLINO table with its four SERVIZI columns exist, then saves the ticket types
 * chosen in frmTipiBigliettoBorsellino inside a transaction.
 */
using Priradex.Data;
namespace Borsellino
{
	#region "frmNegozi"
	public class frmNegozi: frmBaseBorsellino
	{
		#region "Variables"
		/// <summary>
		/// Central connection passed in by the caller; every B_NEGOZI query and save uses it, while
		/// btnConNegozio_Click opens separate connections to the store.
		/// </summary>
		private IConnection Connection= null;
		/// <summary>
		/// Store built from the selected row. It is null when nothing is selected or while a new
		/// store is being entered. Assign it through NegozioSelected so that EnableMenu runs.
		/// </summary>
		private clsNegozio oNegozioSelected = null;
		/// <summary>
		/// True while a new store is being entered; the Append setter keeps it false in selection
		/// mode.
		/// </summary>
		private bool lAppend = false;
		/// <summary>
		/// Set once in the constructor: true gives the maintenance form, false the selection form.
		/// </summary>
		private bool lEnableEdit = false;
		private System.ComponentModel.IContainer components;
		private System.Windows.Forms.DataGridView dgvNegozi;
		private System.Windows.Forms.Panel pnlEdit;
		private System.Windows.Forms.TextBox txtDescr;
		private System.Windows.Forms.Label lblDescr;
		private System.Windows.Forms.TextBox txtCodice;
		private System.Windows.Forms.Label lblCodice;
		private System.Windows.Forms.Panel pnlMenuTop;
		private System.Windows.Forms.Button btnEXIT;
		private System.Windows.Forms.Button btnSAV;
		private System.Windows.Forms.Button btnDEL;
		private System.Windows.Forms.Button btnADD;
		private System.Windows.Forms.PictureBox pictureBox1;
		private System.Windows.Forms.TextBox txtTnsName;
		private System.Windows.Forms.Label lblTnsNegozio;
		private System.Windows.Forms.Button btnConNegozio;
		#endregion

		#region "Constructors"
		/// <summary>
		/// Events are wired after InitializeComponent because the controls exist only then.
		/// lEnableEdit is stored before LoadGrid because InitGrid's Append and NegozioSelected
		/// assignments call EnableMenu, which branches on it.
		/// </summary>
		public frmNegozi(IConnection Connection, bool EnableEdit): base()
		{
			InitializeComponent();
			dgvNegozi.SelectionChanged += new System.EventHandler(dgvNegozi_SelectionChanged);
			txtDescr.GotFocus += new System.EventHandler(this.txtDescr_GotFocus);
			this.Connection = Connection;
			lEnableEdit = EnableEdit;
			if (lEnableEdit)
			{
				this.Text = "Codifica Negozi";
				pnlEdit.Visible = true;
			}
			else
			{
				this.Text = "Selezione Negozio";
				pnlEdit.Visible = false;
			}
			LoadGrid();
		}
		#endregion

		#region "Methods"
		/// <summary>
		/// Every assignment refreshes the menu, so setting null in edit mode also empties the text
		/// boxes.
		/// </summary>
		public clsNegozio NegozioSelected
		{
			get {return oNegozioSelected;}
			set
			{
				oNegozioSelected = value;
				EnableMenu();
			}
		}

		/// <summary>
		/// The setter first clears the selection, whose own EnableMenu call still sees the old
		/// lAppend, then sets the flag and refreshes again. In selection mode the given value is
		/// ignored and the flag stays false.
		/// </summary>
		private bool Append
		{
			get {return lAppend;}
			set
			{
				if (lEnableEdit)
				{
					NegozioSelected = null;
					lAppend = value;
					EnableMenu();
				}
				else
				{
					NegozioSelected = null;
					lAppend = false;
					EnableMenu();
				}
			}
		}

		/// <summary>
		/// Columns are recreated on every load. Each DataPropertyName is both the recordset field
		/// GetNewRow reads and the key GetColumnIndexByProperty searches. Resetting Append and the
		/// selection first puts the menu into its no-selection state.
		/// </summary>
		private void InitGrid()
		{
			System.Windows.Forms.DataGridViewCellStyle oCellStyle;
			Append = false;
			NegozioSelected = null;
			dgvNegozi.ClearSelection();
			dgvNegozi.Rows.Clear();
			dgvNegozi.Columns.Clear();
			

			#region "Codice Negozio"
			System.Windows.Forms.DataGridViewTextBoxColumn dgcCodiceNegozio0 = new System.Windows.Forms.DataGridViewTextBoxColumn();
			dgcCodiceNegozio0.DataPropertyName = "IDNEGOZIO";
			dgcCodiceNegozio0.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells;
			dgcCodiceNegozio0.Visible = true;
			dgcCodiceNegozio0.HeaderText = "Cod.";
			oCellStyle = new System.Windows.Forms.DataGridViewCellStyle();
			oCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
			dgcCodiceNegozio0.HeaderCell.Style = oCellStyle;
			dgvNegozi.Columns.Add(dgcCodiceNegozio0);
			#endregion

			#region "Descrizione Negozio"
			System.Windows.Forms.DataGridViewTextBoxColumn dgcDescrNegozio0 = new System.Windows.Forms.DataGridViewTextBoxColumn();
			dgcDescrNegozio0.DataPropertyName = "DESCRIZIONE";
			dgcDescrNegozio0.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
			dgcDescrNegozio0.Visible = true;
			dgcDescrNegozio0.HeaderText = "Descrizione";
			oCellStyle = new System.Windows.Forms.DataGridViewCellStyle();
			oCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
			dgcDescrNegozio0.HeaderCell.Style = oCellStyle;
			dgvNegozi.Columns.Add(dgcDescrNegozio0);
			#endregion

			#region "TNS_NAME"
			System.Windows.Forms.DataGridViewTextBoxColumn dgcTnsName = new System.Windows.Forms.DataGridViewTextBoxColumn();
			dgcTnsName.DataPropertyName = "TNS_NAME";
			dgcTnsName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells;
			dgcTnsName.Visible = true;
			dgcTnsName.HeaderText = "Tns Name Negozio";
			oCellStyle = new System.Windows.Forms.DataGridViewCellStyle();
			oCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
			dgcTnsName.HeaderCell.Style = oCellStyle;
			dgvNegozi.Columns.Add(dgcTnsName);
			#endregion
			
			#region "Abilitato"
			// The "CHECK" tag tells GetNewRow to build a checkbox cell for this column instead of
			// a text cell.
			System.Windows.Forms.DataGridViewCheckBoxColumn dgcAttivo = new System.Windows.Forms.DataGridViewCheckBoxColumn();
			dgcAttivo.DataPropertyName = "ENABLED";
			dgcAttivo.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells;
			dgcAttivo.Tag = "CHECK";
			dgcAttivo.Visible = true;
			dgcAttivo.HeaderText = "Abilitato";
			oCellStyle = new System.Windows.Forms.DataGridViewCellStyle();
			oCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
			dgcAttivo.HeaderCell.Style = oCellStyle;
			dgvNegozi.Columns.Add(dgcAttivo);
			#endregion
		}

		/// <summary>
		/// Walks the grid's columns in order and reads the field named by each DataPropertyName
		/// from the current record, so cell order matches column order. A CHECK cell is ticked only
		/// when the field's text is exactly "1"; for example, 0 gives an empty box. Every other
		/// field is stored as its string form.
		/// </summary>
		private System.Windows.Forms.DataGridViewRow GetNewRow(IRecordSet oRS)
		{
			System.Windows.Forms.DataGridViewRow oRow = new System.Windows.Forms.DataGridViewRow();
			oRow.Height = dgvNegozi.RowTemplate.Height;
			foreach (System.Windows.Forms.DataGridViewColumn oCol in dgvNegozi.Columns)
			{
				if (oCol.Tag != null && oCol.Tag.ToString().Trim().ToUpper() == "CHECK")
				{
					System.Windows.Forms.DataGridViewCheckBoxCell chkCell = new System.Windows.Forms.DataGridViewCheckBoxCell();
					chkCell.Value = oRS.Fields(oCol.DataPropertyName).Value.ToString() == "1";
					oRow.Cells.Add(chkCell);
				}
				else
				{
					System.Windows.Forms.DataGridViewTextBoxCell txtCell = new System.Windows.Forms.DataGridViewTextBoxCell();
					txtCell.Value = oRS.Fields(oCol.DataPropertyName).Value.ToString();
					oRow.Cells.Add(txtCell);
				}
			}
			return oRow;
		}

		/// <summary>
		/// Adds one row per B_NEGOZI record in IDNEGOZIO order until EOF. An exception ends the
		/// load, keeping the rows already added and showing no message.
		/// </summary>
		private void LoadGrid()
		{
			InitGrid();
			try
			{
				string strSql = "select * from B_NEGOZI order by IDNEGOZIO";
				IRecordSet oRs = (IRecordSet) Connection.ExecuteQuery(strSql);
				while(!oRs.EOF)
				{
					dgvNegozi.Rows.Add(GetNewRow(oRs));
					oRs.MoveNext();
				}
				oRs.Close();
				// Leaves the grid with no row selected, so the form starts in the no-selection
				// state.
				dgvNegozi.ClearSelection();
			}
			catch
			{
			}
		}

		public void dgvNegozi_SelectionChanged(System.Object sender, System.EventArgs e)
		{
			SelezioneRiga();
		}

		/// <summary>
		/// Uses only the first selected row, since selection is by full row. The store is built
		/// from the code, description and TNS name cells. An empty selection clears both the
		/// selection and append mode.
		/// </summary>
		private void SelezioneRiga()
		{
			if (dgvNegozi.SelectedRows.Count > 0)
			{
				System.Windows.Forms.DataGridViewRow oRow = dgvNegozi.SelectedRows[0];
				// int.Parse needs the code cell to hold an integer string; GetNewRow stores every
				// text cell as a string.
				NegozioSelected = new clsNegozio(int.Parse(oRow.Cells[GetColumnIndexByProperty("IDNEGOZIO")].Value.ToString()), oRow.Cells[GetColumnIndexByProperty("DESCRIZIONE")].Value.ToString(), oRow.Cells[GetColumnIndexByProperty("TNS_NAME")].Value.ToString());
			}
			else
			{
				NegozioSelected = null;
				Append = false;
			}
		}

		/// <summary>
		/// Returns the Index of the first column whose DataPropertyName equals Property, or -1 when
		/// none matches.
		/// </summary>
		private int GetColumnIndexByProperty(string Property)
		{
			int iRet = -1;
			foreach (System.Windows.Forms.DataGridViewTextBoxColumn oCol in dgvNegozi.Columns)
			{
				if (oCol.DataPropertyName == Property)
				{
					iRet = oCol.Index;
					break;
				}
			}
			return iRet;
		}

		/// <summary>
		/// Sets one of four states: edit mode while appending, edit mode with a store selected,
		/// edit mode with nothing selected, and selection mode.
		/// </summary>
		private void EnableMenu()
		{
			if (lEnableEdit)
			{ //Abilitata modifica
				if (lAppend)
				{ //Aggiunta
					btnADD.Enabled = false;
					btnDEL.Enabled = true;
					btnSAV.Enabled = true;
					btnEXIT.Enabled = true;
					txtCodice.Text = "";
					txtDescr.Text = "";
					txtTnsName.Text = "";
					// The code is never typed by the user. btnSAV_Click uses 0 for a new store and
					// the shown code for an existing one.
					txtCodice.Enabled = false;
					txtDescr.Enabled = true;
					txtTnsName.Enabled = true;
					pnlEdit.Enabled = true;
					// Focus raises txtDescr_GotFocus, which selects the whole description.
					txtDescr.Focus();
				}
				else
				{ //Nn aggiunta
					if (oNegozioSelected != null)
					{ //Item selezionato
						btnADD.Enabled = true;
						btnDEL.Enabled = true;
						btnSAV.Enabled = true;
						btnEXIT.Enabled = true;
						txtCodice.Text = oNegozioSelected.IdNegozio.ToString();
						txtDescr.Text = oNegozioSelected.Descrizione;
						txtTnsName.Text = oNegozioSelected.TnsName;
						txtCodice.Enabled = false;
						txtDescr.Enabled = true;
						txtTnsName.Enabled = true;
						btnConNegozio.Enabled = true;
						pnlEdit.Enabled = true;
						// As in append mode, focus selects the description so typing replaces it.
						txtDescr.Focus();
					}
					else
					{ //Nessun item selezionato
						btnADD.Enabled = true;
						btnDEL.Enabled = false;
						btnSAV.Enabled = false;
						btnEXIT.Enabled = true;
						txtCodice.Text = "";
						txtDescr.Text = "";
						txtTnsName.Text = "";
						txtCodice.Enabled = false;
						txtDescr.Enabled = false;
						txtTnsName.Enabled = false;
						btnConNegozio.Enabled = false;
						pnlEdit.Enabled = false;
					}
				}
			}
			else
			{ //Disabilitata modifica
				btnADD.Enabled = false;
				btnDEL.Enabled = false;
				// In selection mode Conferma is the pick button, so it works only with a row
				// selected.
				btnSAV.Enabled = NegozioSelected != null;
				btnEXIT.Enabled = true;
				txtCodice.Enabled = false;
				txtDescr.Enabled = false;
				txtTnsName.Enabled = false;
				btnConNegozio.Enabled = false;
				pnlEdit.Enabled = false;
			}
		}

		/// <summary>
		/// In edit mode, builds a clsNegozio from the text boxes only when CheckEdit passes.
		/// Enabled is always true, and after Save, LoadGrid resets the selection and append mode.
		/// In selection mode, setting DialogResult ends a modal display of the form.
		/// </summary>
		private void btnSAV_Click(object sender, System.EventArgs e)
		{
			if (lEnableEdit)
			{ //Monitor di gestione
				if (CheckEdit())
				{
					clsNegozio oItem = new clsNegozio();
					// A new store gets IdNegozio 0; an existing one takes the code shown in
					// txtCodice.
					if (Append)
						oItem.IdNegozio = 0;
					else
						oItem.IdNegozio = int.Parse(txtCodice.Text);
					oItem.Descrizione = txtDescr.Text;
					oItem.TnsName = txtTnsName.Text;
					oItem.Enabled = true;
					clsNegozio.Save(Connection, oItem);
					LoadGrid();
				}
			}
			else
			{ //Monitor di selezione
				if (NegozioSelected != null)
					this.DialogResult = System.Windows.Forms.DialogResult.OK;
				else
					this.DialogResult = System.Windows.Forms.DialogResult.Abort;
			}
		}

		/// <summary>
		/// In selection mode the Append setter ignores this and stays false.
		/// </summary>
		private void btnADD_Click(object sender, System.EventArgs e)
		{
			Append = true;
		}

		private void btnDEL_Click(object sender, System.EventArgs e)
		{
			EliminaNegozio();
		}

		/// <summary>
		/// Setting DialogResult ends a modal display. An MDI child is shown modelessly, so it is
		/// closed and disposed explicitly.
		/// </summary>
		private void btnEXIT_Click(object sender, System.EventArgs e)
		{
			this.DialogResult = System.Windows.Forms.DialogResult.Abort;
			if (this.IsMdiChild)
			{
				this.Close();
				this.Dispose();
			}
		}

		/// <summary>
		/// Wired in the constructor; typing then replaces the whole description on entry.
		/// </summary>
		private void txtDescr_GotFocus(object sender, System.EventArgs e)
		{
			txtDescr.SelectAll();
		}
		#endregion

		#region "CheckEditStati"
		/// <summary>
		/// Checks run in order: the description must not be blank, then no other row may have the
		/// same description. When appending, any matching row fails. When editing, rows with the
		/// current code are excluded; for example, store 3 saved unchanged as "Centro" passes, but
		/// fails if store 4 is also "Centro". Single quotes are doubled to fit the SQL literals.
		/// </summary>
		private bool CheckEdit()
		{
			bool lRet = false;

			lRet = txtDescr.Text.Trim() != "";
			if (!lRet)
			{
				frmMessage.ShowDialog("Indicare la Descrizione del Negozio.", "Errore", System.Windows.Forms.MessageBoxButtons.OK);
				txtDescr.Focus();
			}

			if (lRet)
			{
				string sSql = "";
				if (lAppend)
				{
					sSql = "select * from B_NEGOZI where DESCRIZIONE = '" + txtDescr.Text.Replace("'", "''") + "'";
					IRecordSet oRs = (IRecordSet)Connection.ExecuteQuery(sSql);
					lRet = oRs.EOF;
					oRs.Close();
					if (!lRet)
					{
						frmMessage.ShowDialog("Descrizione Negozio Duplicata.", "Errore", System.Windows.Forms.MessageBoxButtons.OK);
						txtCodice.Focus();
					}
				}
				else
				{
					sSql = "select * from B_NEGOZI where DESCRIZIONE = '" + txtDescr.Text.Replace("'", "''") + "' and IDNEGOZIO <> '" + txtCodice.Text.Replace("'", "''") + "'";
					IRecordSet oRs = (IRecordSet)Connection.ExecuteQuery(sSql);
					lRet = oRs.EOF;
					oRs.Close();
					if (!lRet)
					{
						frmMessage.ShowDialog("Descrizione Negozio Duplicata.", "Errore", System.Windows.Forms.MessageBoxButtons.OK);
						txtCodice.Focus();
					}
				}
			}
			return lRet;
		}

		/// <summary>
		/// In append mode Elimina only discards the new store by reloading the grid. Otherwise it
		/// asks clsNegozio.CanDelete, then asks the user to confirm, then deletes and reloads.
		/// EnableMenu disables Elimina when nothing is selected, so NegozioSelected is set on this
		/// path.
		/// </summary>
		private void EliminaNegozio()
		{
			if (Append)
				LoadGrid();
			else
			{
				if (clsNegozio.CanDelete(Connection, NegozioSelected.IdNegozio))
				{
					if(frmMessage.ShowDialog("Eliminare il Negozio selezionato ?", "Elimina Negozio",System.Windows.Forms.MessageBoxButtons.YesNo,System.Windows.Forms.MessageBoxIcon.Question) == System.Windows.Forms.DialogResult.Yes)
					{
						clsNegozio.Delete(Connection, NegozioSelected.IdNegozio);
						LoadGrid();
					}
				}
				else
				{
					frmMessage.ShowDialog("Impossibile eliminare il Negozio.", "Elimina Negozio",System.Windows.Forms.MessageBoxButtons.OK);
				}
			}
		}
		#endregion

		#region "Designer"
		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		private void InitializeComponent()
		{
			System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmNegozi));
			this.dgvNegozi = new System.Windows.Forms.DataGridView();
			this.pnlEdit = new System.Windows.Forms.Panel();
			this.btnConNegozio = new System.Windows.Forms.Button();
			this.txtTnsName = new System.Windows.Forms.TextBox();
			this.lblTnsNegozio = new System.Windows.Forms.Label();
			this.txtDescr = new System.Windows.Forms.TextBox();
			this.lblDescr = new System.Windows.Forms.Label();
			this.txtCodice = new System.Windows.Forms.TextBox();
			this.lblCodice = new System.Windows.Forms.Label();
			this.pnlMenuTop = new System.Windows.Forms.Panel();
			this.btnSAV = new System.Windows.Forms.Button();
			this.btnDEL = new System.Windows.Forms.Button();
			this.btnADD = new System.Windows.Forms.Button();
			this.btnEXIT = new System.Windows.Forms.Button();
			this.pictureBox1 = new System.Windows.Forms.PictureBox();
			((System.ComponentModel.ISupportInitialize)(this.dgvNegozi)).BeginInit();
			this.pnlEdit.SuspendLayout();
			this.pnlMenuTop.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
			this.SuspendLayout();
			// 
			// dgvNegozi
			// 
			this.dgvNegozi.AllowUserToAddRows = false;
			this.dgvNegozi.AllowUserToDeleteRows = false;
			this.dgvNegozi.AllowUserToResizeColumns = false;
			this.dgvNegozi.AllowUserToResizeRows = false;
			dataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(224)))), ((int)(((byte)(224)))));
			dataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black;
			this.dgvNegozi.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle1;
			this.dgvNegozi.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
			this.dgvNegozi.Dock = System.Windows.Forms.DockStyle.Fill;
			this.dgvNegozi.Location = new System.Drawing.Point(0, 127);
			this.dgvNegozi.Name = "dgvNegozi";
			this.dgvNegozi.RowHeadersVisible = false;
			this.dgvNegozi.RowTemplate.Height = 44;
			this.dgvNegozi.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
			this.dgvNegozi.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
			this.dgvNegozi.Size = new System.Drawing.Size(551, 230);
			this.dgvNegozi.TabIndex = 5;
			// 
			// pnlEdit
			// 
			this.pnlEdit.Controls.Add(this.btnConNegozio);
			this.pnlEdit.Controls.Add(this.txtTnsName);
			this.pnlEdit.Controls.Add(this.lblTnsNegozio);
			this.pnlEdit.Controls.Add(this.txtDescr);
			this.pnlEdit.Controls.Add(this.lblDescr);
			this.pnlEdit.Controls.Add(this.txtCodice);
			this.pnlEdit.Controls.Add(this.lblCodice);
			this.pnlEdit.Dock = System.Windows.Forms.DockStyle.Top;
			this.pnlEdit.Enabled = false;
			this.pnlEdit.Location = new System.Drawing.Point(0, 74);
			this.pnlEdit.Name = "pnlEdit";
			this.pnlEdit.Size = new System.Drawing.Size(551, 53);
			this.pnlEdit.TabIndex = 4;
			// 
			// btnConNegozio
			// 
			this.btnConNegozio.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.btnConNegozio.Location = new System.Drawing.Point(468, 6);
			this.btnConNegozio.Name = "btnConNegozio";
			this.btnConNegozio.Size = new System.Drawing.Size(80, 38);
			this.btnConNegozio.TabIndex = 6;
			this.btnConNegozio.Text = "Configura...";
			this.btnConNegozio.UseVisualStyleBackColor = true;
			this.btnConNegozio.Click += new System.EventHandler(this.btnConNegozio_Click);
			// 
			// txtTnsName
			// 
			this.txtTnsName.Location = new System.Drawing.Point(315, 21);
			this.txtTnsName.MaxLength = 30;
			this.txtTnsName.Name = "txtTnsName";
			this.txtTnsName.Size = new System.Drawing.Size(147, 23);
			this.txtTnsName.TabIndex = 5;
			this.txtTnsName.TextChanged += new System.EventHandler(this.txtTnsName_TextChanged);
			// 
			// lblTnsNegozio
			// 
			this.lblTnsNegozio.AutoSize = true;
			this.lblTnsNegozio.Location = new System.Drawing.Point(313, 3);
			this.lblTnsNegozio.Name = "lblTnsNegozio";
			this.lblTnsNegozio.Size = new System.Drawing.Size(123, 16);
			this.lblTnsNegozio.TabIndex = 4;
			this.lblTnsNegozio.Text = "Tns Name Negozio";
			// 
			// txtDescr
			// 
			this.txtDescr.Location = new System.Drawing.Point(65, 22);
			this.txtDescr.MaxLength = 30;
			this.txtDescr.Name = "txtDescr";
			this.txtDescr.Size = new System.Drawing.Size(244, 23);
			this.txtDescr.TabIndex = 3;
			// 
			// lblDescr
			// 
			this.lblDescr.AutoSize = true;
			this.lblDescr.Location = new System.Drawing.Point(65, 3);
			this.lblDescr.Name = "lblDescr";
			this.lblDescr.Size = new System.Drawing.Size(82, 16);
			this.lblDescr.TabIndex = 2;
			this.lblDescr.Text = "Descrizione";
			// 
			// txtCodice
			// 
			this.txtCodice.Location = new System.Drawing.Point(12, 22);
			this.txtCodice.MaxLength = 2;
			this.txtCodice.Name = "txtCodice";
			this.txtCodice.Size = new System.Drawing.Size(47, 23);
			this.txtCodice.TabIndex = 1;
			// 
			// lblCodice
			// 
			this.lblCodice.AutoSize = true;
			this.lblCodice.Location = new System.Drawing.Point(9, 3);
			this.lblCodice.Name = "lblCodice";
			this.lblCodice.Size = new System.Drawing.Size(50, 16);
			this.lblCodice.TabIndex = 0;
			this.lblCodice.Text = "Codice";
			// 
			// pnlMenuTop
			// 
			this.pnlMenuTop.Controls.Add(this.btnSAV);
			this.pnlMenuTop.Controls.Add(this.btnDEL);
			this.pnlMenuTop.Controls.Add(this.btnADD);
			this.pnlMenuTop.Controls.Add(this.btnEXIT);
			this.pnlMenuTop.Controls.Add(this.pictureBox1);
			this.pnlMenuTop.Dock = System.Windows.Forms.DockStyle.Top;
			this.pnlMenuTop.Location = new System.Drawing.Point(0, 0);
			this.pnlMenuTop.Name = "pnlMenuTop";
			this.pnlMenuTop.Padding = new System.Windows.Forms.Padding(2);
			this.pnlMenuTop.Size = new System.Drawing.Size(551, 74);
			this.pnlMenuTop.TabIndex = 3;
			// 
			// btnSAV
			// 
			this.btnSAV.Dock = System.Windows.Forms.DockStyle.Fill;
			this.btnSAV.Enabled = false;
			this.btnSAV.Image = ((System.Drawing.Image)(resources.GetObject("btnSAV.Image")));
			this.btnSAV.ImageAlign = System.Drawing.ContentAlignment.TopCenter;
			this.btnSAV.Location = new System.Drawing.Point(436, 2);
			this.btnSAV.Name = "btnSAV";
			this.btnSAV.Size = new System.Drawing.Size(113, 70);
			this.btnSAV.TabIndex = 2;
			this.btnSAV.Text = "Conferma";
			this.btnSAV.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
			this.btnSAV.UseVisualStyleBackColor = true;
			this.btnSAV.Click += new System.EventHandler(this.btnSAV_Click);
			// 
			// btnDEL
			// 
			this.btnDEL.Dock = System.Windows.Forms.DockStyle.Left;
			this.btnDEL.Enabled = false;
			this.btnDEL.Image = ((System.Drawing.Image)(resources.GetObject("btnDEL.Image")));
			this.btnDEL.ImageAlign = System.Drawing.ContentAlignment.TopCenter;
			this.btnDEL.Location = new System.Drawing.Point(323, 2);
			this.btnDEL.Name = "btnDEL";
			this.btnDEL.Size = new System.Drawing.Size(113, 70);
			this.btnDEL.TabIndex = 1;
			this.btnDEL.Text = "Elimina";
			this.btnDEL.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
			this.btnDEL.UseVisualStyleBackColor = true;
			this.btnDEL.Click += new System.EventHandler(this.btnDEL_Click);
			// 
			// btnADD
			// 
			this.btnADD.Dock = System.Windows.Forms.DockStyle.Left;
			this.btnADD.Image = ((System.Drawing.Image)(resources.GetObject("btnADD.Image")));
			this.btnADD.ImageAlign = System.Drawing.ContentAlignment.TopCenter;
			this.btnADD.Location = new System.Drawing.Point(210, 2);
			this.btnADD.Name = "btnADD";
			this.btnADD.Size = new System.Drawing.Size(113, 70);
			this.btnADD.TabIndex = 0;
			this.btnADD.Text = "Nuovo";
			this.btnADD.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
			this.btnADD.UseVisualStyleBackColor = true;
			this.btnADD.Click += new System.EventHandler(this.btnADD_Click);
			// 
			// btnEXIT
			// 
			this.btnEXIT.Dock = System.Windows.Forms.DockStyle.Left;
			this.btnEXIT.Image = ((System.Drawing.Image)(resources.GetObject("btnEXIT.Image")));
			this.btnEXIT.ImageAlign = System.Drawing.ContentAlignment.TopCenter;
			this.btnEXIT.Location = new System.Drawing.Point(100, 2);
			this.btnEXIT.Name = "btnEXIT";
			this.btnEXIT.Size = new System.Drawing.Size(110, 70);
			this.btnEXIT.TabIndex = 3;
			this.btnEXIT.Text = "Chiudi";
			this.btnEXIT.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
			this.btnEXIT.UseVisualStyleBackColor = true;
			this.btnEXIT.Click += new System.EventHandler(this.btnEXIT_Click);
			// 
			// pictureBox1
			// 
			this.pictureBox1.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("pictureBox1.BackgroundImage")));
			this.pictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom;
			this.pictureBox1.Dock = System.Windows.Forms.DockStyle.Left;
			this.pictureBox1.Location = new System.Drawing.Point(2, 2);
			this.pictureBox1.Name = "pictureBox1";
			this.pictureBox1.Size = new System.Drawing.Size(98, 70);
			this.pictureBox1.TabIndex = 4;
			this.pictureBox1.TabStop = false;
			// 
			// frmNegozi
			// 
			this.ClientSize = new System.Drawing.Size(551, 357);
			this.ControlBox = false;
			this.Controls.Add(this.dgvNegozi);
			this.Controls.Add(this.pnlEdit);
			this.Controls.Add(this.pnlMenuTop);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.Name = "frmNegozi";
			this.Text = "Negozi";
			((System.ComponentModel.ISupportInitialize)(this.dgvNegozi)).EndInit();
			this.pnlEdit.ResumeLayout(false);
			this.pnlEdit.PerformLayout();
			this.pnlMenuTop.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
			this.ResumeLayout(false);

		}
		#endregion

		/// <summary>
		/// Configura works only when the TNS box is editable and both the TNS name and the code are
		/// filled, because the click handler connects by that name and writes that code into the
		/// store.
		/// </summary>
		private void txtTnsName_TextChanged(object sender, System.EventArgs e)
		{
			btnConNegozio.Enabled = txtTnsName.Enabled && txtTnsName.Text.Trim() != "" && txtCodice.Text.Trim() != "";
		}

		/// <summary>
		/// Runs checks on the store's database in order: connect as the first user, check its id
		/// record, optionally check the second user, create or extend TIPOBIGL_BORSELLINO, then
		/// open the ticket type form and save its result. Any failed step skips the rest, and the
		/// store connection is closed at the end.
		/// </summary>
		private void btnConNegozio_Click(object sender, System.EventArgs e)
		{
			bool lContinue = false;
			// A null connection and one that is not Open both count as a failed connection.
			IConnection Con = clsConnector.GetConnectionExternal("cinema", "cinema", txtTnsName.Text.Trim());
			if (Con != null && Con.State == System.Data.ConnectionState.Open)
				lContinue = true;
			if (lContinue)
			{
				// The first user's id record must be in place, or accepted by the user, before
				// anything else runs.
				lContinue = CheckTableOnNegozio(Con, "Utente CINEMA");
				if (lContinue)
				{
					bool lEvolutionAbilitato = false;
					string sSql = "select * from PARAMETRI_CASSA where PROPERTY_NAME = 'EVOLUTION_ENABLED' and PROPERTY_VALUE = 'ABILITATO'"; 
					IRecordSet oRs = (IRecordSet) Con.ExecuteQuery(sSql);
					// Any matching parameter row means the second user must be checked too.
					lEvolutionAbilitato = !oRs.EOF;
					oRs.Close();
					if (lEvolutionAbilitato)
					{
						// Opened with the same TNS name; it is closed right after its check.
						IConnection ConEv = clsConnector.GetConnectionExternal("evolution", "evolution", txtTnsName.Text.Trim());
						if (ConEv != null)
						{
							if (ConEv.State == System.Data.ConnectionState.Open)
							{
								lContinue = CheckTableOnNegozio(ConEv, "Utente EVOLUTION");
								ConEv.Close();
							}
						}
						else
						{
							frmMessage.ShowDialog("Impossibile stabilire la connesione al negozio sull'utente EVOLUTION.", "Errore di connessione al negozio");
						}
					}
					//per cui aggiungo la tabella nel database
					sSql = "select TABLE_NAME from USER_TABLES where TABLE_NAME = 'TIPOBIGL_BORSELLINO'";
					// USER_TABLES lists tables owned by the connected user. When the table is
					// missing it is created with all four SERVIZI columns at default 0.
					IRecordSet Rs = (IRecordSet) Con.ExecuteQuery(sSql);
					if(Rs.EOF)
					{
						sSql = "create table TIPOBIGL_BORSELLINO (IDTIPOBIGL number not null, SERVIZI_V number default 0 not null, SERVIZI_P number default 0 not null, SERVIZI_K number default 0 not null, SERVIZI_I number default 0 not null)";
						Con.ExecuteNonQuery(sSql, false);

					}
					Rs.Close();
					//Controllo lesistenza di tutti i campi della tabella e in caso di mancanza li aggiungo
					//Controllo il campo SERVIZI_V
					sSql = "select COLUMN_NAME from USER_TAB_COLUMNS where TABLE_NAME = 'TIPOBIGL_BORSELLINO' and COLUMN_NAME = 'SERVIZI_V'";
					// Each of the four column checks adds its column only when a table exists
					// without it. The default 0 also fills existing rows.
					IRecordSet RsV = (IRecordSet) Con.ExecuteQuery(sSql);
					if(RsV.EOF)
					{
						sSql = "alter table TIPOBIGL_BORSELLINO add (SERVIZI_V number default 0 not null)";
						Con.ExecuteNonQuery(sSql, false);

					}
					RsV.Close();
					//Controllo il campo SERVIZI_P
					sSql = "select COLUMN_NAME from USER_TAB_COLUMNS where TABLE_NAME = 'TIPOBIGL_BORSELLINO' and COLUMN_NAME = 'SERVIZI_P'";
					IRecordSet RsP = (IRecordSet) Con.ExecuteQuery(sSql);
					if(RsP.EOF)
					{
						sSql = "alter table TIPOBIGL_BORSELLINO add (SERVIZI_P number default 0 not null)";
						Con.ExecuteNonQuery(sSql, false);

					}
					RsP.Close();
					//Controllo il campo SERVIZI_K
					sSql = "select COLUMN_NAME from USER_TAB_COLUMNS where TABLE_NAME = 'TIPOBIGL_BORSELLINO' and COLUMN_NAME = 'SERVIZI_K'";
					IRecordSet RsK = (IRecordSet) Con.ExecuteQuery(sSql);
					if(RsK.EOF)
					{
						sSql = "alter table TIPOBIGL_BORSELLINO add (SERVIZI_K number default 0 not null)";
						Con.ExecuteNonQuery(sSql, false);

					}
					RsK.Close();
					//Controllo il campo SERVIZI_I
					sSql = "select COLUMN_NAME from USER_TAB_COLUMNS where TABLE_NAME = 'TIPOBIGL_BORSELLINO' and COLUMN_NAME = 'SERVIZI_I'";
					IRecordSet RsI = (IRecordSet) Con.ExecuteQuery(sSql);
					if(RsI.EOF)
					{
						sSql = "alter table TIPOBIGL_BORSELLINO add (SERVIZI_I number default 0 not null)";
						Con.ExecuteNonQuery(sSql, false);

					}
					RsI.Close();
					//In ogni caso a fine giro qui la tabella dovrebbe esistere per cui se non esiste non faccio nulla
					//Se esiste apro il monitor di configurazione dei tipi bigl
					sSql = "select TABLE_NAME from USER_TABLES where TABLE_NAME = 'TIPOBIGL_BORSELLINO'";
					// The ticket type form opens only when the table exists after the steps above.
					IRecordSet rsCheck = (IRecordSet) Con.ExecuteQuery(sSql);
					lContinue = !rsCheck.EOF;
					rsCheck.Close();
					if (lContinue)
					{
						// The form works on the store connection. Its TipiBiglietto list is read
						// only when it closes with OK.
						Borsellino.frmTipiBigliettoBorsellino oFrmTipiBigl = new Borsellino.frmTipiBigliettoBorsellino(Con);
						if (oFrmTipiBigl.ShowDialog() == System.Windows.Forms.DialogResult.OK)
						{
							System.Collections.SortedList olstTipiBigl = oFrmTipiBigl.TipiBiglietto;
							#region "Salvataggio Configurazione"
							// Replaces the whole configuration: deletes every row, then inserts
							// one row per list entry with bound parameters. An exception calls
							// RollBack instead of EndTransaction.
							Con.BeginTransaction();
							try
							{
								sSql = "delete from TIPOBIGL_BORSELLINO";
								Con.ExecuteNonQuery(sSql, false);
								foreach (System.Collections.DictionaryEntry oItem in olstTipiBigl)
								{
									Borsellino.clsItemTipoBiglietto oTipoBigl = (Borsellino.clsItemTipoBiglietto) oItem.Value;
									sSql = "insert into TIPOBIGL_BORSELLINO (IDTIPOBIGL, SERVIZI_V, SERVIZI_P, SERVIZI_K, SERVIZI_I) values (:pIDTIPOBIGL, :pSERVIZI_V, :pSERVIZI_P, :pSERVIZI_K, :pSERVIZI_I)";
									clsParameters oPars = new clsParameters();
									oPars.Add(":pIDTIPOBIGL", oTipoBigl.IdTipoBigl);
									oPars.Add(":pSERVIZI_V", oTipoBigl.ServiziV);
									oPars.Add(":pSERVIZI_P", oTipoBigl.ServiziP);
									oPars.Add(":pSERVIZI_K", oTipoBigl.ServiziK);
									oPars.Add(":pSERVIZI_I", oTipoBigl.ServiziI);
									Con.ExecuteNonQuery(sSql, oPars, false);
								}
								Con.EndTransaction();
							}
							catch
							{
								Con.RollBack();
							}
							#endregion
						}
						oFrmTipiBigl.Close();
						oFrmTipiBigl.Dispose();
					}
				}
			}
			else
			{
				frmMessage.ShowDialog("Impossibile stabilire la connesione al negozio sull'utente CINEMA.", "Errore di connessione al negozio");
			}
			// Closes the store connection on every path where it was opened.
			if (Con != null && Con.State == System.Data.ConnectionState.Open)
				Con.Close();
		}

		/// <summary>
		/// Makes sure B_IDMIO_NEGOZIO exists on the given store user and holds the code in
		/// txtCodice, asking the user before each create, insert or update. Returns false when the
		/// user declines to create the table or to insert the record, and true otherwise. For
		/// example, if the store holds 5 and txtCodice shows 7, the user is asked to update;
		/// answering No leaves 5 and still returns true.
		/// </summary>
		private bool CheckTableOnNegozio(IConnection oCon, string DescrizioneUtente)
		{
			bool lRet = false;
			bool lEsisteRecordConfigurazione = false;
			bool lNegozioUguale = false;
			string sSql = "";
			IRecordSet Rs = null;

			sSql = "select TABLE_NAME from USER_TABLES where TABLE_NAME = 'B_IDMIO_NEGOZIO'";
			Rs = (IRecordSet)oCon.ExecuteQuery(sSql);
			bool lEsisteBIDMIONEGOZIO = !Rs.EOF;
			Rs.Close();
			if (lEsisteBIDMIONEGOZIO)
			{
				sSql = "select IDNEGOZIO from B_IDMIO_NEGOZIO";
				Rs = (IRecordSet)oCon.ExecuteQuery(sSql);
				lEsisteRecordConfigurazione = !Rs.EOF;
				if (lEsisteRecordConfigurazione)
				{
					// Compared as text against the trimmed code box; a null stored id counts as
					// different.
					lNegozioUguale = !Rs.Fields("idnegozio").IsNull && txtCodice.Text.Trim() == Rs.Fields("idnegozio").Value.ToString();
				}
				Rs.Close();
			}
			if (!lEsisteBIDMIONEGOZIO)
			{ //Pongo la domanda di creazione tabella
				if (frmMessage.ShowDialog("Il negozio in locale su " + DescrizioneUtente + " non ha le tabelle per lavorare con il borsellino. Crearle ?", "Borsellino", System.Windows.Forms.MessageBoxButtons.YesNo) == System.Windows.Forms.DialogResult.Yes)
				{
					sSql = "create table B_IDMIO_NEGOZIO (IDNEGOZIO NUMBER)";
					// A new table has no record, so lEsisteRecordConfigurazione stays false and
					// the insert question follows.
					oCon.ExecuteNonQuery(sSql, false);
				}
				else
					return false;
			}
			// Reached only when the table exists or has just been created. With no record, lRet
			// is true only when the user accepts the insert.
			if (!lEsisteRecordConfigurazione)
			{
				if (frmMessage.ShowDialog("Il negozio in locale su " + DescrizioneUtente + " non ha la configurazione del borsellino. Inserirla ?", "Borsellino", System.Windows.Forms.MessageBoxButtons.YesNo) == System.Windows.Forms.DialogResult.Yes)
				{
					lRet = true;
					sSql = "insert into B_IDMIO_NEGOZIO (IDNEGOZIO) values (:pIDNEGOZIO)";
					clsParameters oPars = new clsParameters();
					oPars.Add(":pIDNEGOZIO", txtCodice.Text.Trim());
					oCon.ExecuteNonQuery(sSql, oPars, false);
					// A commit statement is issued right after the insert so the record is stored
					// before returning.
					oCon.ExecuteNonQuery("commit", false);
				}
			}
			else
			{
				if (!lNegozioUguale)
				{ //Modifico
					if (frmMessage.ShowDialog("Il negozio in locale su " + DescrizioneUtente + " ha una configurazione differente. Modificarla ?", "Borsellino", System.Windows.Forms.MessageBoxButtons.YesNo) == System.Windows.Forms.DialogResult.Yes)
					{
						lRet = true;
						// There is no where clause, so every row in the table gets the new code.
						sSql = "update B_IDMIO_NEGOZIO set IDNEGOZIO = :pIDNEGOZIO";
						clsParameters oPars = new clsParameters();
						oPars.Add(":pIDNEGOZIO", txtCodice.Text.Trim());
						oCon.ExecuteNonQuery(sSql, oPars, false);
						oCon.ExecuteNonQuery("commit", false);
					}
					else
					{ //Lascio pure differente...
						lRet = true;
					}
				}
				else
				{
					lRet = true;
				}
			}

			return lRet;
		}
	}
	#endregion
}
