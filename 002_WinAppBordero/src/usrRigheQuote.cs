/*
 * Shows and edits the rows of one bordero quota in a read-only grid, and sizes itself to fit them.
 * AssignData must be called first: it stores the quota, its configuration and the connection name,
 * binds either the DEM rows directly or the ordinary rows through the nested clsRigaQuotaView
 * wrapper, sets the headers and attaches the click handler. Every edit then starts from a cell
 * click, which opens a value dialog, a menu or an event search and writes the result into the
 * bound row only when the user confirms. The add and remove buttons change the quota's row list
 * and the binding source together, and every change ends in ResizeGrid, which grows the control so
 * that no vertical scrolling is needed.
 */
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Priradex.Data;


namespace WinAppBordero
{
    public class usrRigheQuote : UserControl
    {
        #region CONTROLS
        private IContainer components;
        private DataGridView dgvRighe;
        private Panel pnlMenu;
        private clsButtonBase btnDel;
        private clsButtonBase btnAdd;
        private ImageList imageListAddRemove;
        private ToolTip toolTip1;
        #endregion

        #region PROPERTY


        #region Configurazione
        /// <summary>
        /// The quota whose rows are edited. IsQuotaDEM picks which list is used, RigheDEM or Righe,
        /// and the grid, the add and remove buttons and the event search all check it.
        /// </summary>
        public libBordero.Bordero.clsBordQuota Quota { get; set; }
        /// <summary>
        /// Supplies the key/description lists the menus are built from: DescrCampiBordero for the
        /// calculation and comparison fields and DescrCodiciLocali for the venue codes.
        /// GetDescCampoToView returns "" while it is null, but the menus in the click handler and
        /// the event search read it directly.
        /// </summary>
        public libBordero.Bordero.clsBordQuoteConfig Configurazione { get; set; }
        /// <summary>
        /// Used only by GetEventoSpecifico, to open the connection the event search runs on.
        /// </summary>
        public string NomeConnessione { get; set; }

        /// <summary>
        /// Holds the objects the grid shows. These are the DEM rows themselves, or clsRigaQuotaView
        /// wrappers for ordinary rows. AssignData creates a new one, and the add and remove
        /// handlers change it alongside the quota's own list so that the two stay in step.
        /// </summary>
        BindingSource bindingSource { get; set; }
        #endregion

        #endregion

        #region CONSTRUCTOR
        public usrRigheQuote()
        {
            InitializeComponent();
        }
        #endregion

        #region METHODS
        /// <summary>
        /// Looks up the description of a field key in DescrCampiBordero and returns "" when there
        /// is no configuration or the key is not listed. For example, a key present with
        /// description "Incasso" yields "Incasso", while an unknown key yields "". FirstOrDefault
        /// means that the first match wins if a key appears more than once.
        /// </summary>
        string GetDescCampoToView(string key)
        {
            if (Configurazione != null)
            {
                var descr = Configurazione.DescrCampiBordero.Where(q => q.Key == key).FirstOrDefault();
                if (descr != null)
                {
                    return descr.Value;
                }
                else
                {
                    return "";
                }
            }
            else
            {
                return "";
            }

        }

        /// <summary>
        /// Entry point that has to run before the grid can be used, since the click handler and
        /// both buttons read Quota and bindingSource. DEM rows are bound as they are. Ordinary rows
        /// are each wrapped so that the grid can show the field descriptions next to the hidden
        /// field codes.
        /// </summary>
        public void AssignData(libBordero.Bordero.clsBordQuota quota, libBordero.Bordero.clsBordQuoteConfig configurazione, string nomeConnessione)
        {
            Quota = quota;
            Configurazione = configurazione;
            NomeConnessione = nomeConnessione;
            // The two branches differ only in what goes into the binding source. In both, the grid
            // is bound before AssignColHeaders runs, because the headers are set on the columns
            // that binding generates.
            if (Quota.IsQuotaDEM)
            {
                bindingSource = new BindingSource();
                foreach (var item in Quota.RigheDEM)
                {
                    bindingSource.Add(item);
                }

                dgvRighe.DataSource = bindingSource;

                AssignColHeaders();
            }
            else
            {
                bindingSource = new BindingSource();
                foreach (var item in Quota.Righe)
                {
                    clsRigaQuotaView toAdd = new clsRigaQuotaView(item);
                    // A description is looked up only when the row already has a field code, so
                    // rows with a null or empty CampoCalcolo or CampoConfronto show an empty
                    // description rather than a lookup result.
                    toAdd.DescCampoCalcolo = toAdd.CampoCalcolo != null && toAdd.CampoCalcolo != "" ? GetDescCampoToView(toAdd.CampoCalcolo) : "";
                    toAdd.DescCampoConfronto = toAdd.CampoConfronto != null && toAdd.CampoConfronto != ""? GetDescCampoToView(toAdd.CampoConfronto) : "";
                    bindingSource.Add(toAdd);
                }

                dgvRighe.DataSource = bindingSource;

                AssignColHeaders();
            }
            // Sizes the control to the newly bound rows before the user sees them.
            ResizeGrid();

            // The click handler is attached only once the grid has data, because it reads Quota
            // and the bound row of the clicked cell.
            dgvRighe.CellClick += DgvRighe_CellClick;
        }

        /// <summary>
        /// Dispatches a click on a data cell by the column's DataPropertyName. Editable columns
        /// open a dialog or menu seeded with the current value, and the bound row changes only if
        /// the helper returns true, so a cancelled dialog leaves the row as it was. A few DEM
        /// columns only reapply their header or hide themselves. Each click on a data row ends in
        /// ResizeGrid, which also refreshes the grid so the new value is shown.
        /// </summary>
        private void DgvRighe_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            // A RowIndex of -1 is a click on the column header, so it has no bound row to edit and
            // is ignored.
            if (e.RowIndex >= 0)
            {
                var column = dgvRighe.Columns[e.ColumnIndex];

                if (Quota.IsQuotaDEM)
                {
                    // The cast matches what AssignData bound in the DEM branch. The ordinary
                    // branch below casts to the wrapper instead.
                    var itemView = (libBordero.Bordero.clsBordQuotaRigaDEM)dgvRighe.Rows[e.RowIndex].DataBoundItem;

                    switch (column.DataPropertyName)
                    {
                        case "Riga":
                            column.HeaderText = "Riga";
                            break;

                        case "FlagLordoNetto":
                            object flagLordoNetto = itemView.FlagLordoNetto;

                            // A two-entry menu whose keys are the stored codes, L or N. GetMenu
                            // discards the seed value, and only the chosen key is written back,
                            // converted to a string.
                            if (GetMenu(column.HeaderText, new Dictionary<object, string> { { "L", "Lordo" }, { "N", "Netto" } }, ref flagLordoNetto))
                            {
                                itemView.FlagLordoNetto = flagLordoNetto.ToString();
                            }
                            break;

                        case "PercentualeIncasso":
                            decimal percentualeIncasso = itemView.PercentualeIncasso;

                            // Each percentage or amount column uses the same pattern: copy the
                            // current value, let the user edit it in a one-field dialog, and
                            // assign it only on OK.
                            if (GetValueDecimal(column.DataPropertyName, column.HeaderText, ref percentualeIncasso))
                            {
                                itemView.PercentualeIncasso = percentualeIncasso;
                            }
                            break;

                        case "PercentualeDEM":
                            decimal percentualeDEM = itemView.PercentualeDEM;

                            if (GetValueDecimal(column.DataPropertyName, column.HeaderText, ref percentualeDEM))
                            {
                                itemView.PercentualeDEM = percentualeDEM;
                            }
                            break;

                        case "PercentualeSupplemento":
                            decimal percentualeSupplemento = itemView.PercentualeSupplemento;

                            if (GetValueDecimal(column.DataPropertyName, column.HeaderText, ref percentualeSupplemento))
                            {
                                itemView.PercentualeSupplemento = percentualeSupplemento;
                            }
                            break;

                        case "PercentualeOmaggi":
                            decimal percentualeOmaggi = itemView.PercentualeOmaggi;

                            if (GetValueDecimal(column.DataPropertyName, column.HeaderText, ref percentualeOmaggi))
                            {
                                itemView.PercentualeOmaggi = percentualeOmaggi;
                            }
                            break;

                        case "ValoreMinimo":
                            decimal valoreMinimo = itemView.ValoreMinimo;

                            if (GetValueDecimal(column.DataPropertyName, column.HeaderText, ref valoreMinimo))
                            {
                                itemView.ValoreMinimo = valoreMinimo;
                            }
                            break;

                        case "FlagScontoP10":
                            // This boolean flips on every click, without any dialog.
                            itemView.FlagScontoP10 = !itemView.FlagScontoP10;
                            break;

                        case "DataEvento":
                            DateTime dataEvento = itemView.DataEvento;

                            if (GetValueDate(column.DataPropertyName, column.HeaderText, ref dataEvento))
                            {
                                itemView.DataEvento = dataEvento;
                            }
                            break;

                        case "FlagDataEvento":
                            // Clicking these columns only hides them again, the same way
                            // AssignColHeaders hides them when the grid is bound.
                            column.Visible = false;
                            break;

                        case "TitoloEvento":
                            column.HeaderText = "un Titolo Evento";
                            break;

                        case "FlagTitoloEvento":
                            column.Visible = false;
                            break;

                        case "CodiceLocale":
                            column.Visible = false;
                            break;

                        case "FlagCodiceLocale":
                            column.HeaderText = "FlagCodiceLocale";
                            column.Visible = false;
                            break;

                        case "IdSala":
                            column.HeaderText = "una sala specifica";
                            break;

                        case "DescrCodiceLocale":
                            // Builds the menu from DescrCodiciLocali. The chosen key is then
                            // matched back against the same list so that the code and its
                            // description are set together, keeping the visible description column
                            // consistent with the hidden code column.
                            object codLocaleValue = null;
                            Dictionary<object, string> descCodLocDictionary = new Dictionary<object, string>();
                            foreach (var desc in Configurazione.DescrCodiciLocali)
                            {
                                descCodLocDictionary.Add(desc.Key, desc.Value);
                            }
                            if (GetMenu(column.HeaderText, descCodLocDictionary, ref codLocaleValue))
                            {
                                foreach (var desc in Configurazione.DescrCodiciLocali)
                                {
                                    if (desc.Key == codLocaleValue.ToString())
                                    { 
                                        itemView.CodiceLocale = desc.Key;
                                        itemView.DescrCodiceLocale = desc.Value; 
                                    }
                                }
                            }
                            break;

                        case "DataOraEvento":
                            DateTime dataOraEvento = itemView.DataOraEvento;

                            // The date-and-time dialog is used here, whereas DataEvento uses the
                            // date-only one. They are two separate properties on the row.
                            if (GetValueDateTime(column.DataPropertyName, column.HeaderText, ref dataOraEvento))
                            {
                                itemView.DataOraEvento = dataOraEvento;
                            }
                            break;

                        case "FlagEventoSpecifico":

                            libBordero.Bordero.clsSearchSingoloEvento eventoSelezionato = null;

                            // Runs the three-step event search. The row changes only if the user
                            // keeps at least one value of the chosen event.
                            if (GetEventoSpecifico(out eventoSelezionato))
                            {
                                // An event whose time part is midnight is treated as date-only and
                                // goes into DataEvento. Otherwise the full timestamp goes into
                                // DataOraEvento. For example, 21:00 fills DataOraEvento, while
                                // 00:00 fills DataEvento.
                                if (eventoSelezionato.DataOraEvento == eventoSelezionato.DataOraEvento.Date)
                                {
                                    itemView.DataEvento = eventoSelezionato.DataOraEvento;
                                }
                                else
                                {
                                    itemView.DataOraEvento = eventoSelezionato.DataOraEvento;
                                }

                                // A kept venue code also gets its description from the
                                // configuration. If the user chose no code, both the code and its
                                // description are cleared, so a code from an earlier edit does not
                                // remain.
                                if (eventoSelezionato.CodiceLocale != null)
                                {
                                    itemView.CodiceLocale = eventoSelezionato.CodiceLocale;

                                    foreach (var desc in Configurazione.DescrCodiciLocali)
                                    {
                                        if (itemView.CodiceLocale == desc.Key)
                                        {
                                            itemView.DescrCodiceLocale = desc.Value;
                                        }
                                    }
                                }
                                else
                                {
                                    itemView.CodiceLocale = null;
                                    itemView.DescrCodiceLocale = null;
                                }

                                // The title is always overwritten, with null when the user chose
                                // not to keep it.
                                if (eventoSelezionato.TitoloEvento != null)
                                {
                                    itemView.TitoloEvento = eventoSelezionato.TitoloEvento;
                                }
                                else
                                {
                                    itemView.TitoloEvento = null;
                                }
                            }
                            break;
                    }
                }
                else
                {
                    // Ordinary rows are clsRigaQuotaView wrappers, so writes through these
                    // properties reach the quota's own row through subObject.
                    var itemView = (clsRigaQuotaView)dgvRighe.Rows[e.RowIndex].DataBoundItem;

                    switch (column.DataPropertyName)
                    {
                        case "Riga":
                            column.HeaderText = "Riga";
                            break;

                        case "TipoCalcolo":
                            object tipoCalcolo = itemView.TipoCalcolo;

                            // P or F is stored as the calculation type, with the menu showing
                            // Percentuale or Fisso.
                            if (GetMenu(column.HeaderText, new Dictionary<object, string> { { "P", "Percentuale" }, { "F", "Fisso" } }, ref tipoCalcolo))
                            {
                                itemView.TipoCalcolo = tipoCalcolo.ToString();
                            }
                            break;

                        case "CampoConfrontoMAX":
                            decimal campoConfrontoMax = itemView.CampoConfrontoMAX;

                            if (GetValueDecimal(column.DataPropertyName, column.HeaderText, ref campoConfrontoMax))
                            {
                                itemView.CampoConfrontoMAX = campoConfrontoMax;
                            }
                            break;

                        case "CampoConfrontoMIN":
                            decimal campoConfrontoMin = itemView.CampoConfrontoMIN;

                            if (GetValueDecimal(column.DataPropertyName, column.HeaderText, ref campoConfrontoMin))
                            {
                                itemView.CampoConfrontoMIN = campoConfrontoMin;
                            }
                            break;

                        case "NumeroEventoPerSala":
                            long numPerSala = itemView.NumeroEventoPerSala;

                            // GetValueLong returns false when the entered text does not parse as a
                            // long, so a bad entry leaves NumeroEventoPerSala unchanged.
                            if (GetValueLong(column.DataPropertyName, column.HeaderText, ref numPerSala))
                            {
                                itemView.NumeroEventoPerSala = numPerSala;
                            }
                            break;

                        case "ValoreFisso":
                            decimal valoreFisso = itemView.ValoreFisso;

                            if (GetValueDecimal(column.DataPropertyName, column.HeaderText, ref valoreFisso))
                            {
                                itemView.ValoreFisso = valoreFisso;
                            }
                            break;

                        case "Percentuale":
                            decimal perc = itemView.Percentuale;

                            if (GetValueDecimal(column.DataPropertyName, column.HeaderText, ref perc))
                            {
                                itemView.Percentuale = perc;
                            }
                            break;

                        // Unlike the DEM case, the ordinary row has no description property, so
                        // only the code is written back.
                        case "CodiceLocale":

                            object codVal = null;
                            Dictionary<object, string> dict = new Dictionary<object, string>();
                            foreach (var desc in Configurazione.DescrCodiciLocali)
                            {
                                dict.Add(desc.Key, desc.Value);
                            }
                            if (GetMenu(column.HeaderText, dict, ref codVal))
                            {
                                foreach (var desc in Configurazione.DescrCodiciLocali)
                                {
                                    if (desc.Key == codVal.ToString())
                                    {
                                        itemView.CodiceLocale = desc.Key;
                                    }
                                }
                            }

                            break;

                        // The eight entries are, in order, the seven weekdays plus holidays. The
                        // result is encoded as an eight-character mask in that same order.
                        case "GiorniSettimana":

                            object value = null;
                            Dictionary<object, string> items = new Dictionary<object, string>();
                            items.Add("1", "Lunedi");
                            items.Add("2", "Martedi");
                            items.Add("3", "Mercoledi");
                            items.Add("4", "Giovedi");
                            items.Add("5", "Venerdi");
                            items.Add("6", "Sabato");
                            items.Add("7", "Domenica");
                            items.Add("8", "Festivi");
                            // This is the multi-choice menu. Its result is cast to a dictionary of
                            // the checked entries, and any exception from that cast or the loop
                            // leaves GiorniSettimana unchanged.
                            if (GetMenuCheck(column.HeaderText, items, ref value))
                            {
                                try
                                {
                                    Dictionary<object, string> giorniCheck = (Dictionary<object, string>)value;
                                    string giorni = "";

                                    // Walks the fixed list in order and writes 1 for each checked
                                    // entry and 0 for the rest. For example, checking Lunedi and
                                    // Sabato gives "10000100".
                                    foreach (var giornoS in items)
                                    {
                                        if (giorniCheck.Where(w => w.Key == giornoS.Key).Any())
                                        {
                                            giorni += "1";
                                        }
                                        else
                                        {
                                            giorni += "0";
                                        }
                                    }
                                    itemView.GiorniSettimana = giorni;
                                }
                                catch (Exception)
                                {

                                }

                            }

                            break;

                        // Clicking a code column or its description column opens the same two-step
                        // choice. The column then decides which code and description pair is set.
                        case "DescCampoConfronto":
                        case "DescCampoCalcolo":
                        case "CampoConfronto":
                        case "CampoCalcolo":

                            object valueCampoConfronto = null;
                            Dictionary<object, string> itemsCampiBordero = new Dictionary<object, string>();
                            object selTipoBordero = "";
                            itemsCampiBordero.Add("S", "Valori unitari");
                            itemsCampiBordero.Add("B", "Totali Bordero");
                            itemsCampiBordero.Add("D", "Totali Giornata");

                            //PRIMA SCELGO SE VALORI UNITARI O PER BORDERO
                            if (GetMenu(column.HeaderText, itemsCampiBordero, ref selTipoBordero))
                            {
                                //CONTROLLO DA CHI RECUPERARE LA LISTA DEI CAMPI DA UTILIZZARE
                                Dictionary<object, string> dCampi = new Dictionary<object, string>();

                                // The second menu lists only the fields of the group chosen in the
                                // first one: keys with neither a B_ nor a D_ prefix, keys starting
                                // with B_, or keys starting with D_.
                                foreach (var item in selTipoBordero == (object)"S" ? Configurazione.DescrCampiBordero.Where(q => !q.Key.StartsWith("B_") && !q.Key.StartsWith("D_")) : selTipoBordero == (object)"B" ? 
                                    Configurazione.DescrCampiBordero.Where(q => q.Key.StartsWith("B_")) :
                                    Configurazione.DescrCampiBordero.Where(q => q.Key.StartsWith("D_")))
                                {
                                    dCampi.Add(item.Key, item.Value);
                                }

                                if (GetMenu(column.HeaderText, dCampi, ref valueCampoConfronto))
                                {
                                    // The chosen key is looked up again in the full list so that
                                    // the code and the description are stored together. A key that
                                    // is not found changes nothing.
                                    var select = Configurazione.DescrCampiBordero.Where(w => w.Key == valueCampoConfronto.ToString()).FirstOrDefault();
                                    if (select != null)
                                    {
                                        if (column.DataPropertyName == "CampoConfronto" || column.DataPropertyName == "DescCampoConfronto")
                                        {
                                            itemView.CampoConfronto = select.Key;
                                            itemView.DescCampoConfronto = select.Value;
                                        }
                                        else if (column.DataPropertyName == "CampoCalcolo" || column.DataPropertyName == "DescCampoCalcolo")
                                        {
                                            itemView.CampoCalcolo = select.Key;
                                            itemView.DescCampoCalcolo = select.Value;
                                        }
                                    }
                                }
                            }

                            break;
                    }
                }

                ResizeGrid();
            }
        }

        /// <summary>
        /// Makes the grid exactly as tall as its header plus its rows, plus the horizontal
        /// scrollbar when it is shown, then sizes the control to the menu panel plus the grid plus
        /// 2 pixels. For example, a 30-pixel header, two 25-pixel rows and a hidden scrollbar give
        /// a grid 80 pixels tall and a client height of 37 + 80 + 2 = 119.
        /// </summary>
        public void ResizeGrid()
        {
            // Switching the mode to None and back to AllCells makes the grid recompute the column
            // widths for the current cell contents.
            dgvRighe.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None;
            dgvRighe.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells;

            dgvRighe.AutoResizeRows(DataGridViewAutoSizeRowsMode.AllCells);
            dgvRighe.AutoResizeRows(DataGridViewAutoSizeRowsMode.AllCells);

            dgvRighe.Refresh();

            int tolHeight = dgvRighe.ColumnHeadersHeight;
            foreach (DataGridViewRow item in dgvRighe.Rows)
            {
                tolHeight += item.Height;
            }
            // The grid only ever shows a horizontal scrollbar, and it takes space inside the
            // grid's height, so its height is added when it is visible.
            if (dgvRighe.Controls.OfType<HScrollBar>().First().Visible)
            {
                tolHeight += dgvRighe.Controls.OfType<HScrollBar>().First().Height;
            }
            dgvRighe.Height = tolHeight;

            // Only the height changes. The width is kept, and the docked grid and panel follow it.
            this.ClientSize = new Size(this.ClientSize.Width, pnlMenu.Height + dgvRighe.Height + 2);
        }

        /// <summary>
        /// Sets the header of each bound column by its DataPropertyName and hides the DEM flag and
        /// code columns. Several DEM headers include Quota.Descr, so a description "X" gives
        /// headers such as "% X". Columns not matched keep the header that binding generated.
        /// </summary>
        public void AssignColHeaders()
        {
            if (Quota.IsQuotaDEM)
            {
                foreach (DataGridViewColumn item in dgvRighe.Columns)
                {
                    switch (item.DataPropertyName)
                    {
                        case "Riga":
                            item.HeaderText = "Riga";
                            break;

                        case "FlagLordoNetto":
                            item.HeaderText = "calcolo sul Lordo o Netto"; 
                            break;

                        case "PercentualeIncasso":
                            item.HeaderText = "% Incasso da considerare";
                            break;

                        case "PercentualeDEM":
                            item.HeaderText = "% " + Quota.Descr;
                            break;

                        case "PercentualeSupplemento":
                            item.HeaderText = string.Format("applica {0} se il Supplemento supera una % del prezzo del biglietto", Quota.Descr);
                            break;

                        case "PercentualeOmaggi":
                            item.HeaderText = string.Format("% Omaggi ai fini {0}", Quota.Descr);
                            break;

                        case "ValoreMinimo":
                            item.HeaderText = string.Format("Valore Minimo {0} da pagare comunque", Quota.Descr);
                            break;

                        case "FlagScontoP10":
                            item.HeaderText = "Sconto prestaz. Compl. P10";
                            break;

                        case "DataEvento":
                            item.HeaderText = "una Data Evento";
                            break;

                        case "FlagDataEvento":
                            item.Visible = false;
                            break;

                        case "TitoloEvento":
                            item.HeaderText = "un Titolo Evento";
                            break;

                        case "FlagTitoloEvento":
                            item.Visible = false;
                            break;

                        case "CodiceLocale":
                            item.Visible = false;
                            break;

                        case "FlagCodiceLocale":
                            item.HeaderText = "FlagCodiceLocale";
                            item.Visible = false;
                            break;

                        case "IdSala":
                            item.HeaderText = "una sala specifica";
                            break;

                        case "DescrCodiceLocale":
                            item.HeaderText = "un Codice Locale";
                            break;

                        case "DataOraEvento":
                            item.HeaderText = "una data e ora Evento";
                            break;

                        case "FlagEventoSpecifico":
                            item.HeaderText = "Ricerca evento";
                            break;
                    }
                }
            }
            else
            {
                foreach (DataGridViewColumn item in dgvRighe.Columns)
                {
                    switch (item.DataPropertyName)
                    {
                        case "Riga":
                            item.HeaderText = "Riga";
                            break;

                        case "CodiceLocale":
                            item.HeaderText = "un Codice locale";
                            break;

                        case "GiorniSettimana":
                            item.HeaderText = "Giorni Settimana";
                            break;

                        case "NumeroEventoPerSala":
                            item.HeaderText = "Num. Evento per sala";
                            break;

                        // The code columns of the ordinary rows are not browsable and so are never
                        // generated. Their description columns carry the labels instead.
                        case "DescCampoConfronto":
                            item.HeaderText = "Campo Confronto";
                            break;

                        case "CampoConfrontoMIN":
                            item.HeaderText = "Valore Minimo";
                            break;

                        case "CampoConfrontoMAX":
                            item.HeaderText = "Valore Massimo";
                            break;

                        case "DescCampoCalcolo":
                            item.HeaderText = "Calcola una % di";
                            break;

                        case "TipoCalcolo":
                            item.HeaderText = "Calcola % o applica valore fisso";
                            break;

                        case "Percentuale":
                            item.HeaderText = "Percentuale" ;
                            break;
                    }
                }
            }
        }

        /// <summary>
        /// Shows a one-field decimal dialog seeded with the current value. It returns true, with
        /// the edited value in value, only when the user presses OK and the returned data contains
        /// the item with the same Code. On cancel, value is untouched and the result is false.
        /// </summary>
        public bool GetValueDecimal(string Code, string descr, ref decimal value)
        {
            List<clsItemGenericData> lista = new List<clsItemGenericData>();
            lista.Add(new clsItemGenericData(Code, descr, clsItemGenericData.EnumGenericDataType.TypeNumDecimal, value, false, true, "", null, ComboBoxStyle.DropDown));

            frmGetGenericData frmCampo = new frmGetGenericData(descr, lista);
            bool result = false;
            if (frmCampo.ShowDialog() == DialogResult.OK)
            {
                lista = frmCampo.Data;

                foreach (var item in lista)
                {
                    if (item.Code == Code)
                    {
                        result = true;
                        // The value comes back from the dialog as an object and is unboxed as the
                        // decimal type the field was declared with.
                        value = (decimal)item.Value;
                        break;
                    }
                }

            }
            // Disposed by hand because a form shown with ShowDialog is not disposed when it
            // closes.
            frmCampo.Dispose();
            return result;
        }

        /// <summary>
        /// Same flow as GetValueDecimal for an integer field. The value is parsed from its text
        /// with long.TryParse, so text that does not parse gives false and callers leave their
        /// field unchanged.
        /// </summary>
        public bool GetValueLong(string Code, string descr, ref long value)
        {
            List<clsItemGenericData> lista = new List<clsItemGenericData>();
            lista.Add(new clsItemGenericData(Code, descr, clsItemGenericData.EnumGenericDataType.TypeNumInt, value, false, true, "", null, ComboBoxStyle.DropDown));

            frmGetGenericData frmCampo = new frmGetGenericData(descr, lista);
            bool result = false;
            if (frmCampo.ShowDialog() == DialogResult.OK)
            {
                lista = frmCampo.Data;

                foreach (var item in lista)
                {
                    if (item.Code == Code)
                    {
                        result = long.TryParse(item.Value.ToString(), out value);
                        break;
                    }
                }

            }
            frmCampo.Dispose();
            return result;
        }

        /// <summary>
        /// Same flow for a date-only field. The date-and-time variant below differs only in the
        /// field type it asks the dialog for.
        /// </summary>
        public bool GetValueDate(string Code, string descr, ref DateTime value)
        {
            List<clsItemGenericData> lista = new List<clsItemGenericData>();
            lista.Add(new clsItemGenericData(Code, descr, clsItemGenericData.EnumGenericDataType.TypeDate, value, false, true, "", null, ComboBoxStyle.DropDown));

            frmGetGenericData frmCampo = new frmGetGenericData(descr, lista);
            bool result = false;

            if (frmCampo.ShowDialog() == DialogResult.OK)
            {
                lista = frmCampo.Data;

                foreach (var item in lista)
                {
                    if (item.Code == Code)
                    {
                        result = true;
                        value = (DateTime)item.Value;
                        break;
                    }
                }

            }
            frmCampo.Dispose();
            return result;
        }

        public bool GetValueDateTime(string Code, string descr, ref DateTime value)
        {
            List<clsItemGenericData> lista = new List<clsItemGenericData>();
            lista.Add(new clsItemGenericData(Code, descr, clsItemGenericData.EnumGenericDataType.TypeDateTime, value, false, true, "", null, ComboBoxStyle.DropDown));

            frmGetGenericData frmCampo = new frmGetGenericData(descr, lista);
            bool result = false;

            if (frmCampo.ShowDialog() == DialogResult.OK)
            {
                lista = frmCampo.Data;

                foreach (var item in lista)
                {
                    if (item.Code == Code)
                    {
                        result = true;
                        value = (DateTime)item.Value;
                        break;
                    }
                }

            }
            frmCampo.Dispose();
            return result;
        }

        /// <summary>
        /// Returns true when clsUtility.MenuGenerico returns a choice, with the chosen key in
        /// value. A null return means nothing was chosen. The value passed in is never used as a
        /// default.
        /// </summary>
        public bool GetMenu(string descr, Dictionary<object,string> items, ref object value)
        {
            value = null;

            value = clsUtility.MenuGenerico(descr, items, null, null, false);
            return value != null;
        }

        /// <summary>
        /// Identical to GetMenu except for the final true argument. Its caller treats the result as
        /// a dictionary of the checked entries.
        /// </summary>
        public bool GetMenuCheck(string descr, Dictionary<object, string> items, ref object value)
        {
            value = null;

            value = clsUtility.MenuGenerico(descr, items, null, null, true);
            return value != null;
        }

        /// <summary>
        /// Runs the event search in three dialogs: search criteria, a list of matching events, and
        /// then a choice of which of the chosen event's values to keep. It returns true only when
        /// at least one value was kept. eventoSelezionato then holds just the kept values, and the
        /// others stay at their defaults.
        /// </summary>
        public bool GetEventoSpecifico(out libBordero.Bordero.clsSearchSingoloEvento eventoSelezionato)
        {
            eventoSelezionato = null;
            bool result = false;
            clsItemGenericData item = null;
            List<clsItemGenericData> lst = new List<clsItemGenericData>();
            //DATA INIZIO
            lst.Add(new clsItemGenericData("INIZIO_DATA_EVENTO", "Dalla data", clsItemGenericData.EnumGenericDataType.TypeDate, DateTime.Now.Date, false, true, "", null, ComboBoxStyle.DropDown));
            //DATA FINE
            lst.Add(new clsItemGenericData("FINE_DATA_EVENTO", "Alla data", clsItemGenericData.EnumGenericDataType.TypeDate, DateTime.Now.Date, false, true, "", null, ComboBoxStyle.DropDown));

            // The venue dropdown lists every configured code plus a "tutti" entry with an empty
            // code. Because an empty code is skipped when the search is built, "tutti" means no
            // venue filter.
            List<clsItemGenericData> lstCodiciLocali = new List<clsItemGenericData>();
            foreach (var codiciLocali in Configurazione.DescrCodiciLocali)
            {
                item = new clsItemGenericData(codiciLocali.Key, codiciLocali.Value, clsItemGenericData.EnumGenericDataType.TypeString, codiciLocali.Key, true, true, "", null, ComboBoxStyle.DropDown);
                lstCodiciLocali.Add(item);
            }
            item = new clsItemGenericData("", "tutti", clsItemGenericData.EnumGenericDataType.TypeString, "", true, true, "", null, ComboBoxStyle.DropDown);
            lstCodiciLocali.Add(item);

            clsItemGenericData objCodiceLocale = new clsItemGenericData("CODICE_LOCALE", "Codice Locale", clsItemGenericData.EnumGenericDataType.TypeString,"", false, true, "", lstCodiciLocali, ComboBoxStyle.DropDownList);
            lst.Add(objCodiceLocale);

            lst.Add(new clsItemGenericData("TITOLO", "Titolo", clsItemGenericData.EnumGenericDataType.TypeString, "", false, true, "", null, ComboBoxStyle.DropDown));


            // If the search dialog is cancelled, the method returns false at once.
            frmGetGenericData frmGetEvento = new frmGetGenericData("Ricerca un evento", lst);

            if (frmGetEvento.ShowDialog() == DialogResult.OK)
            {
                lst = frmGetEvento.Data;
                libBordero.Bordero.clsSearchEvento searchEvento = new libBordero.Bordero.clsSearchEvento();

                // Both dates are always in the list, so the date filter is always on. The venue
                // and title filters are on only when a non-empty value was given.
                foreach (clsItemGenericData val in lst)
                {
                    if (val.Code == "INIZIO_DATA_EVENTO")
                    {
                        searchEvento.FlagDataEvento = true;
                        searchEvento.InizioDataEvento = ((DateTime)val.Value).Date;
                    }
                    else if (val.Code == "FINE_DATA_EVENTO")
                    {
                        searchEvento.FlagDataEvento = true;
                        searchEvento.FineDataEvento = ((DateTime)val.Value).Date;
                    }
                    else if (val.Code == "CODICE_LOCALE")
                    {
                        if (val.Value != null && !string.IsNullOrEmpty(val.Value.ToString()))
                        {
                            searchEvento.FlagCodiceLocale = true;
                            searchEvento.CodiceLocale = val.Value.ToString();
                        }
                       
                    }
                    else if (val.Code == "TITOLO")
                    {
                        if (val.Value != null && !string.IsNullOrEmpty(val.Value.ToString()))
                        {
                            searchEvento.FlagTitolo = true;
                            searchEvento.Titolo = val.Value.ToString();
                        }
                    }
                }

                try
                {
                    // The kind of search is chosen from the quota type.
                    if (Quota.IsQuotaDEM)
                    {
                        searchEvento.TipoRicerca = "RicercaEventoDem";
                    }
                    else
                    {
                        searchEvento.TipoRicerca = "RicercaTitoloDem";
                    }


                    // The connection is opened for this one search and closed and disposed as soon
                    // as the results are read.
                    IConnection m_DataManager = libBordero.Bordero.GetConnection(NomeConnessione);

                    List<libBordero.Bordero.clsSearchSingoloEvento> listaEventi = libBordero.Bordero.RicercaEventi(m_DataManager, 1, searchEvento);

                    m_DataManager.Close();
                    m_DataManager.Dispose();

                    // With no events found, result stays false and nothing more is asked.
                    if (listaEventi != null && listaEventi.Count > 0)
                    {
                        libBordero.Bordero.clsSearchSingoloEvento objEventoSel = null;

                        frmSearchEvento frmSearch = new frmSearchEvento(listaEventi);

                        // Cancelling the list, or confirming without a selection, leaves
                        // objEventoSel null, so the method ends with false.
                        if (frmSearch.ShowDialog() == DialogResult.OK)
                        {
                            if (frmSearch.EventoSelezionato != null)
                            {
                                objEventoSel = frmSearch.EventoSelezionato;
                            }
                        }
                        frmSearch.Close();
                        frmSearch.Dispose();


                        if (objEventoSel != null)
                        {
                            // A text entry with a null value whose description heads the dialog.
                            List<clsItemGenericData> lstModificaEvento = new List<clsItemGenericData>();
                            lstModificaEvento.Add(new clsItemGenericData("TITLE", "Selezionare i dati necessari alle impostazioni della regola", clsItemGenericData.EnumGenericDataType.TypeString, null, true, true, "", null, ComboBoxStyle.DropDown));

                            List<clsItemGenericData> lstForDataEvento = null;
                            lstForDataEvento = new List<clsItemGenericData>();
                            // Each kept field is a dropdown with two options: the event's own
                            // value, or a "NESSUN..." option whose value is null. Choosing the
                            // null option drops that field from the result.
                            lstForDataEvento.Add(new clsItemGenericData("DATA_EVENTO", objEventoSel.DataOraEvento.Date.ToLongDateString(), clsItemGenericData.EnumGenericDataType.TypeDate, objEventoSel.DataOraEvento.Date, false, true, "", null, ComboBoxStyle.DropDown));
                            lstForDataEvento.Add(new clsItemGenericData("DATA_EVENTO", "NESSUNA DATA", clsItemGenericData.EnumGenericDataType.TypeDate, null, false, true, "", null, ComboBoxStyle.DropDown));
                            lstModificaEvento.Add(new clsItemGenericData("DATA_EVENTO", "Data evento", clsItemGenericData.EnumGenericDataType.TypeDate, objEventoSel.DataOraEvento.Date, false, true, "", lstForDataEvento, ComboBoxStyle.DropDownList));

                            lstForDataEvento = new List<clsItemGenericData>();
                            lstForDataEvento.Add(new clsItemGenericData("DATA_ORA_EVENTO", objEventoSel.DataOraEvento.Date.ToLongDateString() + " " + objEventoSel.DataOraEvento.ToLongTimeString(), clsItemGenericData.EnumGenericDataType.TypeDateTime, objEventoSel.DataOraEvento, false, true, "", null, ComboBoxStyle.DropDown));
                            lstForDataEvento.Add(new clsItemGenericData("DATA_ORA_EVENTO", "NESSUNA DATA/ORA", clsItemGenericData.EnumGenericDataType.TypeDateTime, null, false, true, "", null, ComboBoxStyle.DropDown));
                            lstModificaEvento.Add(new clsItemGenericData("DATA_ORA_EVENTO", "Data/Ora evento", clsItemGenericData.EnumGenericDataType.TypeDateTime, objEventoSel.DataOraEvento, false, true, "", lstForDataEvento, ComboBoxStyle.DropDownList));

                            lstForDataEvento = new List<clsItemGenericData>();
                            lstForDataEvento.Add(new clsItemGenericData("CODICE_LOCALE", objEventoSel.CodiceLocale, clsItemGenericData.EnumGenericDataType.TypeString, objEventoSel.CodiceLocale, false, true, "", null, ComboBoxStyle.DropDown));
                            lstForDataEvento.Add(new clsItemGenericData("CODICE_LOCALE", "NESSUN CODICE LOCALE", clsItemGenericData.EnumGenericDataType.TypeString, null, false, true, "", null, ComboBoxStyle.DropDown));
                            lstModificaEvento.Add(new clsItemGenericData("CODICE_LOCALE", "Codice Locale", clsItemGenericData.EnumGenericDataType.TypeString, "", false, true, "", lstForDataEvento, ComboBoxStyle.DropDownList));

                            lstForDataEvento = new List<clsItemGenericData>();
                            lstForDataEvento.Add(new clsItemGenericData("TITOLO_EVENTO", objEventoSel.TitoloEvento, clsItemGenericData.EnumGenericDataType.TypeString, objEventoSel.TitoloEvento, false, true, "", null, ComboBoxStyle.DropDown));
                            lstForDataEvento.Add(new clsItemGenericData("TITOLO_EVENTO", "NESSUN TITOLO EVENTO", clsItemGenericData.EnumGenericDataType.TypeString, null, false, true, "", null, ComboBoxStyle.DropDown));
                            lstModificaEvento.Add(new clsItemGenericData("TITOLO_EVENTO", "Titolo Evento", clsItemGenericData.EnumGenericDataType.TypeString, "", false, true, "", lstForDataEvento, ComboBoxStyle.DropDownList));


                            frmGetGenericData frmSetValues = new frmGetGenericData("Seleziona dati evento", lstModificaEvento);
                            if (frmSetValues.ShowDialog() == DialogResult.OK)
                            {
                                lstModificaEvento = frmSetValues.Data;

                                // The result object is created on the first non-null value. Both
                                // the date and the date-and-time entries write DataOraEvento, so
                                // when both are kept, whichever comes later in the returned list
                                // wins.
                                foreach (clsItemGenericData val in lstModificaEvento)
                                {
                                    if (val.Code == "DATA_EVENTO" && val.Value != null)
                                    {
                                        if (eventoSelezionato == null)
                                        {
                                            eventoSelezionato = new libBordero.Bordero.clsSearchSingoloEvento();
                                        }
                                        eventoSelezionato.DataOraEvento = ((DateTime)val.Value).Date;
                                    }
                                    else if (val.Code == "DATA_ORA_EVENTO" && val.Value != null)
                                    {
                                        if (eventoSelezionato == null)
                                        {
                                            eventoSelezionato = new libBordero.Bordero.clsSearchSingoloEvento();
                                        }
                                        eventoSelezionato.DataOraEvento = (DateTime)val.Value;
                                    }
                                    else if (val.Code == "CODICE_LOCALE" && val.Value != null)
                                    {
                                        if (eventoSelezionato == null)
                                        {
                                            eventoSelezionato = new libBordero.Bordero.clsSearchSingoloEvento();
                                        }
                                        eventoSelezionato.CodiceLocale = val.Value.ToString();
                                    }
                                    else if (val.Code == "TITOLO_EVENTO" && val.Value != null)
                                    {
                                        if (eventoSelezionato == null)
                                        {
                                            eventoSelezionato = new libBordero.Bordero.clsSearchSingoloEvento();
                                        }
                                        eventoSelezionato.TitoloEvento = val.Value.ToString();
                                    }
                                }
                            }
                            frmSetValues.Close();
                            frmSetValues.Dispose();
                            // True only when at least one field had a value. Any exception during
                            // the search or the dialogs is caught, and result stays false.
                            result = eventoSelezionato != null ;
                        }
                    }
                }
                catch (Exception)
                {

                }
            }
            return result;
        }
        #endregion

        #region EVENT
        /// <summary>
        /// Adds an empty row numbered one past the highest existing Riga, or 1 for an empty list.
        /// For example, rows numbered 1, 2 and 5 give a new row 6. It goes into both the quota's
        /// list and the binding source.
        /// </summary>
        private void btnAdd_Click(object sender, EventArgs e)
        {
            if (Quota.IsQuotaDEM)
            {
                libBordero.Bordero.clsBordQuotaRigaDEM toAdd = new libBordero.Bordero.clsBordQuotaRigaDEM();
                // The numbering looks for the highest value, not the count, so gaps left by
                // removed rows are not reused.
                toAdd.Riga = Quota.RigheDEM != null && Quota.RigheDEM.Count > 0 ? Quota.RigheDEM.Max(w => w.Riga) + 1 : 1;
                Quota.RigheDEM.Add(toAdd);
                bindingSource.Add(toAdd);
            }
            else
            {
                var riga = new libBordero.Bordero.clsBordQuotaRiga();
                clsRigaQuotaView toAdd = new clsRigaQuotaView(riga);
                // The wrapper's Riga setter writes through to riga, so the number lands on the
                // object that is added to Quota.Righe.
                toAdd.Riga = Quota.Righe != null && Quota.Righe.Count > 0 ? Quota.Righe.Max(w => w.Riga) + 1 : 1;
                // The quota holds the row, the binding source its view, as AssignData has them.
                Quota.Righe.Add(riga);
                bindingSource.Add(toAdd);
            }
            // The first row of an empty quota gives the list its type; Mono's grid makes no columns
            // for it until it is bound again.
            if (dgvRighe.Columns.Count == 0)
            {
                dgvRighe.DataSource = null;
                dgvRighe.DataSource = bindingSource;
                AssignColHeaders();
            }

            // The new row changes the grid's height, so the control is resized.
            ResizeGrid();
        }

        /// <summary>
        /// Removes the row of the first selected cell from both the quota's list and the binding
        /// source. With nothing selected, it only resizes.
        /// </summary>
        private void btnDel_Click(object sender, EventArgs e)
        {
            if(dgvRighe.SelectedCells.Count > 0)
            {
                var rowIndex = dgvRighe.SelectedCells[0].RowIndex;

                if (Quota.IsQuotaDEM)
                {
                    var toDelView = (libBordero.Bordero.clsBordQuotaRigaDEM)dgvRighe.Rows[rowIndex].DataBoundItem;
                    Quota.RigheDEM.Remove(toDelView);
                    bindingSource.Remove(toDelView);
                }
                else
                {
                    var toDelView = (clsRigaQuotaView)dgvRighe.Rows[rowIndex].DataBoundItem;
                    // For ordinary rows, the quota holds the wrapped row and not the view, so
                    // subObject is removed from Quota.Righe and the view from the binding source.
                    Quota.Righe.Remove(toDelView.subObject);
                    bindingSource.Remove(toDelView);
                }
            }

            ResizeGrid();
        }
        #endregion

        #region DESIGNER
        /// <summary>
        /// Disposes the container that holds the image list and the tooltip, then the control
        /// itself.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// The grid is read-only and edited only from code, so every change goes through the click
        /// handler's dialogs. It has only a horizontal scrollbar, which is why ResizeGrid grows its
        /// height. The 37-pixel menu panel holding the add and remove buttons sits above it.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new Container();
            ComponentResourceManager resources = new ComponentResourceManager(typeof(usrRigheQuote));
            this.dgvRighe = new DataGridView();
            this.pnlMenu = new Panel();
            this.btnDel = new clsButtonBase();
            this.btnAdd = new clsButtonBase();
            this.imageListAddRemove = new ImageList(this.components);
            this.toolTip1 = new ToolTip(this.components);
            ((ISupportInitialize)(this.dgvRighe)).BeginInit();
            this.pnlMenu.SuspendLayout();
            this.SuspendLayout();
            // 
            // dgvRighe
            // 
            this.dgvRighe.AllowUserToAddRows = false;
            this.dgvRighe.AllowUserToDeleteRows = false;
            this.dgvRighe.AllowUserToResizeColumns = false;
            this.dgvRighe.AllowUserToResizeRows = false;
            this.dgvRighe.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells;
            this.dgvRighe.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvRighe.Dock = DockStyle.Top;
            this.dgvRighe.EditMode = DataGridViewEditMode.EditProgrammatically;
            this.dgvRighe.Location = new Point(0, 37);
            this.dgvRighe.Name = "dgvRighe";
            this.dgvRighe.ReadOnly = true;
            this.dgvRighe.RowHeadersVisible = false;
            this.dgvRighe.ScrollBars = ScrollBars.Horizontal;
            this.dgvRighe.SelectionMode = DataGridViewSelectionMode.CellSelect;
            this.dgvRighe.Size = new Size(349, 29);
            this.dgvRighe.TabIndex = 0;
            // 
            // pnlMenu
            // 
            this.pnlMenu.Controls.Add(this.btnDel);
            this.pnlMenu.Controls.Add(this.btnAdd);
            this.pnlMenu.Dock = DockStyle.Top;
            this.pnlMenu.Location = new Point(0, 0);
            this.pnlMenu.Name = "pnlMenu";
            this.pnlMenu.Size = new Size(349, 37);
            this.pnlMenu.TabIndex = 1;
            // 
            // btnDel
            // 
            this.btnDel.CheckState = CheckState.Indeterminate;
            this.btnDel.Dock = DockStyle.Left;
            this.btnDel.Font = new Font("Calibri", 15.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.btnDel.ImageIndex = 1;
            this.btnDel.ImageList = this.imageListAddRemove;
            this.btnDel.Location = new Point(36, 0);
            this.btnDel.Name = "btnDel";
            this.btnDel.Size = new Size(36, 37);
            this.btnDel.TabIndex = 1;
            this.toolTip1.SetToolTip(this.btnDel, "Rimuovi riga");
            this.btnDel.UseVisualStyleBackColor = true;
            this.btnDel.Click += new EventHandler(this.btnDel_Click);
            // 
            // btnAdd
            // 
            this.btnAdd.CheckState = CheckState.Indeterminate;
            this.btnAdd.Dock = DockStyle.Left;
            this.btnAdd.Font = new Font("Calibri", 15.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.btnAdd.ImageIndex = 0;
            this.btnAdd.ImageList = this.imageListAddRemove;
            this.btnAdd.Location = new Point(0, 0);
            this.btnAdd.Name = "btnAdd";
            this.btnAdd.Size = new Size(36, 37);
            this.btnAdd.TabIndex = 0;
            this.toolTip1.SetToolTip(this.btnAdd, "Aggiungi riga");
            this.btnAdd.UseVisualStyleBackColor = true;
            this.btnAdd.Click += new EventHandler(this.btnAdd_Click);
            // 
            // imageListAddRemove
            // 
            this.imageListAddRemove.ImageStream = ((ImageListStreamer)(resources.GetObject("imageListAddRemove.ImageStream")));
            this.imageListAddRemove.TransparentColor = Color.Transparent;
            this.imageListAddRemove.Images.SetKeyName(0, "miniplus.ico");
            this.imageListAddRemove.Images.SetKeyName(1, "miniminus.ico");
            // 
            // toolTip1
            // 
            this.toolTip1.IsBalloon = true;
            // 
            // usrRigheQuote
            // 
            this.AutoScaleMode = AutoScaleMode.None;
            this.BorderStyle = BorderStyle.FixedSingle;
            this.Controls.Add(this.dgvRighe);
            this.Controls.Add(this.pnlMenu);
            this.Font = new Font("Calibri", 12F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.Name = "usrRigheQuote";
            this.Size = new Size(349, 148);
            ((ISupportInitialize)(this.dgvRighe)).EndInit();
            this.pnlMenu.ResumeLayout(false);
            this.ResumeLayout(false);
        }
        #endregion

        #region classes
        /// <summary>
        /// Wraps an ordinary quota row for display. The properties marked new hide those of the
        /// base class and read and write the wrapped row, so grid edits reach the object held in
        /// Quota.Righe. It also adds the two description properties, which only the view holds.
        /// </summary>
        class clsRigaQuotaView : libBordero.Bordero.clsBordQuotaRiga
        {
            /// <summary>
            /// The row in Quota.Righe that this view edits. btnDel uses it to remove that row from
            /// the quota.
            /// </summary>
            internal libBordero.Bordero.clsBordQuotaRiga subObject { get; set; }

            public new long Riga
            {
                get { return subObject.Riga; }
                set { subObject.Riga = value; }
            }

            public new string CodiceLocale
            {
                get { return subObject.CodiceLocale; }
                set { subObject.CodiceLocale = value; }
            }

            public new string GiorniSettimana
            {
                get { return subObject.GiorniSettimana; }
                set { subObject.GiorniSettimana = value; }
            }

            public new long NumeroEventoPerSala
            {
                get { return subObject.NumeroEventoPerSala; }
                set { subObject.NumeroEventoPerSala = value; }
            }

            /// <summary>
            /// Not browsable, so the grid generates no column for the code, and the user sees and
            /// clicks DescCampoConfronto instead.
            /// </summary>
            [Browsable(false)]
            public new string CampoConfronto
            {
                get { return subObject.CampoConfronto; }
                set { subObject.CampoConfronto = value; }
            }
            /// <summary>
            /// Kept only on the view and never copied into the row. It is filled by AssignData and
            /// whenever a comparison field is chosen.
            /// </summary>
            public string DescCampoConfronto { get; set; }

            public new decimal CampoConfrontoMIN
            {
                get { return subObject.CampoConfrontoMIN; }
                set { subObject.CampoConfrontoMIN = value; }
            }

            public new decimal CampoConfrontoMAX
            {
                get { return subObject.CampoConfrontoMAX; }
                set { subObject.CampoConfrontoMAX = value; }
            }

            [Browsable(false)]
            public new string CampoCalcolo
            {
                get { return subObject.CampoCalcolo; }
                set { subObject.CampoCalcolo = value; }
            }

            public new string TipoCalcolo
            {
                get { return subObject.TipoCalcolo; }
                set { subObject.TipoCalcolo = value; }
            }

            /// <summary>
            /// Like DescCampoConfronto, this description lives only on the view and pairs with the
            /// hidden CampoCalcolo code.
            /// </summary>
            public string DescCampoCalcolo { get; set; }


            public new decimal ValoreFisso
            {
                get { return subObject.ValoreFisso; }
                set { subObject.ValoreFisso = value; }
            }

            public new decimal Percentuale
            {
                get { return subObject.Percentuale; }
                set { subObject.Percentuale = value; }
            }

            /// <summary>
            /// Private, so a view can only be created around an existing row through the public
            /// constructor.
            /// </summary>
            private clsRigaQuotaView()
            {
                
            }

            public clsRigaQuotaView(libBordero.Bordero.clsBordQuotaRiga riga) : this()
            {
                subObject = riga;
            }
        }
        #endregion
    }
}
