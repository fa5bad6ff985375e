/*
 * Lets the user search cards by ticking fields in a checked list, each field supplying its own
 * range control. The search button turns every enabled range into a per-table SQL filter and
 * merges the tables into one UNION ALL query. That query runs on a worker thread, which sends each
 * row back to the UI thread through Invoke to be appended to the grid. The lSearching and
 * lStopSearch flags, polled by a timer, let the stop buttons end the load. Buttons on the selected
 * result row load a card and open the usage or balance dialogs, or hand the card back through
 * DialogResult.Abort and TesseraSelectedResult.
 */
using System;
using System.Data;
using System.Windows.Forms;
using System.Drawing;
using System.Collections;
using System.ComponentModel;
using System.Drawing.Drawing2D;

namespace Borsellino
{
	/// <summary>
	/// The form works in two states. pnlSearcher holds the criteria and pnlResult holds the grid,
	/// and only one of the two is visible at a time.
	/// </summary>
	public class frmTessere : Borsellino.frmBaseBorsellino
	{
		/// <summary>
		/// Decides which range control the TypeValue setter of clsItemPropertySearch creates, and
		/// whether Ricerca treats the field as a list or as a value range.
		/// </summary>
		enum DefTypeSearchValue {DateAndTime = 1,IntegerNumber = 2, DecimalNumber = 3, CheckList = 4, Testo = 5};
		/// <summary>
		/// One searchable field: a qualified column code in the form TABLE.COLUMN, the text shown
		/// in the checked list, and the range control that supplies Start and Stop for the SQL
		/// clause.
		/// </summary>
		private class clsItemPropertySearch 
		{
			/// <summary>
			/// Qualified column name. Ricerca splits it at the first dot to group conditions by
			/// table, and it is also substituted for the #campo# placeholder.
			/// </summary>
			private string cCode = "";
			private string cDesc = "";
			private DefTypeSearchValue nTypeValue = DefTypeSearchValue.IntegerNumber;
            /// <summary>
            /// Created by the TypeValue setter. It stays null until a type has been assigned.
            /// </summary>
            private IRangeRicerca oControlSearch = null;

            /// <summary>
            /// Row source for the CheckList control. It has to be assigned before TypeValue,
            /// because the setter passes it to usrRangeList at construction time.
            /// </summary>
            private DataTable Table = null;
			/// <summary>
			/// Follows the checked state in lstProperties. Ricerca only builds conditions for items
			/// whose Enabled is true.
			/// </summary>
			public bool Enabled = false;

			/// <summary>
			/// TypeValue is set before Descr so that the control already exists when the Descr
			/// setter copies the description into it.
			/// </summary>
			public clsItemPropertySearch(string Code, string Descr,DefTypeSearchValue TypeValue)
			{
				cCode = Code;
				this.TypeValue = TypeValue;
				this.Descr = Descr;
				this.Enabled = false;
			}
			/// <summary>
			/// The cast to usrRangeTesto is valid only because the TypeValue setter has just
			/// created that control for the Testo type. A length of 0 is passed through unchanged
			/// when the parameter is empty.
			/// </summary>
			public clsItemPropertySearch(string Code, string Descr,DefTypeSearchValue TypeValue,int MaxTextLength)
			{
				cCode = Code;
				this.TypeValue = TypeValue;
				if(this.TypeValue == DefTypeSearchValue.Testo)
					((usrRangeTesto)this.oControlSearch).SetTextMaxLength(MaxTextLength);
				this.Descr = Descr;
				this.Enabled = false;
			}
            /// <summary>
            /// Table is stored first so that the TypeValue setter can hand it to the usrRangeList
            /// it creates for CheckList.
            /// </summary>
            public clsItemPropertySearch(string Code, string Descr, DefTypeSearchValue TypeValue, DataTable Table)
			{
				cCode = Code;
                this.Table = Table;
				this.TypeValue = TypeValue;
				this.Descr = Descr;
				this.Enabled = false;
			}

			/// <summary>
			/// The checked list displays items through ToString, so the description is what the
			/// user sees.
			/// </summary>
			public override string ToString()
			{
				return this.cDesc;
			}

			public string Code
			{
				get{return cCode;}
			}
			public DefTypeSearchValue TypeValue
			{
				get{return this.nTypeValue;}
				// Each assignment replaces the control with a new instance, so any values entered
				// in the old control are discarded.
				set
				{
					nTypeValue = value;
					switch(this.nTypeValue)
					{
						case DefTypeSearchValue.DateAndTime:
							oControlSearch = new usrRangeDate();
							break;
						case DefTypeSearchValue.IntegerNumber:
							oControlSearch = new usrRangeNumber(false);
							break;
						case DefTypeSearchValue.DecimalNumber:
							oControlSearch = new usrRangeNumber(true);
							break;
						case DefTypeSearchValue.Testo:
							oControlSearch = new usrRangeTesto();
							break;
						case DefTypeSearchValue.CheckList:
							oControlSearch = new usrRangeList(Table);
							break;
						default:
							break;
					}
				}
			}
			public string Descr
			{
				get{return cDesc;}
				// Copies the text into the control as well, so the control's label matches the
				// list entry. If no control exists yet, only the field is updated.
				set
				{
					cDesc = value;
					if(oControlSearch != null)
						oControlSearch.Descrizione = value;
				}
			}

            public IRangeRicerca ControlSearch
			{
				get{return oControlSearch;}
			}
		}
		#region CONTROLLI E VARIABILI del FORM
		/// <summary>
		/// Shared with every query and with the clsTessera and child forms opened from the result
		/// buttons.
		/// </summary>
		private Priradex.Data.IConnection Connection = null;
		private IContainer components = null;
		private System.Windows.Forms.CheckedListBox lstProperties;
		private System.Windows.Forms.Panel pnlValues;
		private System.Windows.Forms.Panel pnlSearcher;
		private System.Windows.Forms.Panel pnlMenuSearch;
		private System.Windows.Forms.Button btnSearch;
		private System.Windows.Forms.Label lblTitolo;
		private System.Windows.Forms.RadioButton radioSearchOR;
		private System.Windows.Forms.RadioButton radioSearchAND;
		private System.Windows.Forms.Button btnClose;
		private System.Windows.Forms.Button btnresetRicerca;
		private System.Windows.Forms.DataGridView dgvTessere;
		private System.Windows.Forms.ProgressBar progLoader;
		private System.Windows.Forms.Panel pnlResult;
		private System.Windows.Forms.Panel pnlSearching;
		private System.Windows.Forms.Label lblSearchCriteria;
		private System.Windows.Forms.Panel panel1;
		private System.Windows.Forms.Button btnReset;
        private System.Windows.Forms.Label lblEmptySearch;
        private System.Windows.Forms.Button btnOperazioniTessera;
		private System.Windows.Forms.Panel panel2;
		private System.Windows.Forms.Button btnCloseFromSearch;
		private System.Windows.Forms.Panel pnlIntegrativoSearch;
		private System.Windows.Forms.Panel pnlAnd_OR;
		/// <summary>
		/// Set true by the worker thread when it starts and false in its finally block. btnSearch,
		/// the stop buttons and the timer all read it to know whether a load is in progress.
		/// </summary>
		private bool lSearching = false;
		/// <summary>
		/// Written by the UI thread and read by the worker on each row, so a stop request ends the
		/// read loop after the current row.
		/// </summary>
		private bool lStopSearch = false;
        private System.Threading.Thread ThreadSearch = null;
		private System.Windows.Forms.Timer timerStoppingSearch;
		/// <summary>
		/// The complete SQL built by Ricerca, which the worker thread reads when it starts.
		/// </summary>
		private string QuerySearch = "";
        /// <summary>
        /// Filled only by btnOperazioniTessera_Click just before the form closes with
        /// DialogResult.Abort.
        /// </summary>
        private clsTessera oTesseraSelectedResult = null;
        private Button btnUtilizziTessera;
        private Button btnAllutilizziTessera;
        private CheckBox chkOrdDesc;
		#endregion
        private Button btnChangeSaldo;
		#region COSTRUTTORE e DESTRUTTORE

        /// <summary>
        /// Connection must be stored before InitProperties, because that method reads a parameter
        /// and runs the shop queries through it.
        /// </summary>
        public frmTessere(Priradex.Data.IConnection Connection)
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
			
			this.Connection = Connection;
            
			this.InitProperties();

		}
		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}
		#endregion

		#region INIZIALIZZAZIONE SELETTORI e SCELTA dal MENU
		/// <summary>
		/// Rebuilds the searchable fields from scratch, so every check, range value and displayed
		/// control is dropped. The list order is the order Ricerca walks when it numbers tables and
		/// writes the criteria text.
		/// </summary>
		private void InitProperties()
		{
			// Maximum length for the card number text control, taken from the LENGTH_IDTESSERA
			// parameter. An empty parameter leaves it at 0, and a non-numeric value throws from
			// int.Parse.
			int LengthCodice = 0;
			if(clsParametroBorsellino.GetValore(this.Connection,"LENGTH_IDTESSERA").Trim() != "")
				LengthCodice = int.Parse(clsParametroBorsellino.GetValore(this.Connection,"LENGTH_IDTESSERA"));

			this.pnlSearcher.Dock = DockStyle.Fill;
			this.pnlSearcher.Visible = true;
			this.pnlSearcher.BringToFront();
			this.pnlResult.Visible = false;
			// Removes any range controls still shown from a previous build, since the new items
			// carry new control instances.
			this.pnlValues.Controls.Clear();
			lstProperties.ClearSelected();
            this.lstProperties.Items.Clear();
			clsItemPropertySearch oItemSearch;
			
			oItemSearch = new clsItemPropertySearch("B_TESSERE.IDTESSERA", "Numero Tessera", DefTypeSearchValue.Testo, LengthCodice);
			lstProperties.Items.Add(oItemSearch);
			oItemSearch = new clsItemPropertySearch("B_TESSERE.DATA_INS", "Data di Inizializzazione", DefTypeSearchValue.DateAndTime);
			lstProperties.Items.Add(oItemSearch);
			oItemSearch = new clsItemPropertySearch("B_TESSERE.DATA_SCAD", "Data di Scadenza", DefTypeSearchValue.DateAndTime);
			lstProperties.Items.Add(oItemSearch);
			oItemSearch = new clsItemPropertySearch("B_TESSERE.DATA_AGG", "Data Ultimo Aggiornamento", DefTypeSearchValue.DateAndTime);
			lstProperties.Items.Add(oItemSearch);
			oItemSearch = new clsItemPropertySearch("B_TESSERE.SALDO", "Saldo Attuale", DefTypeSearchValue.DecimalNumber);
			lstProperties.Items.Add(oItemSearch);
			oItemSearch = new clsItemPropertySearch("B_TESSERE.COSTO_TESSERA", "Costo di Inizializzazione", DefTypeSearchValue.DecimalNumber);
			lstProperties.Items.Add(oItemSearch);
           
            // Each CheckList item runs its own query on B_NEGOZI, so each one owns a separate
            // DataTable and control.
            oItemSearch = new clsItemPropertySearch("B_TESSERE.IDNEGOZIO_INS", "Negozio Inizializzazione/Vendita", DefTypeSearchValue.CheckList, Connection.ExecuteQuery("select IDNEGOZIO, DESCRIZIONE FROM B_NEGOZI ORDER BY IDNEGOZIO"));
            lstProperties.Items.Add(oItemSearch);
            oItemSearch = new clsItemPropertySearch("B_TESSERE.IDNEGOZIO_AGG", "Negozio Ultima Operazione", DefTypeSearchValue.CheckList, Connection.ExecuteQuery("select IDNEGOZIO, DESCRIZIONE FROM B_NEGOZI ORDER BY IDNEGOZIO"));
            lstProperties.Items.Add(oItemSearch);

			oItemSearch = new clsItemPropertySearch("B_TESSERE.TRANSFER_IDTESSERA", "Su cui è stato trasferito il saldo dalla tessera n°", DefTypeSearchValue.Testo);
			lstProperties.Items.Add(oItemSearch);
			oItemSearch = new clsItemPropertySearch("B_TESSERE.TRANSFER_SALDO", "Su cui è stato trasferito un saldo di", DefTypeSearchValue.DecimalNumber);
			lstProperties.Items.Add(oItemSearch);
			oItemSearch = new clsItemPropertySearch("B_TESSERE.TRANSFER_TO_IDTESSERA", "Da cui è stato trasferito sulla tessera n°", DefTypeSearchValue.Testo);
			lstProperties.Items.Add(oItemSearch);
			oItemSearch = new clsItemPropertySearch("B_TESSERE.TRANSFER_TO_SALDO", "Da cui è stato trasferito un saldo di", DefTypeSearchValue.DecimalNumber);
			lstProperties.Items.Add(oItemSearch);

            oItemSearch = new clsItemPropertySearch("B_RICARICA.DATA_INS", "Data Ricariche", DefTypeSearchValue.DateAndTime);
			lstProperties.Items.Add(oItemSearch);
            oItemSearch = new clsItemPropertySearch("B_RICARICA.VALORE", "Importo Ricarica", DefTypeSearchValue.DecimalNumber);
            lstProperties.Items.Add(oItemSearch);
            oItemSearch = new clsItemPropertySearch("B_RICARICA.IDNEGOZIO", "Negozio Ricarica", DefTypeSearchValue.CheckList, Connection.ExecuteQuery("select IDNEGOZIO, DESCRIZIONE FROM B_NEGOZI ORDER BY IDNEGOZIO"));
            lstProperties.Items.Add(oItemSearch);

            oItemSearch = new clsItemPropertySearch("B_UTILIZZI.IDNEGOZIO", "Negozio di utilizzo", DefTypeSearchValue.CheckList, Connection.ExecuteQuery("select IDNEGOZIO, DESCRIZIONE FROM B_NEGOZI ORDER BY IDNEGOZIO"));
            lstProperties.Items.Add(oItemSearch);
            oItemSearch = new clsItemPropertySearch("B_UTILIZZI.DATA_INS", "Data Utilizzi", DefTypeSearchValue.DateAndTime);
            lstProperties.Items.Add(oItemSearch);
            
		}

		/// <summary>
		/// Shows the selected item's range control in pnlValues when the item is checked and
		/// removes it when unchecked, keeping Enabled in step. The search button is enabled only
		/// while at least one range control is displayed.
		/// </summary>
		private void lstProperties_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			if(lstProperties.SelectedItem != null)
			{
				clsItemPropertySearch oItemSearch = (clsItemPropertySearch) lstProperties.SelectedItem;
				if(lstProperties.CheckedItems.Contains(oItemSearch))
				{
					// The Contains check stops the same control from being added twice when the
					// selection event fires again for an item that is already checked.
					if(oItemSearch.ControlSearch != null && !this.pnlValues.Controls.Contains((Control)oItemSearch.ControlSearch))
					{
						pnlValues.Controls.Add((Control)oItemSearch.ControlSearch);
						((Control)oItemSearch.ControlSearch).Dock = DockStyle.Top;
						((Control)oItemSearch.ControlSearch).Visible = true;
						((Control)oItemSearch.ControlSearch).BringToFront();
					}
					oItemSearch.Enabled = true;
				}
				else
				{
					if(oItemSearch.ControlSearch != null && pnlValues.Controls.Contains((Control)oItemSearch.ControlSearch))
						pnlValues.Controls.Remove((Control)oItemSearch.ControlSearch);
					oItemSearch.Enabled = false;
				}
			}
			this.btnSearch.Enabled = pnlValues.Controls.Count > 0;
		}
		private void btnClose_Click(object sender, System.EventArgs e)
		{
			this.Close();
		}
		/// <summary>
		/// While a load is running this button acts as a stop request, and the timer restores the
		/// buttons once the worker has finished. Otherwise it returns to the criteria panel with
		/// the checks and values kept.
		/// </summary>
		private void btnReset_Click(object sender, System.EventArgs e)
		{
			if(lSearching)
			{
				this.btnCloseFromSearch.Enabled = false;
				this.btnresetRicerca.Enabled = false;
				this.lStopSearch = true;
				this.timerStoppingSearch.Start();
				this.lblEmptySearch.Text = "Attendere arresto della ricerca...";
			}
			else
			{
				this.pnlResult.Visible = false;
				this.pnlSearcher.Visible = true;
				this.pnlSearcher.BringToFront();
			}
		}
		private void btnresetRicerca_Click(object sender, System.EventArgs e)
		{
			this.InitProperties();
		}

		#endregion
		#region AVVIO RICERCA
		/// <summary>
		/// Ignored while a previous load is still running, so only one worker thread is started at
		/// a time.
		/// </summary>
		private void btnSearch_Click(object sender, System.EventArgs e)
		{
			if(!lSearching)
				Ricerca();
		}
		/// <summary>
		/// Builds one filter per table from the enabled items, joined with AND or OR according to
		/// the radio buttons, and adds a readable summary to lblSearchCriteria. Each table filter
		/// is inserted into that table's query template and the results are joined with UNION ALL.
		/// Any exception during the build is shown in a message box.
		/// </summary>
		private void Ricerca()
		{
			lSearching = false;
			lStopSearch = false;
			QuerySearch = "";
			this.lblSearchCriteria.Text = "";
			this.btnCloseFromSearch.Enabled = true;
			this.btnReset.Enabled = true;

			// Columns are cleared as well as rows because InitGrid recreates them from the first
			// row of the new result.
			dgvTessere.Rows.Clear();
			dgvTessere.Columns.Clear();
			progLoader.Visible = false;
			this.lblEmptySearch.Text = "Ricerca in corso...";
			lblEmptySearch.Visible = true;
			btnReset.Text = "Interrompi";
			pnlSearcher.Visible = false;
			pnlResult.Visible = true;

			try
			{
				string cQuery = "", cTable = "", cCondition= "", cDescrCondition = "", cCondizioneIDTESSERA = "";
				// Maps an integer key to a clsTableSearch for each distinct table prefix. A new
				// table takes the current count as its key, so the first is 0 and the second is 1,
				// and the keys stay unique because entries are never removed for good.
				SortedList oTables = new SortedList();
				clsTableSearch oTableSearch = null;
				int nCodiceTabella = -1;

				foreach(clsItemPropertySearch oItem in lstProperties.Items)
				{
					oTableSearch = null;
					nCodiceTabella = -1;
					if(oItem.Enabled && oItem.ControlSearch != null)
					{
						if(oItem.Code.Contains("."))
						{
							cTable = oItem.Code.Split('.')[0] ;

							// Linear search by table name. The keys are only numbers, so a table
							// can't be looked up by its name directly.
							bool lFoundTable = false;
							foreach(DictionaryEntry oKey in oTables)
							{
								if(((clsTableSearch) oKey.Value).Table == cTable)
								{
									lFoundTable = true;

									oTableSearch = (clsTableSearch) oKey.Value;
									nCodiceTabella = int.Parse(oKey.Key.ToString());
									break;
								}
							}
							if(!lFoundTable)
							{
								oTableSearch = new clsTableSearch(cTable);
								nCodiceTabella = int.Parse(oTables.Count.ToString());
							}
							else
								oTables.Remove(nCodiceTabella);
							
						
							cCondition = "";
							// Both branches build the clause the same way: equality when Start
							// equals Stop, otherwise an inclusive range. Start and Stop are
							// concatenated verbatim, so the control must return them already
							// formatted as SQL literals. For example, a range 10 to 20 on SALDO
							// gives "( B_TESSERE.SALDO >= 10 and B_TESSERE.SALDO <= 20 )".
							if(oItem.TypeValue == DefTypeSearchValue.CheckList )
							{
								if(oItem.ControlSearch.Start == oItem.ControlSearch.Stop)
								{
									// When the control supplies a function template, its #campo#
									// placeholder is replaced by the qualified column, so the
									// comparison applies to the function's result instead of the
									// raw column.
									if(oItem.ControlSearch.ApplyFunctionToField.Trim() != "")
										cCondition = "( " + oItem.ControlSearch.ApplyFunctionToField.Replace("#campo#",oItem.Code) + " = " + oItem.ControlSearch.Start + " )";
									else
										cCondition = "( " + oItem.Code + " = " + oItem.ControlSearch.Start + " )";
									cDescrCondition = oItem.Descr + " uguale a " + oItem.ControlSearch.StartDesc;
								}
								else
								{
									if(oItem.ControlSearch.ApplyFunctionToField.Trim() != "")
										cCondition = "( " + oItem.ControlSearch.ApplyFunctionToField.Replace("#campo#",oItem.Code) + " >= " + oItem.ControlSearch.Start + " and " + oItem.ControlSearch.ApplyFunctionToField.Replace("#campo#",oItem.Code) + " <= " + oItem.ControlSearch.Stop + " )";
									else
										cCondition = "( " + oItem.Code + " >= " + oItem.ControlSearch.Start + " and " + oItem.Code + " <= " + oItem.ControlSearch.Stop + " )";
									cDescrCondition = oItem.Descr + " compreso tra " + oItem.ControlSearch.StartDesc + " e " + oItem.ControlSearch.StopDesc;
								}
							}
							else
							{
								if(oItem.ControlSearch.Start == oItem.ControlSearch.Stop)
								{
									if(oItem.ControlSearch.ApplyFunctionToField.Trim() != "")
										cCondition = "( " + oItem.ControlSearch.ApplyFunctionToField.Replace("#campo#",oItem.Code) + " = " + oItem.ControlSearch.Start + " )";
									else
										cCondition = "( " + oItem.Code + " = " + oItem.ControlSearch.Start + " )";
									cDescrCondition = oItem.Descr + " uguale a " + oItem.ControlSearch.StartDesc;
								}
								else
								{
                                    if (oItem.ControlSearch.ApplyFunctionToField.Trim() != "")
                                        cCondition = "( " + oItem.ControlSearch.ApplyFunctionToField.Replace("#campo#", oItem.Code) + " >= " + oItem.ControlSearch.Start + " and " + oItem.ControlSearch.ApplyFunctionToField.Replace("#campo#", oItem.Code) + " <= " + oItem.ControlSearch.Stop + " )";
                                    else
                                        cCondition = "( " + oItem.Code + " >= " + oItem.ControlSearch.Start + " and " + oItem.Code + " <= " + oItem.ControlSearch.Stop + " )";
									cDescrCondition = oItem.Descr + " compreso tra " + oItem.ControlSearch.StartDesc + " e " + oItem.ControlSearch.StopDesc;
								}
							}
			
							// The card number clause is kept aside so that it can be copied into
							// the other tables' filters later.
							if(oTableSearch.Table == "B_TESSERE" && oItem.Code == "B_TESSERE.IDTESSERA")
							{
								cCondizioneIDTESSERA = cCondition;
							}
							// The operator is chosen once for the whole search, so a table's
							// conditions are either all ANDed or all ORed.
							if(radioSearchAND.Checked)
							{
								if(oTableSearch.Filter.Trim() != "")
									oTableSearch.Filter += " and ";
								oTableSearch.Filter += cCondition;
							}
							else
							{
								if(oTableSearch.Filter.Trim() != "")
									oTableSearch.Filter += " or ";
								oTableSearch.Filter += cCondition ;
							}
							oTables.Add(nCodiceTabella, oTableSearch);
						}

						// The first description is written without a connector, and later ones are
						// preceded by "inoltre" for AND or "oppure" for OR.
						if(this.lblSearchCriteria.Text.Trim() == "")
							this.lblSearchCriteria.Text += cDescrCondition;
						else if(radioSearchAND.Checked)
							this.lblSearchCriteria.Text += " inoltre " + cDescrCondition;
						else 
							this.lblSearchCriteria.Text += " oppure " + cDescrCondition;
					}
				}
				// The card number condition is copied to every other table that already has its
				// own conditions, with the prefix rewritten. For example, "( B_TESSERE.IDTESSERA =
				// x )" becomes "( B_RICARICA.IDTESSERA = x )". A table with no other criteria is
				// not added here.
				if(cCondizioneIDTESSERA.Trim() != "")
				{
					foreach(DictionaryEntry oKey in oTables)
					{
						oTableSearch = (clsTableSearch) oKey.Value;
						nCodiceTabella = int.Parse(oKey.Key.ToString());
						if(oTableSearch.Table != "B_TESSERE")
						{
							if(radioSearchAND.Checked)
							{
								if(oTableSearch.Filter.Trim() != "")
									oTableSearch.Filter += " and ";
								// The Replace changes every "B_TESSERE." occurrence in the clause,
								// including those inside a function template.
								oTableSearch.Filter += cCondizioneIDTESSERA.Replace("B_TESSERE." , oTableSearch.Table + ".");
							}
							else
							{
								if(oTableSearch.Filter.Trim() != "")
									oTableSearch.Filter += " or ";
								oTableSearch.Filter += cCondizioneIDTESSERA.Replace("B_TESSERE." , oTableSearch.Table + ".");
							}
						}
					}
				}

				cQuery = "";
				string cSubQuery= "";
                // Each table's query template comes from clsLoaderMovimentiTessera, with #RICERCA#
                // replaced by that table's filter. SortedList enumerates in key order, so the
                // subqueries follow the order in which their tables were first met in the list.
                foreach (DictionaryEntry oKey in oTables)
                {
					oTableSearch = (clsTableSearch) oKey.Value;
					if(cQuery.Trim() != "")
						cQuery += " UNION ALL ";
					cSubQuery = clsLoaderMovimentiTessera.GetQueryRicercaMovimenti(oTableSearch.Table).Replace("#RICERCA#",oTableSearch.Filter);
					cQuery += cSubQuery;
                }

				// An empty query means no enabled item produced a table condition, and in that
				// case no worker thread is started.
				if(cQuery.Trim() != "")
				{
                    
                    // The ORDER BY applies to the whole UNION, so every subquery must output
                    // ORDINE_PRIMARIO and IDOPERAZIONE columns.
                    if(chkOrdDesc.Checked)					
                        cQuery +=" order by ORDINE_PRIMARIO DESC, IDOPERAZIONE DESC";
                    else
                        cQuery +=" order by ORDINE_PRIMARIO, IDOPERAZIONE";

                    this.QuerySearch = cQuery;
					if(!lStopSearch)
					{
						// The query runs off the UI thread so that the form stays responsive and
						// the stop buttons can be clicked during the load.
						this.ThreadSearch =new System.Threading.Thread(new System.Threading.ThreadStart(StartRicerca));
						this.ThreadSearch.Start();
					}
				}
				
			}
			catch(System.Exception ex1)
			{
				MessageBox.Show(ex1.ToString());
			}
		}

		/// <summary>
		/// Worker thread body. It reads the recordset row by row until it reaches the end or a stop
		/// is requested, handing each row to the grid. The finally block closes the recordset and
		/// clears lSearching, and a final null row then tells the UI the load is over, whether it
		/// ended normally or not.
		/// </summary>
		private void StartRicerca()
		{
			this.lSearching = true;
			Priradex.Data.IRecordSet oRS = null;
			try
			{
				if(!this.lStopSearch)
				{
					oRS = (Priradex.Data.IRecordSet)Connection.ExecuteQuery(this.QuerySearch);
					
					while(!this.lStopSearch && !oRS.EOF)
					{
						// The current row is taken from CurrentDataRows at RecordPointer's
						// position.
						this.AddRowToGrid(oRS.CurrentDataRows[int.Parse(oRS.RecordPointer.ToString())]);
						oRS.MoveNext();
					}
				}
			}
			catch(System.Exception ex1)
			{
				MessageBox.Show(ex1.ToString());
			}
			finally
			{
				if(oRS != null)
					oRS.Close();
				this.lSearching = false;
			}
			// The null row is sent after the finally block, so lSearching is already false when
			// the UI restores its buttons.
			this.AddRowToGrid(null);
		}
		#endregion
		/// <summary>
		/// Signature used to marshal a row from the worker thread to the UI thread.
		/// </summary>
		delegate void DelegateAddRowToGrid(DataRow oRow);
		/// <summary>
		/// Called from the worker thread. Invoke runs the update on the UI thread and blocks until
		/// it returns, so rows are appended one at a time in recordset order.
		/// </summary>
		private void AddRowToGrid(DataRow oRow)
		{
			if(this.InvokeRequired)
			{
				this.Invoke(new DelegateAddRowToGrid(AddRowToGridInternal), new object[1]{oRow});
				return;
			}
			AddRowToGridInternal(oRow);

		}
		/// <summary>
		/// A non-null row is appended to the grid, and the very first one also creates the columns.
		/// A null row marks the end of loading: it sets the final status text and re-enables the
		/// buttons.
		/// </summary>
		private void AddRowToGridInternal(DataRow NewRow)
		{
			if(dgvTessere.RowCount == 0 && NewRow != null)
			{
                InitGrid(NewRow);
			}
			if(NewRow != null)
			{
				lblEmptySearch.Text = "Caricamento risultati...";
				try
				{
					// Rows whose increment would push the value past the progress bar maximum
					// throw here, and the empty catch then skips that row.
					this.progLoader.Value += 1;
					DataGridViewRow oGridRow = new DataGridViewRow();
					DataGridViewTextBoxCell oGridColumnText;
					int n = 0;
					// Cells are filled by column position, matching the column order InitGrid
					// created from the same table.
					foreach(DataColumn oColumn in NewRow.Table.Columns)
					{
						oGridColumnText = new DataGridViewTextBoxCell();
						oGridColumnText.Value = NewRow.ItemArray[n].ToString();
						oGridRow.Cells.Add(oGridColumnText);
						n += 1;
					}
					dgvTessere.Rows.Add(oGridRow);
					// Lets the UI repaint and handle clicks, such as the stop button, while rows
					// keep arriving.
					System.Windows.Forms.Application.DoEvents();
				}
				catch(System.Exception)
				{
				}
			}
			else
			{
				// An empty grid at the end means the query returned no rows or the load was
				// stopped before the first row.
				if(dgvTessere.Rows.Count == 0)
					lblEmptySearch.Text = "Nessun risultato";
				else
					lblEmptySearch.Text = "Risultati della ricerca";
				this.btnReset.Text = "Ricomincia";
				this.btnCloseFromSearch.Enabled = true;
				this.btnReset.Enabled = true;
				progLoader.Visible = false;
			}
		}

        /// <summary>
        /// Creates one text column per source column. DataPropertyName keeps the raw column name so
        /// GetGridPropertyNameIndex can find IDTESSERA, IDTIPO and the other columns later.
        /// </summary>
        private void InitGrid(DataRow NewRow)
        {
            progLoader.Visible = true;
            progLoader.Minimum = 0;
            // The maximum is the row count of the DataTable the first row belongs to.
            progLoader.Maximum = NewRow.Table.Rows.Count;
            progLoader.Value = 0;
            try
            {
                string cTesto = "";
                DataGridViewTextBoxColumn oColumn;
                foreach (DataColumn oColumnTable in NewRow.Table.Columns)
                {
                    oColumn = new DataGridViewTextBoxColumn();
                    oColumn.DataPropertyName = oColumnTable.ColumnName;
                    cTesto = oColumnTable.ColumnName;
                    // Headers are built word by word in title case. For example, "DATA_INS"
                    // becomes "Data Ins", "SALDO" becomes "Saldo", and a one-letter part is just
                    // uppercased.
                    if (cTesto.Contains("_"))
                    {
                        foreach (string cTestoSplitted in cTesto.Split('_'))
                        {
                            cTesto = cTestoSplitted;
                            if (cTesto.Length > 1)
                                cTesto = cTesto.Substring(0, 1).ToUpper() + cTesto.Substring(1).ToLower();
                            else
                                cTesto = cTesto.ToUpper();
                            if (oColumn.HeaderText.Trim() == "")
                                oColumn.HeaderText = cTesto;
                            else
                                oColumn.HeaderText += (" " + cTesto);
                        }
                    }
                    else
                    {

                        if (cTesto.Length > 1)
                            cTesto = cTesto.Substring(0, 1).ToUpper() + cTesto.Substring(1).ToLower();
                        else
                            cTesto = cTesto.ToUpper();
                        oColumn.HeaderText = cTesto;
                    }
                    oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells;

                    dgvTessere.Columns.Add(oColumn);
                }
            }
            catch (System.Exception)
            {
            }    
        }
		/// <summary>
		/// Same stop logic as btnReset_Click. When no load is running, it closes the form directly.
		/// </summary>
		private void btnCloseFromSearch_Click(object sender, System.EventArgs e)
		{
			if(lSearching)
			{
				this.btnCloseFromSearch.Enabled = false;
				this.btnresetRicerca.Enabled = false;
				this.lStopSearch = true;
				this.timerStoppingSearch.Start();
				this.lblEmptySearch.Text = "Attendere arresto della ricerca...";
			}
			else
				this.Close();
		}
		/// <summary>
		/// Fires every 500 ms once a stop is requested and re-enables the buttons only after the
		/// worker has cleared lSearching, so a new action can't start while the thread is still
		/// running.
		/// </summary>
		private void timerStoppingSearch_Tick(object sender, System.EventArgs e)
		{
			if(this.lStopSearch && !this.lSearching)
			{
				this.timerStoppingSearch.Stop();
				this.lblEmptySearch.Text = "Ricerca arrestata.";
				this.btnCloseFromSearch.Enabled = true;
				this.btnReset.Enabled = true;
				this.btnresetRicerca.Enabled = true;
			}
		}
        /// <summary>
        /// Loads the card from the current row and opens every usage of that card. Nothing opens if
        /// IDTESSERA is empty or IDTIPO isn't positive, and any error, including a missing cell
        /// value, is silently ignored.
        /// </summary>
        private void btnAllutilizziTessera_Click(object sender, System.EventArgs e)
        {
            if (dgvTessere.SelectedRows.Count > 0)
            {
                clsTessera oTessera = null;
                string cIDTESSERA = "";
                int nIDTIPO = 0;
                int nColumnIndex = 0;
                try
                {

                    nColumnIndex = GetGridPropertyNameIndex("IDTESSERA");
                    if (nColumnIndex >= 0)
                        cIDTESSERA = dgvTessere.CurrentRow.Cells[nColumnIndex].Value.ToString().ToUpper();
                    nColumnIndex = GetGridPropertyNameIndex("IDTIPO");
                    if (nColumnIndex >= 0)
                        nIDTIPO = int.Parse(dgvTessere.CurrentRow.Cells[nColumnIndex].Value.ToString().ToUpper());

                    if (cIDTESSERA.Trim() != "" && nIDTIPO > 0)
                    {
                        oTessera = new clsTessera(this.Connection, cIDTESSERA, nIDTIPO);
                        oTessera.Load();

                        frmDettaglioUtilizzi frmUtilizzi = new frmDettaglioUtilizzi(this.Connection,oTessera,true,true,0);
                        frmUtilizzi.ShowDialog();
                        frmUtilizzi.Close();
                        frmUtilizzi.Dispose();
                        
                    }
                }
                catch
                {
                }

            }
        }
        /// <summary>
        /// If the row is a grouped usage ("UTILIZZO ACCORPATO"), its IDOPERAZIONE is passed as the
        /// usage to show. For any other operation the user is asked whether to see all usages. On
        /// Yes the id stays 0, so the fourth argument becomes true.
        /// </summary>
        private void btnUtilizziTessera_Click(object sender, System.EventArgs e)
        {
            if (dgvTessere.SelectedRows.Count > 0)
            {
                clsTessera oTessera = null;
                string cIDTESSERA = "";
                int nIDTIPO = 0;
                string cTipoOperazione = "";
                int nIDUTILIZZO = 0;
                int nColumnIndex = 0;
                bool lAccetta = true;

                try
                {

                    nColumnIndex = GetGridPropertyNameIndex("IDTESSERA");
                    if (nColumnIndex >= 0)
                        cIDTESSERA = dgvTessere.CurrentRow.Cells[nColumnIndex].Value.ToString().ToUpper();
                    nColumnIndex = GetGridPropertyNameIndex("IDTIPO");
                    if (nColumnIndex >= 0)
                        nIDTIPO = int.Parse(dgvTessere.CurrentRow.Cells[nColumnIndex].Value.ToString().ToUpper());
                    nColumnIndex = GetGridPropertyNameIndex("TIPO_OPERAZIONE");
                    if (nColumnIndex >= 0)
                        cTipoOperazione = dgvTessere.CurrentRow.Cells[nColumnIndex].Value.ToString().ToUpper();


                    // The cell value was uppercased above, so the match ignores case in the data.
                    if (cTipoOperazione == "UTILIZZO ACCORPATO")
                    {
                        nColumnIndex = GetGridPropertyNameIndex("IDOPERAZIONE");
                        if (nColumnIndex >= 0)
                            nIDUTILIZZO = int.Parse(dgvTessere.CurrentRow.Cells[nColumnIndex].Value.ToString().ToUpper());
                    }
                    else
                        lAccetta =  frmMessage.ShowDialog("L'operazione selezionata non è un utilizzo. Visualizzare tutti gli utilizzi di questa tessera ?", "Utilizzi Tessera", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == System.Windows.Forms.DialogResult.Yes;

                    if(lAccetta && cIDTESSERA.Trim() != "" && nIDTIPO > 0)
                    {
                        oTessera = new clsTessera(this.Connection, cIDTESSERA, nIDTIPO);
                        oTessera.Load();

                        frmDettaglioUtilizzi frmUtilizzi = new frmDettaglioUtilizzi(this.Connection,oTessera,true,nIDUTILIZZO == 0,nIDUTILIZZO);
                        frmUtilizzi.ShowDialog();
                        frmUtilizzi.Close();
                        frmUtilizzi.Dispose();
                        
                    }
                }
                catch
                {
                }

            }
        }
		/// <summary>
		/// Loads the selected card and closes the form with DialogResult.Abort. The loaded card is
		/// then available through TesseraSelectedResult. If the load fails, the form stays open.
		/// </summary>
		private void btnOperazioniTessera_Click(object sender, System.EventArgs e)
		{
			if(dgvTessere.SelectedRows.Count>0)
			{
				clsTessera oTessera = null;
				string cIDTESSERA = "";
				int nIDTIPO = 0;
                int nColumnIndex = 0;
				try
				{

					nColumnIndex = this.GetGridPropertyNameIndex("IDTESSERA");
					if(nColumnIndex >= 0)
						cIDTESSERA = dgvTessere.CurrentRow.Cells[nColumnIndex].Value.ToString().ToUpper();
                    nColumnIndex = this.GetGridPropertyNameIndex("IDTIPO");
					if(nColumnIndex >= 0)
						nIDTIPO = int.Parse(dgvTessere.CurrentRow.Cells[nColumnIndex].Value.ToString().ToUpper());
					
					if(cIDTESSERA.Trim() != "" && nIDTIPO > 0)
					{
						oTessera = new clsTessera(this.Connection, cIDTESSERA, nIDTIPO);
						oTessera.Load();
					}
				}
				catch
				{
				}
				if(oTessera != null)
				{
                    this.oTesseraSelectedResult = oTessera;
					this.DialogResult = DialogResult.Abort;
					this.Close();
				}
			}
		}
        /// <summary>
        /// Finds a grid column by its source field name, ignoring case, and returns its index. It
        /// returns -1 when no column matches, for example before any results are loaded.
        /// </summary>
        private int GetGridPropertyNameIndex(string FieldName)
        {
            int nReturn = -1;

            foreach (DataGridViewColumn oColumn in dgvTessere.Columns)
                if (oColumn.DataPropertyName.ToUpper() == FieldName.ToUpper())
                {
                    nReturn = oColumn.Index;
                    break;
                }

            return nReturn;
        }

        /// <summary>
        /// Null unless the form was closed through the Gestione Tessera button.
        /// </summary>
        public clsTessera TesseraSelectedResult
        {
            get { return oTesseraSelectedResult; }
            
        }

        /// <summary>
        /// After the balance dialog closes, Ricerca is run again with the unchanged criteria so
        /// that the grid shows the updated values.
        /// </summary>
        private void btnChangeSaldo_Click(object sender, EventArgs e)
        {
            if (dgvTessere.SelectedRows.Count > 0)
            {
                clsTessera oTessera = null;
                string cIDTESSERA = "";
                int nIDTIPO = 0;
                int nColumnIndex = 0;
                try
                {

                    nColumnIndex = GetGridPropertyNameIndex("IDTESSERA");
                    if (nColumnIndex >= 0)
                        cIDTESSERA = dgvTessere.CurrentRow.Cells[nColumnIndex].Value.ToString().ToUpper();
                    nColumnIndex = GetGridPropertyNameIndex("IDTIPO");
                    if (nColumnIndex >= 0)
                        nIDTIPO = int.Parse(dgvTessere.CurrentRow.Cells[nColumnIndex].Value.ToString().ToUpper());

                    if (cIDTESSERA.Trim() != "" && nIDTIPO > 0)
                    {
                        oTessera = new clsTessera(this.Connection, cIDTESSERA, nIDTIPO);
                        oTessera.Load();

                        frmCambioSaldo frmChanging = new frmCambioSaldo(this.Connection, oTessera);
                        frmChanging.ShowDialog();
                        frmChanging.Close();
                        frmChanging.Dispose();
                        Ricerca();
                    }
                }
                catch
                {
                }

            }
        }

		#region Codice generato da Progettazione Windows Form
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmTessere));
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            this.lstProperties = new System.Windows.Forms.CheckedListBox();
            this.pnlValues = new System.Windows.Forms.Panel();
            this.pnlSearcher = new System.Windows.Forms.Panel();
            this.pnlMenuSearch = new System.Windows.Forms.Panel();
            this.btnSearch = new System.Windows.Forms.Button();
            this.btnresetRicerca = new System.Windows.Forms.Button();
            this.btnClose = new System.Windows.Forms.Button();
            this.pnlIntegrativoSearch = new System.Windows.Forms.Panel();
            this.pnlAnd_OR = new System.Windows.Forms.Panel();
            this.chkOrdDesc = new System.Windows.Forms.CheckBox();
            this.radioSearchOR = new System.Windows.Forms.RadioButton();
            this.radioSearchAND = new System.Windows.Forms.RadioButton();
            this.lblTitolo = new System.Windows.Forms.Label();
            this.dgvTessere = new System.Windows.Forms.DataGridView();
            this.progLoader = new System.Windows.Forms.ProgressBar();
            this.pnlResult = new System.Windows.Forms.Panel();
            this.lblEmptySearch = new System.Windows.Forms.Label();
            this.pnlSearching = new System.Windows.Forms.Panel();
            this.lblSearchCriteria = new System.Windows.Forms.Label();
            this.panel1 = new System.Windows.Forms.Panel();
            this.btnAllutilizziTessera = new System.Windows.Forms.Button();
            this.btnUtilizziTessera = new System.Windows.Forms.Button();
            this.btnOperazioniTessera = new System.Windows.Forms.Button();
            this.panel2 = new System.Windows.Forms.Panel();
            this.btnCloseFromSearch = new System.Windows.Forms.Button();
            this.btnReset = new System.Windows.Forms.Button();
            this.timerStoppingSearch = new System.Windows.Forms.Timer(this.components);
            this.btnChangeSaldo = new System.Windows.Forms.Button();
            this.pnlSearcher.SuspendLayout();
            this.pnlMenuSearch.SuspendLayout();
            this.pnlIntegrativoSearch.SuspendLayout();
            this.pnlAnd_OR.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvTessere)).BeginInit();
            this.pnlResult.SuspendLayout();
            this.pnlSearching.SuspendLayout();
            this.SuspendLayout();
            // 
            // lstProperties
            // 
            this.lstProperties.CheckOnClick = true;
            this.lstProperties.Dock = System.Windows.Forms.DockStyle.Left;
            this.lstProperties.FormattingEnabled = true;
            this.lstProperties.IntegralHeight = false;
            this.lstProperties.Location = new System.Drawing.Point(3, 3);
            this.lstProperties.Name = "lstProperties";
            this.lstProperties.Size = new System.Drawing.Size(371, 238);
            this.lstProperties.TabIndex = 1;
            this.lstProperties.SelectedIndexChanged += new System.EventHandler(this.lstProperties_SelectedIndexChanged);
            // 
            // pnlValues
            // 
            this.pnlValues.AutoScroll = true;
            this.pnlValues.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.pnlValues.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlValues.Location = new System.Drawing.Point(374, 3);
            this.pnlValues.Name = "pnlValues";
            this.pnlValues.Size = new System.Drawing.Size(379, 238);
            this.pnlValues.TabIndex = 2;
            // 
            // pnlSearcher
            // 
            this.pnlSearcher.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pnlSearcher.Controls.Add(this.pnlValues);
            this.pnlSearcher.Controls.Add(this.pnlMenuSearch);
            this.pnlSearcher.Controls.Add(this.lstProperties);
            this.pnlSearcher.Controls.Add(this.pnlIntegrativoSearch);
            this.pnlSearcher.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlSearcher.Location = new System.Drawing.Point(0, 26);
            this.pnlSearcher.Name = "pnlSearcher";
            this.pnlSearcher.Padding = new System.Windows.Forms.Padding(3);
            this.pnlSearcher.Size = new System.Drawing.Size(894, 280);
            this.pnlSearcher.TabIndex = 3;
            // 
            // pnlMenuSearch
            // 
            this.pnlMenuSearch.Controls.Add(this.btnSearch);
            this.pnlMenuSearch.Controls.Add(this.btnresetRicerca);
            this.pnlMenuSearch.Controls.Add(this.btnClose);
            this.pnlMenuSearch.Dock = System.Windows.Forms.DockStyle.Right;
            this.pnlMenuSearch.Location = new System.Drawing.Point(753, 3);
            this.pnlMenuSearch.Name = "pnlMenuSearch";
            this.pnlMenuSearch.Padding = new System.Windows.Forms.Padding(3);
            this.pnlMenuSearch.Size = new System.Drawing.Size(136, 238);
            this.pnlMenuSearch.TabIndex = 3;
            // 
            // btnSearch
            // 
            this.btnSearch.Dock = System.Windows.Forms.DockStyle.Fill;
            this.btnSearch.Enabled = false;
            this.btnSearch.Image = ((System.Drawing.Image)(resources.GetObject("btnSearch.Image")));
            this.btnSearch.Location = new System.Drawing.Point(3, 157);
            this.btnSearch.Name = "btnSearch";
            this.btnSearch.Size = new System.Drawing.Size(130, 78);
            this.btnSearch.TabIndex = 6;
            this.btnSearch.Text = "Ricerca...";
            this.btnSearch.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText;
            this.btnSearch.UseVisualStyleBackColor = true;
            this.btnSearch.Click += new System.EventHandler(this.btnSearch_Click);
            // 
            // btnresetRicerca
            // 
            this.btnresetRicerca.Dock = System.Windows.Forms.DockStyle.Top;
            this.btnresetRicerca.Image = ((System.Drawing.Image)(resources.GetObject("btnresetRicerca.Image")));
            this.btnresetRicerca.Location = new System.Drawing.Point(3, 83);
            this.btnresetRicerca.Name = "btnresetRicerca";
            this.btnresetRicerca.Size = new System.Drawing.Size(130, 74);
            this.btnresetRicerca.TabIndex = 8;
            this.btnresetRicerca.Text = "Azzera Ricerca";
            this.btnresetRicerca.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText;
            this.btnresetRicerca.UseVisualStyleBackColor = true;
            this.btnresetRicerca.Click += new System.EventHandler(this.btnresetRicerca_Click);
            // 
            // btnClose
            // 
            this.btnClose.Dock = System.Windows.Forms.DockStyle.Top;
            this.btnClose.Image = ((System.Drawing.Image)(resources.GetObject("btnClose.Image")));
            this.btnClose.Location = new System.Drawing.Point(3, 3);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(130, 80);
            this.btnClose.TabIndex = 7;
            this.btnClose.Text = "Chiudi";
            this.btnClose.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText;
            this.btnClose.UseVisualStyleBackColor = true;
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // pnlIntegrativoSearch
            // 
            this.pnlIntegrativoSearch.Controls.Add(this.pnlAnd_OR);
            this.pnlIntegrativoSearch.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pnlIntegrativoSearch.Location = new System.Drawing.Point(3, 241);
            this.pnlIntegrativoSearch.Name = "pnlIntegrativoSearch";
            this.pnlIntegrativoSearch.Size = new System.Drawing.Size(886, 34);
            this.pnlIntegrativoSearch.TabIndex = 4;
            // 
            // pnlAnd_OR
            // 
            this.pnlAnd_OR.Controls.Add(this.chkOrdDesc);
            this.pnlAnd_OR.Controls.Add(this.radioSearchOR);
            this.pnlAnd_OR.Controls.Add(this.radioSearchAND);
            this.pnlAnd_OR.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlAnd_OR.Location = new System.Drawing.Point(0, 0);
            this.pnlAnd_OR.Name = "pnlAnd_OR";
            this.pnlAnd_OR.Size = new System.Drawing.Size(886, 34);
            this.pnlAnd_OR.TabIndex = 0;
            // 
            // chkOrdDesc
            // 
            this.chkOrdDesc.AutoSize = true;
            this.chkOrdDesc.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.chkOrdDesc.Location = new System.Drawing.Point(678, 6);
            this.chkOrdDesc.Name = "chkOrdDesc";
            this.chkOrdDesc.Size = new System.Drawing.Size(149, 18);
            this.chkOrdDesc.TabIndex = 2;
            this.chkOrdDesc.Text = "Ordine descrescente";
            this.chkOrdDesc.UseVisualStyleBackColor = true;
            // 
            // radioSearchOR
            // 
            this.radioSearchOR.AutoSize = true;
            this.radioSearchOR.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.radioSearchOR.Location = new System.Drawing.Point(332, 6);
            this.radioSearchOR.Name = "radioSearchOR";
            this.radioSearchOR.Size = new System.Drawing.Size(344, 18);
            this.radioSearchOR.TabIndex = 1;
            this.radioSearchOR.Text = "Almeno una delle condizioni deve essere soddisfatta";
            this.radioSearchOR.UseVisualStyleBackColor = true;
            // 
            // radioSearchAND
            // 
            this.radioSearchAND.AutoSize = true;
            this.radioSearchAND.Checked = true;
            this.radioSearchAND.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.radioSearchAND.Location = new System.Drawing.Point(26, 6);
            this.radioSearchAND.Name = "radioSearchAND";
            this.radioSearchAND.Size = new System.Drawing.Size(304, 18);
            this.radioSearchAND.TabIndex = 0;
            this.radioSearchAND.TabStop = true;
            this.radioSearchAND.Text = "Tutte le condizioni devono essere soddisfatte";
            this.radioSearchAND.UseVisualStyleBackColor = true;
            // 
            // lblTitolo
            // 
            this.lblTitolo.Dock = System.Windows.Forms.DockStyle.Top;
            this.lblTitolo.Location = new System.Drawing.Point(0, 0);
            this.lblTitolo.Name = "lblTitolo";
            this.lblTitolo.Size = new System.Drawing.Size(894, 26);
            this.lblTitolo.TabIndex = 4;
            this.lblTitolo.Text = "Parametri di ricerca";
            this.lblTitolo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // dgvTessere
            // 
            this.dgvTessere.AllowUserToAddRows = false;
            this.dgvTessere.AllowUserToDeleteRows = false;
            this.dgvTessere.AllowUserToResizeColumns = false;
            this.dgvTessere.AllowUserToResizeRows = false;
            dataGridViewCellStyle1.BackColor = System.Drawing.Color.Gainsboro;
            dataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black;
            this.dgvTessere.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle1;
            this.dgvTessere.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvTessere.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dgvTessere.Location = new System.Drawing.Point(0, 118);
            this.dgvTessere.Name = "dgvTessere";
            this.dgvTessere.RowHeadersVisible = false;
            this.dgvTessere.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dgvTessere.Size = new System.Drawing.Size(894, 109);
            this.dgvTessere.TabIndex = 7;
            // 
            // progLoader
            // 
            this.progLoader.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.progLoader.Location = new System.Drawing.Point(0, 227);
            this.progLoader.Name = "progLoader";
            this.progLoader.Size = new System.Drawing.Size(894, 35);
            this.progLoader.TabIndex = 8;
            this.progLoader.Visible = false;
            // 
            // pnlResult
            // 
            this.pnlResult.Controls.Add(this.dgvTessere);
            this.pnlResult.Controls.Add(this.lblEmptySearch);
            this.pnlResult.Controls.Add(this.pnlSearching);
            this.pnlResult.Controls.Add(this.progLoader);
            this.pnlResult.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlResult.Location = new System.Drawing.Point(0, 306);
            this.pnlResult.Name = "pnlResult";
            this.pnlResult.Size = new System.Drawing.Size(894, 262);
            this.pnlResult.TabIndex = 9;
            // 
            // lblEmptySearch
            // 
            this.lblEmptySearch.Dock = System.Windows.Forms.DockStyle.Top;
            this.lblEmptySearch.Location = new System.Drawing.Point(0, 95);
            this.lblEmptySearch.Name = "lblEmptySearch";
            this.lblEmptySearch.Size = new System.Drawing.Size(894, 23);
            this.lblEmptySearch.TabIndex = 10;
            this.lblEmptySearch.Text = "Ricerca in corso...";
            this.lblEmptySearch.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // pnlSearching
            // 
            this.pnlSearching.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.pnlSearching.Controls.Add(this.lblSearchCriteria);
            this.pnlSearching.Controls.Add(this.panel1);
            this.pnlSearching.Controls.Add(this.btnChangeSaldo);
            this.pnlSearching.Controls.Add(this.btnAllutilizziTessera);
            this.pnlSearching.Controls.Add(this.btnUtilizziTessera);
            this.pnlSearching.Controls.Add(this.btnOperazioniTessera);
            this.pnlSearching.Controls.Add(this.panel2);
            this.pnlSearching.Controls.Add(this.btnCloseFromSearch);
            this.pnlSearching.Controls.Add(this.btnReset);
            this.pnlSearching.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlSearching.Location = new System.Drawing.Point(0, 0);
            this.pnlSearching.Name = "pnlSearching";
            this.pnlSearching.Padding = new System.Windows.Forms.Padding(3);
            this.pnlSearching.Size = new System.Drawing.Size(894, 95);
            this.pnlSearching.TabIndex = 9;
            // 
            // lblSearchCriteria
            // 
            this.lblSearchCriteria.AutoEllipsis = true;
            this.lblSearchCriteria.BackColor = System.Drawing.Color.Transparent;
            this.lblSearchCriteria.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lblSearchCriteria.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblSearchCriteria.Location = new System.Drawing.Point(496, 3);
            this.lblSearchCriteria.Name = "lblSearchCriteria";
            this.lblSearchCriteria.Size = new System.Drawing.Size(249, 85);
            this.lblSearchCriteria.TabIndex = 6;
            this.lblSearchCriteria.Text = "...";
            // 
            // panel1
            // 
            this.panel1.Dock = System.Windows.Forms.DockStyle.Left;
            this.panel1.Location = new System.Drawing.Point(486, 3);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(10, 85);
            this.panel1.TabIndex = 7;
            // 
            // btnAllutilizziTessera
            // 
            this.btnAllutilizziTessera.Dock = System.Windows.Forms.DockStyle.Left;
            this.btnAllutilizziTessera.Image = ((System.Drawing.Image)(resources.GetObject("btnAllutilizziTessera.Image")));
            this.btnAllutilizziTessera.Location = new System.Drawing.Point(312, 3);
            this.btnAllutilizziTessera.Name = "btnAllutilizziTessera";
            this.btnAllutilizziTessera.Size = new System.Drawing.Size(103, 85);
            this.btnAllutilizziTessera.TabIndex = 12;
            this.btnAllutilizziTessera.Text = "Tutti gli Utilizzi";
            this.btnAllutilizziTessera.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            this.btnAllutilizziTessera.UseVisualStyleBackColor = true;
            this.btnAllutilizziTessera.Click += new System.EventHandler(this.btnAllutilizziTessera_Click);
            // 
            // btnUtilizziTessera
            // 
            this.btnUtilizziTessera.Dock = System.Windows.Forms.DockStyle.Left;
            this.btnUtilizziTessera.Image = ((System.Drawing.Image)(resources.GetObject("btnUtilizziTessera.Image")));
            this.btnUtilizziTessera.Location = new System.Drawing.Point(209, 3);
            this.btnUtilizziTessera.Name = "btnUtilizziTessera";
            this.btnUtilizziTessera.Size = new System.Drawing.Size(103, 85);
            this.btnUtilizziTessera.TabIndex = 11;
            this.btnUtilizziTessera.Text = "Dettaglio Utilizzi";
            this.btnUtilizziTessera.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            this.btnUtilizziTessera.UseVisualStyleBackColor = true;
            this.btnUtilizziTessera.Click += new System.EventHandler(this.btnUtilizziTessera_Click);
            // 
            // btnOperazioniTessera
            // 
            this.btnOperazioniTessera.Dock = System.Windows.Forms.DockStyle.Left;
            this.btnOperazioniTessera.Image = ((System.Drawing.Image)(resources.GetObject("btnOperazioniTessera.Image")));
            this.btnOperazioniTessera.Location = new System.Drawing.Point(106, 3);
            this.btnOperazioniTessera.Name = "btnOperazioniTessera";
            this.btnOperazioniTessera.Size = new System.Drawing.Size(103, 85);
            this.btnOperazioniTessera.TabIndex = 10;
            this.btnOperazioniTessera.Text = "Gestione Tessera";
            this.btnOperazioniTessera.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            this.btnOperazioniTessera.UseVisualStyleBackColor = true;
            this.btnOperazioniTessera.Click += new System.EventHandler(this.btnOperazioniTessera_Click);
            // 
            // panel2
            // 
            this.panel2.Dock = System.Windows.Forms.DockStyle.Right;
            this.panel2.Location = new System.Drawing.Point(745, 3);
            this.panel2.Name = "panel2";
            this.panel2.Size = new System.Drawing.Size(10, 85);
            this.panel2.TabIndex = 9;
            // 
            // btnCloseFromSearch
            // 
            this.btnCloseFromSearch.Dock = System.Windows.Forms.DockStyle.Right;
            this.btnCloseFromSearch.Image = ((System.Drawing.Image)(resources.GetObject("btnCloseFromSearch.Image")));
            this.btnCloseFromSearch.Location = new System.Drawing.Point(755, 3);
            this.btnCloseFromSearch.Name = "btnCloseFromSearch";
            this.btnCloseFromSearch.Size = new System.Drawing.Size(132, 85);
            this.btnCloseFromSearch.TabIndex = 8;
            this.btnCloseFromSearch.Text = "Abbandona";
            this.btnCloseFromSearch.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            this.btnCloseFromSearch.UseVisualStyleBackColor = true;
            this.btnCloseFromSearch.Click += new System.EventHandler(this.btnCloseFromSearch_Click);
            // 
            // btnReset
            // 
            this.btnReset.Dock = System.Windows.Forms.DockStyle.Left;
            this.btnReset.Image = ((System.Drawing.Image)(resources.GetObject("btnReset.Image")));
            this.btnReset.Location = new System.Drawing.Point(3, 3);
            this.btnReset.Name = "btnReset";
            this.btnReset.Size = new System.Drawing.Size(103, 85);
            this.btnReset.TabIndex = 5;
            this.btnReset.Text = "Interrompi";
            this.btnReset.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            this.btnReset.UseVisualStyleBackColor = true;
            this.btnReset.Click += new System.EventHandler(this.btnReset_Click);
            // 
            // timerStoppingSearch
            // 
            this.timerStoppingSearch.Interval = 500;
            this.timerStoppingSearch.Tick += new System.EventHandler(this.timerStoppingSearch_Tick);
            // 
            // btnChangeSaldo
            // 
            this.btnChangeSaldo.Dock = System.Windows.Forms.DockStyle.Left;
            this.btnChangeSaldo.Image = ((System.Drawing.Image)(resources.GetObject("btnChangeSaldo.Image")));
            this.btnChangeSaldo.Location = new System.Drawing.Point(415, 3);
            this.btnChangeSaldo.Name = "btnChangeSaldo";
            this.btnChangeSaldo.Size = new System.Drawing.Size(71, 85);
            this.btnChangeSaldo.TabIndex = 13;
            this.btnChangeSaldo.Text = "Cambia Saldo";
            this.btnChangeSaldo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            this.btnChangeSaldo.UseVisualStyleBackColor = true;
            this.btnChangeSaldo.Click += new System.EventHandler(this.btnChangeSaldo_Click);
            // 
            // frmTessere
            // 
            this.ClientSize = new System.Drawing.Size(894, 568);
            this.ControlBox = false;
            this.Controls.Add(this.pnlResult);
            this.Controls.Add(this.pnlSearcher);
            this.Controls.Add(this.lblTitolo);
            this.Name = "frmTessere";
            this.Text = "Ricerca Tessere";
            this.pnlSearcher.ResumeLayout(false);
            this.pnlMenuSearch.ResumeLayout(false);
            this.pnlIntegrativoSearch.ResumeLayout(false);
            this.pnlAnd_OR.ResumeLayout(false);
            this.pnlAnd_OR.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvTessere)).EndInit();
            this.pnlResult.ResumeLayout(false);
            this.pnlSearching.ResumeLayout(false);
            this.ResumeLayout(false);

		}
        #endregion

        
	}
}
