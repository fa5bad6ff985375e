/*
 * Imports article master data from a DataTable, built from a spreadsheet, into an Oracle database.
 * It also reads and saves the column-mapping models and builds the query that reads articles back
 * out. Every member is static, so every call shares one connection, the last Error, the statistics
 * counters and the lookup caches for categories, units, VAT rates, suppliers and property names.
 * GetListaInformazioni, which GetModelli also calls, must run before SaveData, because it fills
 * Proprieta, the list of custom property columns that SaveData writes. SaveData works inside one
 * transaction: a first pass resolves or creates each row's category chain, and a second pass
 * writes articles, stock settings, price lists, discounts, supplier codes and properties. It
 * commits only when every processed row succeeds.
 */
using System;
using System.Collections.Generic;
using System.Text;
using Priradex.Data;
using Priradex.Data.oracle;
using System.Windows.Forms;
using System.Data;
using System.ComponentModel;

namespace ImportazioneGenerica
{
    /// <summary>
    /// Nothing in the class synchronises access to its static state. Two imports run at the same
    /// time in one process would share the connection, the caches, Error and the counters.
    /// </summary>
    public static class clsImportazione
    {
        /// <summary>
        /// Used directly by GetModelli, SaveModello and SaveData. The other methods take a
        /// parameter that is also named Connection and hides this field, so they work on whatever
        /// connection the caller passes in.
        /// </summary>
        public static IConnection Connection = null;
        
        /// <summary>
        /// Holds the last exception caught by a method that reports failure through a bool.
        /// OpenConnection, GetModelli and SaveModello reset it to null on entry, but SaveData does
        /// not, so after a SaveData call it may still hold an error from an earlier call.
        /// </summary>
        public static Exception Error;
        /// <summary>
        /// True when this class opened the connection itself. SetConnection clears it, so
        /// CloseConnection leaves a connection owned by the caller open.
        /// </summary>
        public static bool CloseConnectionFlag = true;
        /// <summary>
        /// Holds the column names of the active custom article properties, in IDPROPRIETA order.
        /// Only GetListaInformazioni fills it. SaveData loops over it to write properties, so an
        /// import run without a prior call to GetListaInformazioni or GetModelli saves no
        /// properties.
        /// </summary>
        public static List<string> Proprieta = new List<string>();

        /// <summary>
        /// Lookup caches, each filled on demand by its Get... method and never reloaded from the
        /// database. A row added to those tables by another session after the first lookup is seen
        /// only if the entry was not cached yet. SaveData's rollback empties only the category and
        /// supplier caches.
        /// </summary>
        public static List<clsCategoria> ListBufferCategoria = new List<clsCategoria>();
        public static List<clsUdm> ListBufferUdm = new List<clsUdm>();
        public static List<clsIva> ListBufferIva = new List<clsIva>();
        public static List<clsAnagrafica> ListBufferAnagrafica = new List<clsAnagrafica>();
        public static List<clsNomeProprietaArticolo> ListBufferNomiProprieta = new List<clsNomeProprietaArticolo>();

	/// <summary>
	/// Progress callback that receives a message, the total row count and the current 1-based row
	/// number. SaveData first raises it with 0 and 0, then once per row in each of its two passes.
	/// </summary>
	public delegate void delegateMessageProgressBar(string message, int max, int counter);
	public static event delegateMessageProgressBar MessageProgressBar;

        #region STATISTICS
        /// <summary>
        /// Counters filled during SaveData for the caller to show after an import. SaveData zeroes
        /// the ones it updates when it starts, so they describe the last run only.
        /// </summary>
        public static long CountCategoriaNew = 0;
        public static long CountCategoriaUpd = 0;
        public static long CountFornitoriNew = 0;
        public static long CountIvaNew = 0;
        public static long CountArticoliNew = 0;
        public static long CountArticoliUpd = 0;
        public static long CountListiniAcqNew = 0;
        public static long CountListiniAcqUpd = 0;
        public static long CountScontiAcqNew = 0;
        public static long CountScontiAcqUpd = 0;
        public static long CountListiniVenNew = 0;
        public static long CountListiniVenUpd = 0;
        public static long CountScontiVenNew = 0;
        public static long CountScontiVenUpd = 0;
        #endregion

        /// <summary>
        /// Each Append ends the text with a line break. GetQueryArticoli builds its SQL with this
        /// class, so the line breaks separate adjacent fragments. An empty builder returns an empty
        /// string, which GetQueryArticoli tests to decide whether to prefix a column with SELECT or
        /// with a comma.
        /// </summary>
        private class clsStringBuilderDBG
        {
            private StringBuilder sb = new StringBuilder();
            public void Append(string txt)
            {
                sb.AppendLine(txt);
            }
            public override string ToString()
            {
                return sb.ToString();
            }
        }

        /// <summary>
        /// Creates and opens a new Oracle connection from fixed settings and takes ownership of it,
        /// since CloseConnectionFlag becomes true. Returns true only when the connection reports
        /// the Open state afterwards. Any exception is stored in Error and the result stays false.
        /// </summary>
        public static bool OpenConnection()
        {
            bool bRet = false;
            CloseConnectionFlag = true;
            Error = null;
            try
            {
                Connection = new CConnectionOracle();
                Connection.ConnectionString = string.Format("USER={0};PASSWORD={1};DATA SOURCE={2};", "EVOLUTION", "<DB_PASSWORD>", "PRITATRA");
                Connection.Open();
                bRet = Connection.State == ConnectionState.Open;
            }
            catch (Exception ex)
            {
                Error = ex;
            }
            return bRet;
        }
        /// <summary>
        /// Closes and disposes the connection only when this class opened it. After SetConnection
        /// the flag is false and the caller's connection stays untouched.
        /// </summary>
        public static void CloseConnection()
        {
            if (Connection != null && CloseConnectionFlag)
            {
                Connection.Close();
                Connection.Dispose();
            }
        }

        /// <summary>
        /// Adopts a connection that the caller owns. Call it instead of OpenConnection so that
        /// GetModelli, SaveModello and SaveData work on it without CloseConnection closing it
        /// later.
        /// </summary>
        public static void SetConnection(IConnection oConnection)
        {
            Connection = oConnection;
            CloseConnectionFlag = false;
        }
        /// <summary>
        /// Lists the mapping codes an import cannot do without. SaveData reads the CATEGORIA_DESCR,
        /// ARTICOLO_DESCR and PERC_IVA cells without first checking that the column exists, so a
        /// table lacking any of them makes the row fail.
        /// </summary>
        public static List<string> GetListaInformazioniObbligatorie()
        {
            return new List<string>() { "CATEGORIA_DESCR", "ARTICOLO_DESCR", "PERC_IVA" };
        }
        
        /// <summary>
        /// Returns every mappable code with its display label: the 23 fixed import codes followed
        /// by one entry per active custom property, whose key is the property's column name. As a
        /// side effect it rebuilds Proprieta, which later decides which columns SaveData treats as
        /// properties. Dictionary.Add throws on a duplicate key, so a property column name must
        /// differ from the fixed codes and from the other properties.
        /// </summary>
        public static Dictionary<string, string> GetListaInformazioni(IConnection Connection)
        {
            Dictionary<string, string> Lista = new Dictionary<string, string>();
            Lista.Add("CATEGORIA_SUPER_PARENT", "Descrizione Categoria Superiore");
            Lista.Add("CATEGORIA_PARENT", "Descrizione Categoria Padre");
            Lista.Add("CATEGORIA_DESCR", "Descrizione Categoria");
            Lista.Add("CATEGORIA_COD_EXTERN", "Codice Esterno Categoria");
            Lista.Add("CATEGORIA_COD_STATIS", "Codice Statistico Categoria");
            Lista.Add("ARTICOLO_DESCR", "Descrizione Articolo");
            Lista.Add("ARTICOLO_BAR_CODE", "Bar Code Articolo");
            Lista.Add("ARTICOLO_UDM", "Unità di misura");
            Lista.Add("PERC_IVA", "IVA");
            Lista.Add("GIACENZA_ABILITATA", "Giacenza Abilitata SI/NO");
            Lista.Add("ARTICOLO_PREZZO_VEN", "Prezzo di Vendita");
            Lista.Add("ARTICOLO_PREZZO_VEN_CONF", "Prezzo di Vendita per confezione");
            Lista.Add("ARTICOLO_QTAUNI_VEN", "Q.tà Unitaria di vendita");
            Lista.Add("ARTICOLO_SCONTO_VEN", "% Sconto di Vendita");
            Lista.Add("ARTICOLO_FORN_CATEGORIA", "Categoria Fornitore");
            Lista.Add("ARTICOLO_FORN_DESCR", "Descrizione Fornitore");
            Lista.Add("ARTICOLO_FORN_CODART", "Codice Articolo del Fornitore");
            Lista.Add("ARTICOLO_FORN_CODCAT", "Codice Catalogo del Fornitore");
            Lista.Add("ARTICOLO_FORN_BARCOD", "BarCode Fornitore");
            Lista.Add("ARTICOLO_PREZZO_ACQ", "Prezzo di Acquisto");
            Lista.Add("ARTICOLO_PREZZO_ACQ_CONF", "Prezzo di Acquisto per confezione");
            Lista.Add("QTA_CONFEZIONE", "Q.tà per confezione");
            Lista.Add("ARTICOLO_SCONTO_ACQ", "% Sconto di Acquisto");
            
            // A new list on every call, so Proprieta always matches the properties that were
            // active at the most recent call.
            Proprieta = new List<string>();

            // Only rows with IDSTATO_RIGA = 0 count as active properties. The ORDER BY keeps both
            // the dictionary and Proprieta in IDPROPRIETA order.
            foreach (DataRow R in Connection.ExecuteQuery("SELECT NOME_COLONNA, DESCR FROM NOMI_PROPRIETA_ARTICOLI WHERE IDSTATO_RIGA = 0 ORDER BY IDPROPRIETA").Rows)
            {
                Lista.Add(R["NOME_COLONNA"].ToString(), R["DESCR"].ToString());
                Proprieta.Add(R["NOME_COLONNA"].ToString());
            }
            
            return Lista;
        }
        /// <summary>
        /// Runs the same query as GetListaInformazioni but only returns the column names. It leaves
        /// Proprieta untouched.
        /// </summary>
        public static List<string> GetListaProprietaArticolo(IConnection Connection)
        {
            List<string> Lista = new List<string>();

            foreach (DataRow R in Connection.ExecuteQuery("SELECT NOME_COLONNA, DESCR FROM NOMI_PROPRIETA_ARTICOLI WHERE IDSTATO_RIGA = 0 ORDER BY IDPROPRIETA").Rows)
            {
                Lista.Add(R["NOME_COLONNA"].ToString());
            }
            return Lista;
        }

        /// <summary>
        /// Reads every saved model together with its mapping of codes to spreadsheet columns. It
        /// returns one clsModello per IDMODELLO, each listing every known code, including the ones
        /// that were never mapped. On an exception the models read so far are returned, the model
        /// being built is dropped and the exception is kept in Error.
        /// </summary>
        public static BindingList<clsModello> GetModelli()
        {
            BindingList<clsModello> Lista = new BindingList<clsModello>();
            Error = null;

            try
            {
                StringBuilder SQL = new StringBuilder();
                SQL.Append(" SELECT");
                SQL.Append("  MODELLI.IDMODELLO,");
                SQL.Append("  MODELLI.DESCR,");
                SQL.Append("  MODELLI.CODICE_INFORMAZIONE,");
                SQL.Append("  MODELLI.NOME_INFORMAZIONE,");
                SQL.Append("  NVL(IMPORT_ARTICOLI_MODELLI_ITEMS.COLONNA, 0) AS COLONNA,");
                SQL.Append("  NVL(IMPORT_ARTICOLI_MODELLI_ITEMS.CHIAVE, 0) AS CHIAVE,");
                SQL.Append("  NVL(IMPORT_ARTICOLI_MODELLI_ITEMS.FLAG_PROPRIETA, 0) AS PROPRIETA");
                SQL.Append("  FROM");
                SQL.Append("  (");
                SQL.Append("  SELECT");
                SQL.Append("  IMPORT_ARTICOLI_MODELLI.IDMODELLO,");
                SQL.Append("  IMPORT_ARTICOLI_MODELLI.DESCR,");
                SQL.Append("  LISTA_INFORMAZIONI.ORDINE,");
                SQL.Append("  LISTA_INFORMAZIONI.CODICE_INFORMAZIONE,");
                SQL.Append("  LISTA_INFORMAZIONI.NOME_INFORMAZIONE");
                SQL.Append("  FROM IMPORT_ARTICOLI_MODELLI, ");
                SQL.Append("  (");

                // The extra code PRIMA_COLONNA_PROPRIETA exists only for models: it is added to
                // the local copy, so a model can store a column for it like any other item. The
                // call also refreshes Proprieta, which is used further down.
                Dictionary<string, string> mLista = GetListaInformazioni(Connection);
                mLista.Add("PRIMA_COLONNA_PROPRIETA", "Prima Colonna Nuove Proprietà");
                int Ordine = 0;
                // Ordine numbers the entries from 1 in dictionary order, and MODELLI.ORDINE later
                // sorts each model's items by that number. For example, with 23 fixed codes, 2
                // properties and the extra code, Ordine runs from 1 to 26.
                foreach (KeyValuePair<string, string> Item in mLista)
                {
                    Ordine++;
                    // Each entry becomes a one-row SELECT from DUAL, and UNION ALL joins them into
                    // an inline list of codes. The label's single quotes are doubled so that it
                    // stays a valid SQL literal. The codes themselves are inserted without
                    // escaping. No UNION ALL follows the last entry, where Ordine equals the
                    // count.
                    SQL.Append(string.Format("  SELECT  {0} AS ORDINE, '{1}' AS CODICE_INFORMAZIONE, '{2}' AS NOME_INFORMAZIONE FROM DUAL ", Ordine.ToString(), Item.Key, Item.Value.Replace("'", "''")) + (Ordine == mLista.Count ? "" : " UNION ALL "));
                }

                SQL.Append("  ) LISTA_INFORMAZIONI");
                // IMPORT_ARTICOLI_MODELLI and the code list are joined without a condition, so
                // every model is paired with every code. With 3 models and 26 codes this gives 78
                // rows before the outer join.
                SQL.Append("  ) MODELLI,");
                SQL.Append("  IMPORT_ARTICOLI_MODELLI_ITEMS");
                SQL.Append("  WHERE");
                // The (+) marks make this an Oracle outer join, so codes that a model never mapped
                // still come back. For those, NVL turns the missing COLONNA, CHIAVE and
                // FLAG_PROPRIETA into 0.
                SQL.Append("  MODELLI.IDMODELLO = IMPORT_ARTICOLI_MODELLI_ITEMS.IDMODELLO(+)");
                SQL.Append("  AND");
                SQL.Append("  MODELLI.CODICE_INFORMAZIONE = IMPORT_ARTICOLI_MODELLI_ITEMS.CODICE_INFORMAZIONE(+)");
                // Sorting by description and then by id keeps all rows of one model next to each
                // other, which the grouping loop below depends on. Within a model, the items
                // follow the code list order.
                SQL.Append("  ORDER BY");
                SQL.Append("  MODELLI.DESCR,");
                SQL.Append("  MODELLI.IDMODELLO,");
                SQL.Append("  MODELLI.ORDINE");

                clsModello M = null;
                foreach (DataRow R in Connection.ExecuteQuery(SQL.ToString()).Rows)
                {
                    // A new model starts whenever IDMODELLO changes from the previous row. The
                    // finished model is added only at that moment, or after the loop for the last
                    // one. With rows for models 7, 7, 9, model 7 is added when the first row of 9
                    // arrives and model 9 after the loop.
                    if (M == null || M.IdModello != long.Parse(R["IDMODELLO"].ToString()))
                    {
                        if (M != null)
                        {
                            Lista.Add(M);
                        }
                        M = new clsModello();
                        M.IdModello = long.Parse(R["IDMODELLO"].ToString());
                        M.Descrizione = R["DESCR"].ToString();
                        M.Items = new List<clsItemModello>();
                    }

                    clsItemModello Item = new clsItemModello();
                    Item.CodiceInformazione = R["CODICE_INFORMAZIONE"].ToString();
                    Item.NomeInformazione = R["NOME_INFORMAZIONE"].ToString();
                    Item.Colonna = long.Parse(R["COLONNA"].ToString());
                    // CHIAVE and PROPRIETA are stored as 0 or 1, so only the value 1 turns into
                    // true.
                    Item.Chiave = long.Parse(R["CHIAVE"].ToString()) == 1;
                    // An item counts as a property when the model saved it with the flag set, or
                    // when its code is one of the active property columns read into Proprieta
                    // during this call.
                    Item.Proprieta = (long.Parse(R["PROPRIETA"].ToString()) == 1 || Proprieta.Contains(Item.CodiceInformazione));

                    M.Items.Add(Item);
                }
                if (M != null)
                {
                    Lista.Add(M);
                }
            }
            catch (Exception ex)
            {
                Error = ex;
            }

            return Lista;
        }

        /// <summary>
        /// Saves a model's description and replaces its whole mapping inside one transaction, which
        /// is rolled back on any exception. The model row must already exist, because the UPDATE
        /// creates nothing. Returns true on commit, and otherwise keeps the exception in Error.
        /// </summary>
        public static bool SaveModello(clsModello Modello)
        {
            bool bRet = false;
            Error = null;

            Connection.BeginTransaction();

            try
            {
                StringBuilder SQL = null;
                clsParameters P = null;

                SQL = new StringBuilder();
                SQL.Append("UPDATE IMPORT_ARTICOLI_MODELLI SET DESCR = :pDESCR WHERE IDMODELLO = :pIDMODELLO");
                P = new clsParameters();
                P.Add(":pIDMODELLO", Modello.IdModello);
                P.Add(":pDESCR", Modello.Descrizione);
                Connection.ExecuteNonQuery(SQL.ToString(), P, false);

                SQL = new StringBuilder();
                // All items of the model are deleted and then rewritten from Modello.Items, so the
                // database ends up holding exactly the current mapping, with no leftovers from an
                // earlier save.
                SQL.Append("DELETE FROM IMPORT_ARTICOLI_MODELLI_ITEMS WHERE IDMODELLO = :pIDMODELLO");
                P = new clsParameters();
                P.Add(":pIDMODELLO", Modello.IdModello);
                Connection.ExecuteNonQuery(SQL.ToString(), P, false);

                foreach (clsItemModello Item in Modello.Items)
                {
                    // Only mapped items, those with Colonna above 0, are stored. An unmapped item
                    // comes back from GetModelli with COLONNA 0 through the outer join, so
                    // skipping it loses no information.
                    if (Item.Colonna > 0)
                    {
                        SQL = new StringBuilder();
                        SQL.Append("INSERT INTO IMPORT_ARTICOLI_MODELLI_ITEMS");
                        SQL.Append(" (IDMODELLO, CODICE_INFORMAZIONE, COLONNA, CHIAVE, FLAG_PROPRIETA)");
                        SQL.Append(" VALUES");
                        SQL.Append(" (:pIDMODELLO, :pCODICE_INFORMAZIONE, :pCOLONNA, :pCHIAVE, :pFLAG_PROPRIETA)");
                        P = new clsParameters();
                        P.Add(":pIDMODELLO", Modello.IdModello);
                        P.Add(":pCODICE_INFORMAZIONE", Item.CodiceInformazione);
                        P.Add(":pCOLONNA", Item.Colonna);
                        P.Add(":pCHIAVE", Item.Chiave ? 1 : 0);
                        P.Add(":pFLAG_PROPRIETA", Item.Proprieta ? 1 : 0);
                        Connection.ExecuteNonQuery(SQL.ToString(), P, false);
                    }
                }
                bRet = true;
            }
            catch (Exception ex)
            {
                bRet = false;
                Error = ex;
            }

            // Both outcomes end the transaction that was opened above, so a failed save leaves
            // neither the description nor the items changed.
            if (!bRet)
            {
                Connection.RollBack();
            }
            else
            {
                Connection.EndTransaction();
            }

            return bRet;
        }

        /// <summary>
        /// Finds the code type passed to F_GET_CODART_CONTATORE when an article is inserted. The
        /// type comes from the general property CODART_TIPO_DEFAULT; when that is missing or blank,
        /// the first CODART_CONTATORI code in sort order is used. Any exception yields an empty
        /// string.
        /// </summary>
        private static string GetTipoCodiceArticolo(IConnection Connection)
        {
            string Modello = "";
            try
            {
                string S = "select VALORE from PROPRIETA_GENERALI where PROPRIETA = 'CODART_TIPO_DEFAULT'";
                IRecordSet R = (IRecordSet)Connection.ExecuteQuery(S);
                string Codice = R.EOF ? "" : R.Fields("valore").Value.ToString();
                R.Close();
                if (Codice.Trim() == "")
                {
                    S = "select CODICE from CODART_CONTATORI ORDER BY CODICE";
                    R = (IRecordSet)Connection.ExecuteQuery(S);
                    if (!R.EOF)
                    {
                        Codice = R.Fields("codice").Value.ToString();
                    }
                    R.Close();
                }
                Modello = Codice;
            }
            catch (Exception)
            {
                Modello = "";
            }
            return Modello;
        }

        public static bool CheckExistColumnInTable(string ColumnName, DataTable Table)
        {
            return Table.Columns.Contains(ColumnName);
        }
                
        /// <summary>
        /// Raises MessageProgressBar only when a handler is attached, so SaveData can report
        /// progress without a UI listening.
        /// </summary>
        private static void MessageProgressBarRaise(string message, int max, int counter)
        {
            if (MessageProgressBar != null)
            {
                MessageProgressBar(message, max, counter);
            }
        }

        /// <summary>
        /// Writes every row of XlsTable whose _STATUS_ROW_ cell is blank, within one transaction.
        /// Column names must be the mapping codes; an optional column changes behaviour only when
        /// it is present. Returns false after the first failing row. The exception, or a message
        /// built from it, is then kept in Error and everything done in the run is rolled back.
        /// </summary>
        public static bool SaveData(DataTable XlsTable)
        {
            bool bRet = true;

            MessageProgressBarRaise("Salvataggio", 0, 0);

            #region STATISTICS
            CountCategoriaNew = 0;
            CountFornitoriNew = 0;
            CountIvaNew = 0;
            
            CountArticoliNew = 0;
            CountArticoliUpd = 0;
            
            CountListiniAcqNew = 0;
            CountListiniAcqUpd = 0;
            CountScontiAcqNew = 0;
            CountScontiAcqUpd = 0;
            CountListiniVenNew = 0;
            CountListiniVenUpd = 0;
            CountScontiVenNew = 0;
            CountScontiVenUpd = 0;
            #endregion

            // GetIva with a negative percentage resolves the configured default VAT rate, and
            // GetUdm with an empty symbol falls back to the NR unit. These defaults are used when
            // the matching column is missing, or when the row's own value matches nothing.
            clsIva IvaDefault = GetIva(-1, Connection);
            clsUdm UdmDefault = GetUdm("", Connection);
            string TipoCodiceArticolo = GetTipoCodiceArticolo(Connection);

            // The presence of each optional column is checked once, before the loops. A column
            // that is present but empty in a row is then handled by the per-row parsing below.
            bool ImportIva = CheckExistColumnInTable("PERC_IVA", XlsTable);
            bool ImportUdm = CheckExistColumnInTable("ARTICOLO_UDM", XlsTable);
            bool ImportBarCode = CheckExistColumnInTable("ARTICOLO_BAR_CODE", XlsTable);
            bool ImportQtaConfezione = CheckExistColumnInTable("QTA_CONFEZIONE", XlsTable);
            bool ImportGiacenza = CheckExistColumnInTable("GIACENZA_ABILITATA", XlsTable);
            
            bool ImportCategoriaSuperParent = CheckExistColumnInTable("CATEGORIA_SUPER_PARENT", XlsTable);
            // The external category code is imported only together with the super parent, because
            // CheckCodiceCategoria attaches it to the super parent category.
            bool ImportCategoriaSuperParenCodExtern = ImportCategoriaSuperParent && CheckExistColumnInTable("CATEGORIA_COD_EXTERN", XlsTable);
            
            bool ImportCategoriaParent = CheckExistColumnInTable("CATEGORIA_PARENT", XlsTable);

            bool ImportFornitore = CheckExistColumnInTable("ARTICOLO_FORN_CATEGORIA", XlsTable);
            bool ImportFornitoreDescr = CheckExistColumnInTable("ARTICOLO_FORN_DESCR", XlsTable);
            bool ImportFornitoreCodart = CheckExistColumnInTable("ARTICOLO_FORN_CODART", XlsTable);
            bool ImportFornitoreBarcod = CheckExistColumnInTable("ARTICOLO_FORN_BARCOD", XlsTable);
            bool ImportFornitoreCodcat = CheckExistColumnInTable("ARTICOLO_FORN_CODCAT", XlsTable);

            bool ImportListinoAcq = CheckExistColumnInTable("ARTICOLO_PREZZO_ACQ", XlsTable);
            bool ImportListinoAcqConf = CheckExistColumnInTable("ARTICOLO_PREZZO_ACQ_CONF", XlsTable);
            bool ImportScontoAcq = CheckExistColumnInTable("ARTICOLO_SCONTO_ACQ", XlsTable);
            bool ImportListinoVen = CheckExistColumnInTable("ARTICOLO_PREZZO_VEN", XlsTable);
            bool ImportListinoVenConf = CheckExistColumnInTable("ARTICOLO_PREZZO_VEN_CONF", XlsTable);
            bool ImportQtaUniVen = CheckExistColumnInTable("ARTICOLO_QTAUNI_VEN", XlsTable);
            bool ImportScontoVen = CheckExistColumnInTable("ARTICOLO_SCONTO_VEN", XlsTable);
            

            // These are the numbers of decimal places used to round prices: TIPO_LISTINO 0 is read
            // for selling prices and 1 for purchase prices. Both default to 2 and go back to 2 on
            // any database error.
            int DecimaliListinoVendita = 2;
            int DecimaliListinoAcquisto = 2;
            try
            {
                IRecordSet R = (IRecordSet)Connection.ExecuteQuery("SELECT ARROTONDAMENTO FROM TIPO_LISTINO WHERE IDTIPO_LISTINO = 0");
                if(!R.EOF && !R.Fields("ARROTONDAMENTO").IsNull)
                {
                    // int.TryParse sets its output to 0 when parsing fails, so a non-numeric
                    // ARROTONDAMENTO gives 0 decimal places, not the default of 2.
                    int.TryParse(R.Fields("ARROTONDAMENTO").Value.ToString(), out DecimaliListinoVendita);
                }
                R.Close();
                R = (IRecordSet)Connection.ExecuteQuery("SELECT ARROTONDAMENTO FROM TIPO_LISTINO WHERE IDTIPO_LISTINO = 1");
                if(!R.EOF && !R.Fields("ARROTONDAMENTO").IsNull)
                {
                    int.TryParse(R.Fields("ARROTONDAMENTO").Value.ToString(), out DecimaliListinoAcquisto);
                }
                R.Close();
            }
            catch (Exception ex)
            {
                DecimaliListinoVendita = 2;
                DecimaliListinoAcquisto = 2;
            }

            // The key column is what lets a row update an existing article. Only the first column
            // whose model item is flagged Chiave is used. Four codes map to a column of
            // V_RICERCA_ARTICOLI; without any key column, every row inserts a new article.
            clsItemModello ItemChiave = null;
            string CampoChiaveDB = "";
            foreach (clsDataColumn C in XlsTable.Columns)
            {
                if (C.Item != null)
                {
                    if (C.Item.Chiave)
                    {
                        ItemChiave = C.Item;
                        switch (ItemChiave.CodiceInformazione)
                        {
                            case "ARTICOLO_BAR_CODE":
                                CampoChiaveDB = "BAR_CODE";
                                break;
                            case "ARTICOLO_FORN_BARCOD":
                                CampoChiaveDB = "BAR_CODE_FORNITORE";
                                break;
                            case "ARTICOLO_FORN_CODART":
                                CampoChiaveDB = "CODICE_FORNITORE";
                                break;
                            case "ARTICOLO_FORN_CODCAT":
                                CampoChiaveDB = "CODICE_CATALOGO";
                                break;
                        }
                        break;
                    }
                }
            }
            
            // One transaction covers both passes, so the categories created in the first pass are
            // committed or rolled back together with the articles.
            Connection.BeginTransaction();
            int Max = XlsTable.Rows.Count;
            int Counter = 0;
            foreach (DataRow R in XlsTable.Rows)
            {
                Counter++;
                MessageProgressBarRaise(string.Format("Analisi categorie..."), Max, Counter);
                try
                {
                    // A row whose _STATUS_ROW_ cell is not blank is skipped by both passes and
                    // counts as neither a success nor a failure.
                    if (R["_STATUS_ROW_"].ToString().Trim() == "")
                    {
                        clsCategoria CategoriaSuperParent = null;
                        clsCategoria CategoriaParent = null;


                        // First pass: for each row the category chain is found or created from the
                        // top down. A super parent that cannot be resolved stops the run before
                        // its children are looked for. The parent is searched under the super
                        // parent, and the category itself under both.
                        CategoriaSuperParent = ImportCategoriaSuperParent ? GetCategoria(R["CATEGORIA_SUPER_PARENT"].ToString(), Connection, null, null) : null;
                        if (ImportCategoriaSuperParent && CategoriaSuperParent == null)
                        {
                            bRet = false;
                        }
                        else if(ImportCategoriaSuperParent && ImportCategoriaSuperParenCodExtern && CategoriaSuperParent != null && CategoriaSuperParent.IdCategoria > 0)
                        {
                            // For an existing super parent (id above 0), CheckCodiceCategoria
                            // aligns its external code with the row's CATEGORIA_COD_EXTERN cell.
                            CheckCodiceCategoria(CategoriaSuperParent, R["CATEGORIA_COD_EXTERN"].ToString(), Connection, null, null);
                        }
                        if (bRet)
                        {
                            CategoriaParent = ImportCategoriaParent ? GetCategoria(R["CATEGORIA_PARENT"].ToString(), Connection, CategoriaSuperParent, null) : null;
                            if (ImportCategoriaParent && CategoriaParent == null)
                            {
                                bRet = false;
                            }
                            else
                            {
                                // A null result also covers a category that exceeded the maximum
                                // level in GetCategoria, so such a row fails the whole import.
                                if (GetCategoria(R["CATEGORIA_DESCR"].ToString(), Connection, CategoriaParent, CategoriaSuperParent) == null)
                                {
                                    bRet = false;
                                }
                            }
                        }
                    }
                }
                catch (Exception ex)
                {
                    // Errors from this pass are wrapped in a new Exception whose message names the
                    // category step, and the original stack is lost. The loop then stops at this
                    // row.
                    bRet = false;
                    Error = new Exception("Errore nella verifica/creazione categorie articoli:" + ex.Message);
                }
                if (!bRet)
                {
                    break;
                }
            }
            // Second pass, reached only when every row passed the first. Its categories now come
            // from ListBufferCategoria, so resolving them again normally costs no database insert.
            Counter = 0;
            if (bRet)
            {
                foreach (DataRow R in XlsTable.Rows)
                {
                    Counter++;
                    MessageProgressBarRaise("Salvataggio", Max, Counter);
                    try
                    {
                        if (R["_STATUS_ROW_"].ToString().Trim() == "")
                        {
                            long nUpd = 0;
                            // The same chain is resolved again, and the external code check is
                            // repeated, so this pass does not depend on keeping the first pass's
                            // results per row.
                            clsCategoria CategoriaSuperParent = ImportCategoriaSuperParent ? GetCategoria(R["CATEGORIA_SUPER_PARENT"].ToString(), Connection, null, null) : null;
                            if (ImportCategoriaSuperParent && ImportCategoriaSuperParenCodExtern && CategoriaSuperParent != null && CategoriaSuperParent.IdCategoria > 0)
                            {
                                CheckCodiceCategoria(CategoriaSuperParent, R["CATEGORIA_COD_EXTERN"].ToString(), Connection, null, null);
                            }

                            clsCategoria CategoriaParent = ImportCategoriaParent ? GetCategoria(R["CATEGORIA_PARENT"].ToString(), Connection, CategoriaSuperParent, null) : null;
                            clsCategoria Categoria = GetCategoria(R["CATEGORIA_DESCR"].ToString(), Connection, CategoriaParent, CategoriaSuperParent);

                            // PERC_IVA is parsed even when the flag says the column is absent, so
                            // a missing column or a non-numeric cell makes the row fail. Rounding
                            // to 2 places lets 21.996 become 22.00, which matches a stored 22 rate
                            // because decimal equality ignores scale.
                            decimal PercIva = decimal.Round(decimal.Parse(R["PERC_IVA"].ToString()), 2);
                            clsIva Iva =  ImportIva ? GetIva(PercIva, Connection) : IvaDefault;
                            clsUdm Udm =  ImportUdm ? GetUdm(R["ARTICOLO_UDM"].ToString(), Connection) : UdmDefault;
                            // A blank or missing pack quantity becomes 1, so a pack price then
                            // equals the unit price. The unit sale quantity uses the same rule.
                            decimal QtaConfezione = ImportQtaConfezione && R["QTA_CONFEZIONE"].ToString().Trim() != "" ? decimal.Parse(R["QTA_CONFEZIONE"].ToString()) : 1;
                            decimal QtaUniVen = ImportQtaUniVen && R["ARTICOLO_QTAUNI_VEN"].ToString().Trim() != "" ? decimal.Parse(R["ARTICOLO_QTAUNI_VEN"].ToString()) : 1;

                            string BarCode = ImportBarCode ? R["ARTICOLO_BAR_CODE"].ToString() : "";

                            string ArtForniDescr = ImportFornitoreDescr ? R["ARTICOLO_FORN_DESCR"].ToString() : "";
                            // The supplier category is read only when the supplier description
                            // column is present too. Without both columns, the id falls back to 4,
                            // the same value GetCategoriaFornitore returns when it finds nothing.
                            string ArtForniCateg = ImportFornitoreDescr && ImportFornitore ? R["ARTICOLO_FORN_CATEGORIA"].ToString() : "";
                            long IdArtForniCateg = ImportFornitoreDescr && ImportFornitore ? GetCategoriaFornitore(ArtForniCateg, Connection) : 4;
                            // A blank supplier cell gives IdArtForniDescr 0, and the supplier rows
                            // written below then use anagrafica 0. Otherwise GetAnagrafica finds
                            // or creates the supplier under the category resolved above.
                            long IdArtForniDescr = ImportFornitoreDescr && ArtForniDescr.Trim() != "" ? GetAnagrafica(ArtForniDescr, IdArtForniCateg, Connection).IdAnagrafica : 0;
                            string ArtForniCodart = ImportFornitoreDescr  && ImportFornitoreCodart ? R["ARTICOLO_FORN_CODART"].ToString() : "";
                            string ArtForniBarcod = ImportFornitoreDescr  && ImportFornitoreBarcod ? R["ARTICOLO_FORN_BARCOD"].ToString() : "";
                            string ArtForniCodcat = ImportFornitoreDescr  && ImportFornitoreCodcat ? R["ARTICOLO_FORN_CODCAT"].ToString() : "";

                            // The minimum stock, maximum stock, reorder time and immediate-unload
                            // flag never change below. Every article with stock enabled gets these
                            // zero and minimum values in ARTICOLI_FLAGS_GIACENZA.
                            decimal ArtForniPrezzoAcq = 0;
                            decimal ArtForniScontoAcq = 0;
                            decimal ArtForniPrezzoVen = 0;
                            decimal ArtForniScontoVen = 0;
                            decimal ValQtaMin = 0;
                            decimal ValQtaMax = 0;
                            DateTime TempoRiordino = DateTime.MinValue;
                            long ScaricoImmediato = 0;

                            // Only SI, compared after ToUpper, turns stock off the default: SI
                            // gives 1 and any other text gives 0. Without the column, stock
                            // tracking is on (1) for every article.
                            long IdTipoGiacenza = ImportGiacenza ? (R["GIACENZA_ABILITATA"].ToString().ToUpper() == "SI" ? 1 : 0) : 1;


                            bool ExistListinoAcq = false;
                            // Purchase prices belong to a supplier, so they are read only when the
                            // supplier description column is present. ExistListinoAcq is set as
                            // soon as a purchase price column exists, even when the cell turns out
                            // to be empty.
                            if (ImportFornitoreDescr)
                            {
                                if (ImportListinoAcq)
                                {
                                    ExistListinoAcq = true;
                                    // An unparsable unit purchase price becomes 0. The purchase
                                    // discount is read only when the price parsed.
                                    if (!decimal.TryParse(R["ARTICOLO_PREZZO_ACQ"].ToString(), out ArtForniPrezzoAcq))
                                    {
                                        ArtForniPrezzoAcq = 0;
                                    }
                                    else
                                    {
                                        ArtForniPrezzoAcq = decimal.Round(ArtForniPrezzoAcq, DecimaliListinoAcquisto);
                                        if (ImportScontoAcq)
                                        {
                                            if (!decimal.TryParse(R["ARTICOLO_SCONTO_ACQ"].ToString(), out ArtForniScontoAcq))
                                            {
                                                ArtForniScontoAcq = 0;
                                            }
                                        }
                                    }
                                }
                                // A pack price overrides the unit price whenever its column
                                // exists. A blank, unparsable or non-positive pack price sets the
                                // purchase price to 0, even if ARTICOLO_PREZZO_ACQ held a value.
                                if (ImportListinoAcqConf)
                                {
                                    ExistListinoAcq = true;
                                    decimal PrezzoUnitario = 0;
                                    if (decimal.TryParse(R["ARTICOLO_PREZZO_ACQ_CONF"].ToString(), out PrezzoUnitario) && PrezzoUnitario > 0)
                                    {
                                        PrezzoUnitario = decimal.Round(PrezzoUnitario, DecimaliListinoAcquisto);
                                        // The pack price is rounded, divided by the pack quantity
                                        // and rounded again. With 2 decimals, a pack price of
                                        // 10.00 for 3 pieces gives 3.333… and then 3.33. A pack
                                        // quantity of 0 throws DivideByZeroException, which fails
                                        // the row.
                                        ArtForniPrezzoAcq = PrezzoUnitario / QtaConfezione;
                                        ArtForniPrezzoAcq = decimal.Round(ArtForniPrezzoAcq, DecimaliListinoAcquisto);
                                        if (ImportScontoAcq)
                                        {
                                            if (!decimal.TryParse(R["ARTICOLO_SCONTO_ACQ"].ToString(), out ArtForniScontoAcq))
                                            {
                                                ArtForniScontoAcq = 0;
                                            }
                                        }
                                    }
                                    else
                                    {
                                        ArtForniPrezzoAcq = 0;
                                    }
                                }
                            }
                            // An unparsable selling price becomes 0. The selling discount is read
                            // only when the price parsed.
                            if (ImportListinoVen)
                            {
                                if (!decimal.TryParse(R["ARTICOLO_PREZZO_VEN"].ToString(), out ArtForniPrezzoVen))
                                {
                                    ArtForniPrezzoVen = 0;
                                }
                                else
                                {
                                    ArtForniPrezzoVen = decimal.Round(ArtForniPrezzoVen, DecimaliListinoVendita);
                                    if (ImportScontoVen)
                                    {
                                        if (!decimal.TryParse(R["ARTICOLO_SCONTO_VEN"].ToString(), out ArtForniScontoVen))
                                        {
                                            ArtForniScontoVen = 0;
                                        }
                                    }
                                }
                            }
                            // A pack selling price is divided by the pack quantity only when that
                            // column exists and is above 0. For example, 12.00 for 4 pieces gives
                            // 3.00. Otherwise, with ARTICOLO_QTAUNI_VEN present, the pack price is
                            // stored as is and QtaUniVen later tells the price list how many units
                            // it covers. With neither column, the unit price read above is kept.
                            if (ImportListinoVenConf)
                            {
                                decimal PrezzoUnitario = 0;
                                if (decimal.TryParse(R["ARTICOLO_PREZZO_VEN_CONF"].ToString(), out PrezzoUnitario))
                                {
                                    PrezzoUnitario = decimal.Round(PrezzoUnitario, DecimaliListinoVendita);
                                    if (ImportQtaConfezione && QtaConfezione > 0)
                                    {
                                        ArtForniPrezzoVen = PrezzoUnitario / QtaConfezione;
                                        ArtForniPrezzoVen = decimal.Round(ArtForniPrezzoVen, DecimaliListinoVendita);
                                    }
                                    else if(ImportQtaUniVen)
                                    {
                                        ArtForniPrezzoVen = PrezzoUnitario;
                                    }
                                    if (ImportScontoVen)
                                    {
                                        if (!decimal.TryParse(R["ARTICOLO_SCONTO_VEN"].ToString(), out ArtForniScontoVen))
                                        {
                                            ArtForniScontoVen = 0;
                                        }
                                    }
                                }
                            }
                            // Lookups that found nothing fall back to the defaults read at the
                            // start. The defaults can be null themselves, for example when no NR
                            // unit exists, and the check below then skips the row.
                            if (Iva == null)
                            {
                                Iva = IvaDefault;
                            }
                            if(Udm == null)
                            {
                                Udm = UdmDefault;
                            }
                            // A row that still lacks a category, VAT rate or unit is skipped
                            // without error and writes nothing.
                            if (Categoria != null && Iva != null && Udm != null)
                            {
                                bool NewArticle = true;
                                
                                long IdArticolo = 0;
                                if (ItemChiave != null)
                                {
                                    // The key cell is bound as a parameter, but the column name is
                                    // inserted into the SQL text. DISTINCT collapses the view's
                                    // repeated rows for one article. When several articles match,
                                    // the first returned row decides which one is updated.
                                    DataTable ChiaveTable = Connection.ExecuteQuery(string.Format("SELECT DISTINCT IDARTICOLO FROM V_RICERCA_ARTICOLI WHERE {0} = :pCHIAVE", CampoChiaveDB), new clsParameters(":pCHIAVE", R[ItemChiave.CodiceInformazione].ToString()));
                                    NewArticle = (ChiaveTable.Rows.Count == 0);
                                    if (!NewArticle)
                                    {
                                        IdArticolo = long.Parse(ChiaveTable.Rows[0]["IDARTICOLO"].ToString());
                                    }
                                }
                                StringBuilder SQL = new StringBuilder();
                                clsParameters P = new clsParameters();
                                if (NewArticle)
                                {
                                    SQL = new StringBuilder();
                                    P = new clsParameters();
                                    SQL.Append("INSERT INTO ARTICOLI ");
                                    SQL.Append(" (DESCR  , NOME  , BAR_CODE  , IDUDM  , SCALA_UDM  , IDCATEGORIA  , IDMODELLO_ARTICOLO  , IDMODELLO_LISTINO  , IDSTATO  , IDTIPO_GIACENZA  , IDFLAG_SERIALE  , IDCRITERIO  , DATA_INS, DATA_AGG, VENDIBILE  , DECIMALI  , PREZZO_VARIABILE  , VALORE_BOLLATO  , ARROTONDAMENTO_CENT  , VALIDITA_ARTICOLO  , CODICE                                      , QTA_CONFEZIONE  )");
                                    SQL.Append(" VALUES");
                                    // CODICE is produced in the database by F_GET_CODART_CONTATORE
                                    // for the code type found by GetTipoCodiceArticolo. DATA_INS
                                    // and DATA_AGG take SYSDATE.
                                    SQL.Append(" (:pDESCR, :pNOME, :pBAR_CODE, :pIDUDM, :pSCALA_UDM, :pIDCATEGORIA, :pIDMODELLO_ARTICOLO, :pIDMODELLO_LISTINO, :pIDSTATO, :pIDTIPO_GIACENZA, :pIDFLAG_SERIALE, :pIDCRITERIO, SYSDATE , SYSDATE , :pVENDIBILE, :pDECIMALI, :pPREZZO_VARIABILE, :pVALORE_BOLLATO, :pARROTONDAMENTO_CENT, :pVALIDITA_ARTICOLO, F_GET_CODART_CONTATORE(:pTIPO_CODICE), :pQTA_CONFEZIONE)");
                                    P.Add(":pTIPO_CODICE", TipoCodiceArticolo);
                                    // DESCR keeps at most the first 30 characters, while NOME
                                    // keeps the full description. A 45-character description is
                                    // stored whole in NOME and cut to 30 in DESCR.
                                    P.Add(":pDESCR", R["ARTICOLO_DESCR"].ToString().Length > 30 ? R["ARTICOLO_DESCR"].ToString().Substring(0, 30) : R["ARTICOLO_DESCR"].ToString());
                                    P.Add(":pNOME", R["ARTICOLO_DESCR"].ToString());
                                    P.Add(":pBAR_CODE", BarCode);
                                    P.Add(":pIDUDM", Udm.IdUdm);
                                    P.Add(":pSCALA_UDM", Udm.ScalaUdm);
                                    P.Add(":pIDCATEGORIA", Categoria.IdCategoria);
                                    P.Add(":pQTA_CONFEZIONE", QtaConfezione);
                                    P.Add(":pIDMODELLO_ARTICOLO", 0);
                                    P.Add(":pIDMODELLO_LISTINO", 0);
                                    P.Add(":pIDSTATO", 0);
                                    P.Add(":pIDTIPO_GIACENZA", IdTipoGiacenza);
                                    P.Add(":pIDFLAG_SERIALE", 0);
                                    P.Add(":pIDCRITERIO", 0);
                                    P.Add(":pVENDIBILE", 0);
                                    P.Add(":pDECIMALI", 2);
                                    P.Add(":pPREZZO_VARIABILE", 0);
                                    P.Add(":pVALORE_BOLLATO", 0);
                                    P.Add(":pARROTONDAMENTO_CENT", 0);
                                    P.Add(":pVALIDITA_ARTICOLO", "000101019999123111111110000136611111111111100002359");
                                    // The overload that takes a column name is used here, and its
                                    // result is parsed as the new IDARTICOLO. Every later
                                    // statement for this row depends on that id.
                                    IdArticolo = long.Parse(Connection.ExecuteNonQuery(SQL.ToString(), "IDARTICOLO", P, false).ToString());
                                    CountArticoliNew++;
                                }
                                else
                                {
                                    SQL = new StringBuilder();
                                    P = new clsParameters();
                                    SQL.Append("UPDATE ARTICOLI SET");
                                    SQL.Append(" DESCR = :pDESCR,");
                                    SQL.Append(" NOME = :pNOME,");
                                    SQL.Append(" BAR_CODE = :pBAR_CODE,");
                                    SQL.Append(" IDUDM = :pIDUDM,");
                                    SQL.Append(" SCALA_UDM = :pSCALA_UDM,");
                                    SQL.Append(" IDCATEGORIA = :pIDCATEGORIA,");
                                    SQL.Append(" QTA_CONFEZIONE = :pQTA_CONFEZIONE");
                                    // The extra WHERE conditions let the update touch the row only
                                    // when a value actually differs, so the affected-row count
                                    // tells whether the article changed. nUpd is then set to 1 and
                                    // later decides CountArticoliUpd.
                                    SQL.Append(" WHERE IDARTICOLO = :pIDARTICOLO");
                                    SQL.Append(" AND ");
                                    SQL.Append(" (");
                                    SQL.Append(" DESCR <> :pDESCR");
                                    SQL.Append(" OR NOME <> :pNOME");
                                    SQL.Append(" OR BAR_CODE <> :pBAR_CODE");
                                    SQL.Append(" OR IDUDM <> :pIDUDM");
                                    SQL.Append(" OR SCALA_UDM <> :pSCALA_UDM");
                                    SQL.Append(" OR IDCATEGORIA <> :pIDCATEGORIA");
                                    SQL.Append(" OR QTA_CONFEZIONE <> :pQTA_CONFEZIONE");
                                    SQL.Append(" )");
                                    P.Add(":pIDARTICOLO", IdArticolo);
                                    P.Add(":pDESCR", R["ARTICOLO_DESCR"].ToString().Length > 30 ? R["ARTICOLO_DESCR"].ToString().Substring(0, 30) : R["ARTICOLO_DESCR"].ToString());
                                    P.Add(":pNOME", R["ARTICOLO_DESCR"].ToString());
                                    P.Add(":pBAR_CODE", BarCode);
                                    P.Add(":pIDUDM", Udm.IdUdm);
                                    P.Add(":pSCALA_UDM", Udm.ScalaUdm);
                                    P.Add(":pIDCATEGORIA", Categoria.IdCategoria);
                                    P.Add(":pQTA_CONFEZIONE", QtaConfezione);
                                    if (long.Parse(Connection.ExecuteNonQuery(SQL.ToString(), P, false).ToString()) > 0)
                                    {
                                        nUpd = 1;
                                    }
                                }
                                // With stock enabled, the article needs one ARTICOLI_TIPO_CAUSALE
                                // row for movement E with causale 1 and one for movement U with
                                // causale 2. Each row is inserted when missing and corrected when
                                // it holds another causale.
                                if (IdTipoGiacenza == 1)
                                {
                                    DataTable DTAC = Connection.ExecuteQuery("SELECT IDTIPO_CAUSALE FROM ARTICOLI_TIPO_CAUSALE WHERE IDARTICOLO = :pIDARTICOLO AND TIPO_MOVIMENTO = 'E'", new clsParameters(":pIDARTICOLO", IdArticolo));
                                    if (DTAC.Rows.Count > 0 && long.Parse(DTAC.Rows[0]["IDTIPO_CAUSALE"].ToString()) != 1)
                                    {
                                        Connection.ExecuteNonQuery("UPDATE ARTICOLI_TIPO_CAUSALE SET IDTIPO_CAUSALE = 1 WHERE IDARTICOLO = :pIDARTICOLO AND TIPO_MOVIMENTO= 'E'", new clsParameters(":pIDARTICOLO", IdArticolo), false);
                                    }
                                    else if (DTAC.Rows.Count == 0)
                                    {
                                        Connection.ExecuteNonQuery("INSERT INTO ARTICOLI_TIPO_CAUSALE (IDARTICOLO, TIPO_MOVIMENTO, IDTIPO_CAUSALE) VALUES (:pIDARTICOLO, 'E', 1)", new clsParameters(":pIDARTICOLO", IdArticolo), false);
                                    }
                                    DataTable DTSC = Connection.ExecuteQuery("SELECT IDTIPO_CAUSALE FROM ARTICOLI_TIPO_CAUSALE WHERE IDARTICOLO = :pIDARTICOLO AND TIPO_MOVIMENTO = 'U'", new clsParameters(":pIDARTICOLO", IdArticolo));
                                    if (DTSC.Rows.Count > 0 && long.Parse(DTSC.Rows[0]["IDTIPO_CAUSALE"].ToString()) != 2)
                                    {
                                        Connection.ExecuteNonQuery("UPDATE ARTICOLI_TIPO_CAUSALE SET IDTIPO_CAUSALE = 2 WHERE IDARTICOLO = :pIDARTICOLO AND TIPO_MOVIMENTO= 'U'", new clsParameters(":pIDARTICOLO", IdArticolo), false);
                                    }
                                    else if (DTSC.Rows.Count == 0)
                                    {
                                        Connection.ExecuteNonQuery("INSERT INTO ARTICOLI_TIPO_CAUSALE (IDARTICOLO, TIPO_MOVIMENTO, IDTIPO_CAUSALE) VALUES (:pIDARTICOLO, 'U', 2)", new clsParameters(":pIDARTICOLO", IdArticolo), false);
                                    }

                                    // The stock flags row is updated only when a stored value
                                    // differs from the fixed values above, and inserted when the
                                    // article has none.
                                    DataTable DT = Connection.ExecuteQuery("SELECT IDARTICOLO, SCARICO_IMMEDIATO, QTA_SCORTA_MINIMA, QTA_SCORTA_MASSIMA, TEMPO_RIORDINO FROM ARTICOLI_FLAGS_GIACENZA WHERE IDARTICOLO = :pIDARTICOLO", new clsParameters(":pIDARTICOLO", IdArticolo));

                                    SQL = new StringBuilder();
                                    P = new clsParameters();
                                    P.Add(":pIDARTICOLO", IdArticolo);
                                    P.Add(":pQTA_SCORTA_MINIMA", ValQtaMin);
                                    P.Add(":pQTA_SCORTA_MASSIMA", ValQtaMax);
                                    P.Add(":pTEMPO_RIORDINO", TempoRiordino);
                                    P.Add(":pSCARICO_IMMEDIATO", ScaricoImmediato);

                                    if (DT.Rows.Count > 0)
                                    {
                                        if (
                                            decimal.Parse(DT.Rows[0]["QTA_SCORTA_MINIMA"].ToString()) != ValQtaMin ||
                                            decimal.Parse(DT.Rows[0]["QTA_SCORTA_MASSIMA"].ToString()) != ValQtaMax ||
                                            ((DateTime)DT.Rows[0]["TEMPO_RIORDINO"]) != TempoRiordino ||
                                            long.Parse(DT.Rows[0]["SCARICO_IMMEDIATO"].ToString()) != ScaricoImmediato)
                                        {
                                            SQL.Append("UPDATE ARTICOLI_FLAGS_GIACENZA SET");
                                            SQL.Append(" SCARICO_IMMEDIATO  = :pSCARICO_IMMEDIATO,");
                                            SQL.Append(" QTA_SCORTA_MINIMA  = :pQTA_SCORTA_MINIMA,");
                                            SQL.Append(" QTA_SCORTA_MASSIMA = :pQTA_SCORTA_MASSIMA,");
                                            SQL.Append(" TEMPO_RIORDINO     = :pTEMPO_RIORDINO");
                                            SQL.Append(" WHERE IDARTICOLO = :pIDARTICOLO");
                                            Connection.ExecuteNonQuery(SQL.ToString(), P, false);
                                        }
                                    }
                                    else
                                    {
                                        SQL.Append("INSERT INTO ARTICOLI_FLAGS_GIACENZA ");
                                        SQL.Append(" (IDARTICOLO,");
                                        SQL.Append(" SCARICO_IMMEDIATO,");
                                        SQL.Append(" QTA_SCORTA_MINIMA,");
                                        SQL.Append(" QTA_SCORTA_MASSIMA,");
                                        SQL.Append(" TEMPO_RIORDINO)");
                                        SQL.Append(" VALUES (");
                                        SQL.Append(" :pIDARTICOLO,");
                                        SQL.Append(" :pSCARICO_IMMEDIATO,");
                                        SQL.Append(" :pQTA_SCORTA_MINIMA,");
                                        SQL.Append(" :pQTA_SCORTA_MASSIMA,");
                                        SQL.Append(" :pTEMPO_RIORDINO");
                                        SQL.Append(" )");
                                        Connection.ExecuteNonQuery(SQL.ToString(), P, false);
                                    }
                                }
                                else
                                {
                                    // With stock disabled, both the causale rows and the stock
                                    // flags are removed, so switching an article to NO clears what
                                    // an earlier import created.
                                    Connection.ExecuteNonQuery("DELETE ARTICOLI_TIPO_CAUSALE WHERE IDARTICOLO = :pIDARTICOLO", new clsParameters(":pIDARTICOLO", IdArticolo), false);
                                    Connection.ExecuteNonQuery("DELETE ARTICOLI_FLAGS_GIACENZA WHERE IDARTICOLO = :pIDARTICOLO", new clsParameters(":pIDARTICOLO", IdArticolo), false);
                                }

                                // The selling price list is the LISTINI_ARTICOLI row with list
                                // type 0, anagrafica 0, EUR and variant 0. It is created when
                                // missing, and the overload with a column name returns the new
                                // IDLISTINO taken from SEQ_IDLISTINO.
                                long IdListinoArticolo = 0;
                                SQL = new StringBuilder();
                                SQL.Append("SELECT IDLISTINO FROM LISTINI_ARTICOLI WHERE IDARTICOLO = :pIDARTICOLO AND IDTIPO_LISTINO = 0 AND IDANAGRAFICA = 0 AND IDVALUTA = 'EUR' AND IDVARIANTE = 0");
                                P = new clsParameters();
                                P.Add(":pIDARTICOLO", IdArticolo);
                                DataTable DTLil = Connection.ExecuteQuery(SQL.ToString(), P);
                                if (DTLil.Rows.Count == 0)
                                {
                                    SQL = new StringBuilder();
                                    SQL.Append("INSERT INTO LISTINI_ARTICOLI (IDARTICOLO, IDANAGRAFICA, IDTIPO_LISTINO, IDVARIANTE, IDVALUTA, IDLISTINO) VALUES (:pIDARTICOLO, 0, 0, 0, 'EUR', SEQ_IDLISTINO.NEXTVAL)");
                                    P = new clsParameters();
                                    P.Add(":pIDARTICOLO", IdArticolo);
                                    IdListinoArticolo = long.Parse(Connection.ExecuteNonQuery(SQL.ToString(), "IDLISTINO", P, false).ToString());
                                }
                                else
                                {
                                    IdListinoArticolo = long.Parse(DTLil.Rows[0]["IDLISTINO"].ToString());
                                }
                                if (IdListinoArticolo > 0)
                                {
                                    SQL = new StringBuilder();
                                    // If an active price with the same amount already exists,
                                    // nothing is written. Otherwise the active prices are closed
                                    // and a new one is added, so re-importing an unchanged price
                                    // leaves the history alone.
                                    SQL.Append("SELECT IDPREZZO FROM LISTINO WHERE IDLISTINO = :pIDLISTINO AND IMPORTO = :pIMPORTO AND IDSTATO = 0 AND FINE_IDPREZZO IS NULL");
                                    P = new clsParameters();
                                    P.Add(":pIDLISTINO", IdListinoArticolo);
                                    P.Add(":pIMPORTO", ArtForniPrezzoVen);
                                    if (Connection.ExecuteQuery(SQL.ToString(), P).Rows.Count == 0)
                                    {
                                        SQL = new StringBuilder();
                                        // Open prices are closed one second in the past, since
                                        // 1/86400 of a day is one second. The new price starting
                                        // at SYSDATE then does not overlap them. Each run that
                                        // closes at least one row adds 1 to CountListiniVenUpd.
                                        SQL.Append("UPDATE LISTINO SET FINE_IDPREZZO = SYSDATE - (1/86400) WHERE IDLISTINO = :pIDLISTINO AND IDSTATO = 0 AND FINE_IDPREZZO IS NULL");
                                        P = new clsParameters();
                                        P.Add(":pIDLISTINO", IdListinoArticolo);
                                        if (long.Parse(Connection.ExecuteNonQuery(SQL.ToString(), P, false).ToString()) > 0)
                                        {
                                            CountListiniVenUpd++;
                                        }
                                        SQL = new StringBuilder();
                                        SQL.Append("INSERT INTO LISTINO ");
                                        SQL.Append(" (IDSTATO, IDLISTINO  , IMPONIBILE  , IDIVA  , QTA_MIN, QTA_MAX, INIZIO_IDPREZZO, FINE_IDPREZZO, DATA_INS, DATA_AGG, PREZZO_VARIABILE, QTA_UNI  , IMPORTO  , VAL_IVA  , ARROTONDAMENTO)");
                                        SQL.Append(" VALUES");
                                        SQL.Append(" (      0, :pIDLISTINO, :pIMPONIBILE, :pIDIVA,       0, NULL   , SYSDATE        , NULL         , SYSDATE , SYSDATE ,                0, :pQTA_UNI, :pIMPORTO, :pVAL_IVA, :pARROTONDAMENTO)");
                                        P = new clsParameters();
                                        P.Add(":pIDLISTINO", IdListinoArticolo);
                                        // Selling prices are treated as VAT-inclusive. IMPORTO is
                                        // the imported price, IMPONIBILE is the net part computed
                                        // by the VAT rate, and VAL_IVA is the difference, so the
                                        // two always add up to IMPORTO.
                                        P.Add(":pIMPONIBILE", Iva.CalcImponibile(ArtForniPrezzoVen));
                                        P.Add(":pIDIVA", Iva.IdIva);
                                        P.Add(":pQTA_UNI", QtaUniVen);
                                        P.Add(":pIMPORTO", ArtForniPrezzoVen);
                                        P.Add(":pVAL_IVA", ArtForniPrezzoVen - Iva.CalcImponibile(ArtForniPrezzoVen));
                                        P.Add(":pARROTONDAMENTO", Iva.Arrotondamento);
                                        if (long.Parse(Connection.ExecuteNonQuery(SQL.ToString(), P, false).ToString()) > 0)
                                        {
                                            CountListiniVenNew++;
                                        }
                                    }

                                    SQL = new StringBuilder();
                                    // Each price list has at most one discount row here. It is
                                    // inserted when missing and updated only when the percentage
                                    // differs.
                                    SQL.Append("SELECT * FROM SCONTI_LISTINO WHERE IDLISTINO = :pIDLISTINO");
                                    P = new clsParameters();
                                    P.Add(":pIDLISTINO", IdListinoArticolo);
                                    DataTable DTSC = Connection.ExecuteQuery(SQL.ToString(), P);
                                    if (DTSC.Rows.Count == 0)
                                    {
                                        SQL = new StringBuilder();
                                        SQL.Append("INSERT INTO SCONTI_LISTINO (IDLISTINO, PERC_SCONTO) VALUES (:pIDLISTINO, :pPERC_SCONTO)");
                                        P = new clsParameters();
                                        P.Add(":pIDLISTINO", IdListinoArticolo);
                                        P.Add(":pPERC_SCONTO", ArtForniScontoVen);
                                        if (long.Parse(Connection.ExecuteNonQuery(SQL.ToString(), P, false).ToString()) > 0)
                                        {
                                            // An inserted discount counts as new only when it is
                                            // above 0, so inserting the default 0 row does not
                                            // show up in the statistics.
                                            CountScontiVenNew += ArtForniScontoVen > 0 ? 1 : 0;
                                        }
                                    }
                                    else if (decimal.Parse(DTSC.Rows[0]["PERC_SCONTO"].ToString()) != ArtForniScontoVen)
                                    {
                                        SQL = new StringBuilder();
                                        SQL.Append("UPDATE SCONTI_LISTINO SET PERC_SCONTO = :pPERC_SCONTO WHERE IDLISTINO = :pIDLISTINO");
                                        P = new clsParameters();
                                        P.Add(":pIDLISTINO", IdListinoArticolo);
                                        P.Add(":pPERC_SCONTO", ArtForniScontoVen);
                                        if (long.Parse(Connection.ExecuteNonQuery(SQL.ToString(), P, false).ToString()) > 0)
                                        {
                                            CountScontiVenUpd++;
                                        }
                                    }
                                }
                                // Supplier data is written only when the supplier description
                                // column exists. The article and supplier ids come from above,
                                // even when the supplier id is 0.
                                if (ImportFornitoreDescr)
                                {
                                    // The supplier codes row is written only when at least one of
                                    // the three codes is non-blank. An update counts toward nUpd
                                    // only when a stored code differs.
                                    if (ArtForniCodart.Trim() + ArtForniBarcod.Trim() + ArtForniCodcat.Trim() != "")
                                    {
                                        SQL = new StringBuilder("SELECT * FROM DECODE_ARTICOLI WHERE IDARTICOLO = :pIDARTICOLO AND IDANAGRAFICA = :pIDANAGRAFICA");
                                        P = new clsParameters();
                                        P.Add(":pIDARTICOLO", IdArticolo);
                                        P.Add(":pIDANAGRAFICA", IdArtForniDescr);
                                        if (Connection.ExecuteQuery(SQL.ToString(), P).Rows.Count == 0)
                                        {
                                            SQL = new StringBuilder("INSERT INTO DECODE_ARTICOLI(IDARTICOLO, IDANAGRAFICA, COD_EXTERN, COD_CATALOGO, BAR_CODE) values(:pIDARTICOLO, :pIDANAGRAFICA, :pCOD_EXTERN, :pCOD_CATALOGO, :pBAR_CODE)");
                                            P = new clsParameters();
                                            P.Add(":pIDARTICOLO", IdArticolo);
                                            P.Add(":pIDANAGRAFICA", IdArtForniDescr);
                                            P.Add(":pCOD_EXTERN", ArtForniCodart);
                                            P.Add(":pBAR_CODE", ArtForniBarcod);
                                            P.Add(":pCOD_CATALOGO", ArtForniCodcat);
                                            Connection.ExecuteNonQuery(SQL.ToString(), P, false);
                                        }
                                        else
                                        {
                                            SQL = new StringBuilder("UPDATE DECODE_ARTICOLI SET COD_EXTERN = :pCOD_EXTERN, COD_CATALOGO = :pCOD_CATALOGO, BAR_CODE = :pBAR_CODE WHERE IDARTICOLO = :pIDARTICOLO AND IDANAGRAFICA = :pIDANAGRAFICA AND (COD_EXTERN <> :pCOD_EXTERN OR COD_CATALOGO <> :pCOD_CATALOGO OR BAR_CODE <> :pBAR_CODE)");
                                            P = new clsParameters();
                                            P.Add(":pIDARTICOLO", IdArticolo);
                                            P.Add(":pIDANAGRAFICA", IdArtForniDescr);
                                            P.Add(":pCOD_EXTERN", ArtForniCodart);
                                            P.Add(":pBAR_CODE", ArtForniBarcod);
                                            P.Add(":pCOD_CATALOGO", ArtForniCodcat);
                                            if (long.Parse(Connection.ExecuteNonQuery(SQL.ToString(), P, false).ToString()) > 0)
                                            {
                                                nUpd++;
                                            }
                                        }
                                    }
                                    // Links the article to the supplier in ARTICOLI_ANAGRAFICA
                                    // with state 0, once per pair. An existing link is left as it
                                    // is.
                                    SQL = new StringBuilder("SELECT * FROM ARTICOLI_ANAGRAFICA WHERE IDARTICOLO = :pIDARTICOLO AND IDANAGRAFICA = :pIDANAGRAFICA");
                                    P = new clsParameters();
                                    P.Add(":pIDARTICOLO", IdArticolo);
                                    P.Add(":pIDANAGRAFICA", IdArtForniDescr);
                                    if (Connection.ExecuteQuery(SQL.ToString(), P).Rows.Count == 0)
                                    {
                                        SQL = new StringBuilder("INSERT INTO ARTICOLI_ANAGRAFICA(IDARTICOLO, IDANAGRAFICA, DATA_INS, STATO) values(:pIDARTICOLO, :pIDANAGRAFICA, SYSDATE, 0)");
                                        P = new clsParameters();
                                        P.Add(":pIDARTICOLO", IdArticolo);
                                        P.Add(":pIDANAGRAFICA", IdArtForniDescr);
                                        Connection.ExecuteNonQuery(SQL.ToString(), P, false);
                                    }

                                    // The purchase price list has list type 1 and belongs to the
                                    // supplier. It is created the same way as the selling list
                                    // when missing.
                                    if (ExistListinoAcq)
                                    {

                                        long IdListinoFornitore = 0;
                                        SQL = new StringBuilder();
                                        SQL.Append("SELECT IDLISTINO FROM LISTINI_ARTICOLI WHERE IDARTICOLO = :pIDARTICOLO AND IDTIPO_LISTINO = 1 AND IDANAGRAFICA = :pIDANAGRAFICA AND IDVALUTA = 'EUR' AND IDVARIANTE = 0");
                                        P = new clsParameters();
                                        P.Add(":pIDARTICOLO", IdArticolo);
                                        P.Add(":pIDANAGRAFICA", IdArtForniDescr);
                                        DataTable DTLilFor = Connection.ExecuteQuery(SQL.ToString(), P);
                                        if (DTLilFor.Rows.Count == 0)
                                        {
                                            SQL = new StringBuilder();
                                            SQL.Append("INSERT INTO LISTINI_ARTICOLI (IDARTICOLO, IDANAGRAFICA, IDTIPO_LISTINO, IDVALUTA, IDVARIANTE, IDLISTINO) VALUES (:pIDARTICOLO, :pIDANAGRAFICA, 1, 'EUR', 0, SEQ_IDLISTINO.NEXTVAL)");
                                            P = new clsParameters();
                                            P.Add(":pIDARTICOLO", IdArticolo);
                                            P.Add(":pIDANAGRAFICA", IdArtForniDescr);
                                            IdListinoFornitore = long.Parse(Connection.ExecuteNonQuery(SQL.ToString(), "IDLISTINO", P, false).ToString());
                                        }
                                        else
                                        {
                                            IdListinoFornitore = long.Parse(DTLilFor.Rows[0]["IDLISTINO"].ToString());
                                        }
                                        if (IdListinoFornitore > 0)
                                        {
                                            // Purchase prices are treated as net. IMPONIBILE is
                                            // the imported price, VAL_IVA is the VAT computed on
                                            // it, and IMPORTO is their sum. For example, 10.00 at
                                            // a rate where CalcIva gives 2.20 is stored as 12.20.
                                            decimal Iva2 = Iva.CalcIva(ArtForniPrezzoAcq);
                                            decimal Costo = ArtForniPrezzoAcq + Iva2;
                                            SQL = new StringBuilder();
                                            // The match also requires the same VAT percentage, so
                                            // a change of rate with an unchanged net price still
                                            // closes the old price and adds a new one.
                                            SQL.Append("SELECT LISTINO.IDPREZZO, IVA.PERC FROM LISTINO, IVA WHERE LISTINO.IDLISTINO = :pIDLISTINO AND LISTINO.IMPONIBILE = :pIMPONIBILE AND LISTINO.IDSTATO = 0 AND LISTINO.FINE_IDPREZZO IS NULL AND LISTINO.IDIVA = IVA.IDIVA AND IVA.PERC = :pPERC_IVA");
                                            P = new clsParameters();
                                            P.Add(":pIDLISTINO", IdListinoFornitore);
                                            P.Add(":pIMPONIBILE", ArtForniPrezzoAcq);
                                            P.Add(":pPERC_IVA", Iva.Perc);
                                            if (Connection.ExecuteQuery(SQL.ToString(), P).Rows.Count == 0)
                                            {
                                                SQL = new StringBuilder();
                                                SQL.Append("UPDATE LISTINO SET FINE_IDPREZZO = SYSDATE - (1/86400) WHERE IDLISTINO = :pIDLISTINO AND IDSTATO = 0 AND FINE_IDPREZZO IS NULL");
                                                P = new clsParameters();
                                                P.Add(":pIDLISTINO", IdListinoFornitore);
                                                if (long.Parse(Connection.ExecuteNonQuery(SQL.ToString(), P, false).ToString()) > 0)
                                                {
                                                    CountListiniAcqUpd++;
                                                }
                                                SQL = new StringBuilder();
                                                SQL.Append("INSERT INTO LISTINO ");
                                                SQL.Append(" (IDSTATO, IDLISTINO  , IMPONIBILE  , IDIVA  , QTA_MIN, QTA_MAX, INIZIO_IDPREZZO, FINE_IDPREZZO, DATA_INS, DATA_AGG, PREZZO_VARIABILE, QTA_UNI  , IMPORTO  , VAL_IVA  , ARROTONDAMENTO)");
                                                SQL.Append(" VALUES");
                                                SQL.Append(" (      0, :pIDLISTINO, :pIMPONIBILE, :pIDIVA,       0, NULL   , SYSDATE        , NULL         , SYSDATE , SYSDATE ,                0, :pQTA_UNI, :pIMPORTO, :pVAL_IVA, :pARROTONDAMENTO)");
                                                P = new clsParameters();
                                                P.Add(":pIDLISTINO", IdListinoFornitore);
                                                P.Add(":pIMPONIBILE", ArtForniPrezzoAcq);
                                                P.Add(":pIDIVA", Iva.IdIva);
                                                // A purchase price always covers one unit, unlike
                                                // the selling price, which uses QtaUniVen.
                                                P.Add(":pQTA_UNI", 1);
                                                P.Add(":pIMPORTO", Costo);
                                                P.Add(":pVAL_IVA", Iva2);
                                                P.Add(":pARROTONDAMENTO", Iva.Arrotondamento);
                                                if (long.Parse(Connection.ExecuteNonQuery(SQL.ToString(), P, false).ToString()) > 0)
                                                {
                                                    CountListiniAcqNew++;
                                                }

                                                IRecordSet RX = (IRecordSet)Connection.ExecuteQuery("SELECT IDLISTINO FROM LISTINO WHERE IDSTATO = 0 AND FINE_IDPREZZO IS NULL GROUP BY IDLISTINO HAVING COUNT(*) > 1");
                                                RX.Close();
                                            }

                                            SQL = new StringBuilder();
                                            SQL.Append("SELECT * FROM SCONTI_LISTINO WHERE IDLISTINO = :pIDLISTINO");
                                            P = new clsParameters();
                                            P.Add(":pIDLISTINO", IdListinoFornitore);
                                            DataTable DTSC = Connection.ExecuteQuery(SQL.ToString(), P);
                                            // Mirrors the selling discount logic on the supplier's
                                            // price list: insert when missing, update when
                                            // different, and count an insert only when the
                                            // percentage is above 0.
                                            if (DTSC.Rows.Count == 0)
                                            {
                                                SQL = new StringBuilder();
                                                SQL.Append("INSERT INTO SCONTI_LISTINO (IDLISTINO, PERC_SCONTO) VALUES (:pIDLISTINO, :pPERC_SCONTO)");
                                                P = new clsParameters();
                                                P.Add(":pIDLISTINO", IdListinoFornitore);
                                                P.Add(":pPERC_SCONTO", ArtForniScontoAcq);
                                                if (long.Parse(Connection.ExecuteNonQuery(SQL.ToString(), P, false).ToString()) > 0)
                                                {
                                                    CountScontiAcqNew += ArtForniScontoAcq > 0 ? 1 : 0;
                                                }
                                            }
                                            else if (decimal.Parse(DTSC.Rows[0]["PERC_SCONTO"].ToString()) != ArtForniScontoAcq)
                                            {
                                                SQL = new StringBuilder();
                                                SQL.Append("UPDATE SCONTI_LISTINO SET PERC_SCONTO = :pPERC_SCONTO WHERE IDLISTINO = :pIDLISTINO");
                                                P = new clsParameters();
                                                P.Add(":pIDLISTINO", IdListinoFornitore);
                                                P.Add(":pPERC_SCONTO", ArtForniScontoAcq);
                                                if (long.Parse(Connection.ExecuteNonQuery(SQL.ToString(), P, false).ToString()) > 0)
                                                {
                                                    CountScontiAcqUpd++;
                                                }
                                            }
                                        }
                                    }
                                }
                                // Only properties whose column is present in XlsTable are touched.
                                // Properties absent from the import keep their stored values.
                                foreach (string ProprietaArticolo in Proprieta)
                                {
                                    if (CheckExistColumnInTable(ProprietaArticolo, XlsTable))
                                    {
                                        // Looks the property up by column name among the active
                                        // ones and skips it when no row with an id above 0 comes
                                        // back.
                                        clsNomeProprietaArticolo NomeProprieta = GetNomeProprieta(ProprietaArticolo, Connection);
                                        if (NomeProprieta != null && NomeProprieta.IdProprieta > 0)
                                        {                                            
                                            try
                                            {
                                                string Valore = R[ProprietaArticolo].ToString();
                                                // A blank cell deletes the article's stored value.
                                                // Only rows with a non-null VALORE are removed, so
                                                // an existing null row stays.
                                                if (Valore.Trim() == "")
                                                {
                                                    SQL = new StringBuilder("DELETE FROM PROPRIETA_ARTICOLI WHERE IDARTICOLO = :pIDARTICOLO AND IDPROPRIETA = :pIDPROPRIETA AND VALORE IS NOT NULL");
                                                    P = new clsParameters();
                                                    P.Add(":pIDARTICOLO", IdArticolo);
                                                    P.Add(":pIDPROPRIETA", NomeProprieta.IdProprieta);
                                                    if (long.Parse(Connection.ExecuteNonQuery(SQL.ToString(), P, false).ToString()) > 0)
                                                    {
                                                        // Property changes count toward the article's
                                                        // updates only for existing articles, so a new
                                                        // article never adds to CountArticoliUpd through its
                                                        // properties.
                                                        nUpd = NewArticle ? 0 : 1;
                                                    }
                                                }
                                                else
                                                {
                                                    SQL = new StringBuilder("SELECT VALORE FROM PROPRIETA_ARTICOLI WHERE IDARTICOLO = :pIDARTICOLO AND IDPROPRIETA = :pIDPROPRIETA");
                                                    P = new clsParameters();
                                                    P.Add(":pIDARTICOLO", IdArticolo);
                                                    P.Add(":pIDPROPRIETA", NomeProprieta.IdProprieta);
                                                    DataTable DTNP = Connection.ExecuteQuery(SQL.ToString(), P);
                                                    // A value is inserted when the article has none and
                                                    // updated when it differs. The stored text and the
                                                    // cell text are compared exactly, with no trimming
                                                    // or case folding.
                                                    if (DTNP.Rows.Count == 0)
                                                    {
                                                        SQL = new StringBuilder("INSERT INTO PROPRIETA_ARTICOLI (IDARTICOLO, IDPROPRIETA, VALORE) VALUES (:pIDARTICOLO, :pIDPROPRIETA, :pVALORE) ");
                                                        P = new clsParameters();
                                                        P.Add(":pIDARTICOLO", IdArticolo);
                                                        P.Add(":pIDPROPRIETA", NomeProprieta.IdProprieta);
                                                        P.Add(":pVALORE", Valore);
                                                        if (long.Parse(Connection.ExecuteNonQuery(SQL.ToString(), P, false).ToString()) > 0)
                                                        {
                                                            nUpd += NewArticle ? 0 : 1;

                                                            // Each value written is also registered once in
                                                            // PROPRIETA_ARTICOLI_VALORI for its property, so the
                                                            // list of known values grows with every import.
                                                            SQL = new StringBuilder("SELECT * FROM PROPRIETA_ARTICOLI_VALORI WHERE IDPROPRIETA = :pIDPROPRIETA AND VALORE = :pVALORE");
                                                            P = new clsParameters();
                                                            P.Add(":pIDPROPRIETA", NomeProprieta.IdProprieta);
                                                            P.Add(":pVALORE", Valore);
                                                            if (Connection.ExecuteQuery(SQL.ToString(), P).Rows.Count == 0)
                                                            {
                                                                SQL = new StringBuilder("INSERT INTO PROPRIETA_ARTICOLI_VALORI (IDPROPRIETA, VALORE) VALUES (:pIDPROPRIETA, :pVALORE) ");
                                                                P = new clsParameters();
                                                                P.Add(":pIDPROPRIETA", NomeProprieta.IdProprieta);
                                                                P.Add(":pVALORE", Valore);
                                                                Connection.ExecuteNonQuery(SQL.ToString(), P, false);
                                                            }
                                                        }
                                                    }
                                                    else
                                                    {
                                                        // A stored null reads as an empty string through
                                                        // ToString, so any non-blank cell differs from it
                                                        // and is written.
                                                        string ValoreOld = "";
                                                        try
                                                        {
                                                            ValoreOld = DTNP.Rows[0]["VALORE"].ToString();
                                                        }
                                                        catch (Exception ex)
                                                        {
                                                        }
                                                        if (ValoreOld != Valore)
                                                        {
                                                            SQL = new StringBuilder("UPDATE PROPRIETA_ARTICOLI SET VALORE = :pVALORE WHERE IDARTICOLO = :pIDARTICOLO AND IDPROPRIETA = :pIDPROPRIETA");
                                                            P = new clsParameters();
                                                            P.Add(":pIDARTICOLO", IdArticolo);
                                                            P.Add(":pIDPROPRIETA", NomeProprieta.IdProprieta);
                                                            P.Add(":pVALORE", Valore);
                                                            if (long.Parse(Connection.ExecuteNonQuery(SQL.ToString(), P, false).ToString()) > 0)
                                                            {
                                                                nUpd += NewArticle ? 0 : 1;

                                                                SQL = new StringBuilder("SELECT * FROM PROPRIETA_ARTICOLI_VALORI WHERE IDPROPRIETA = :pIDPROPRIETA AND VALORE = :pVALORE");
                                                                P = new clsParameters();
                                                                P.Add(":pIDPROPRIETA", NomeProprieta.IdProprieta);
                                                                P.Add(":pVALORE", Valore);
                                                                if (Connection.ExecuteQuery(SQL.ToString(), P).Rows.Count == 0)
                                                                {
                                                                    SQL = new StringBuilder("INSERT INTO PROPRIETA_ARTICOLI_VALORI (IDPROPRIETA, VALORE) VALUES (:pIDPROPRIETA, :pVALORE) ");
                                                                    P = new clsParameters();
                                                                    P.Add(":pIDPROPRIETA", NomeProprieta.IdProprieta);
                                                                    P.Add(":pVALORE", Valore);
                                                                    Connection.ExecuteNonQuery(SQL.ToString(), P, false);
                                                                }
                                                            }
                                                        }
                                                    }
                                                }
                                            }
                                            catch (Exception ex)
                                            {
                                                // A failure in one property stops the property loop
                                                // and marks the run as failed. The row-level check
                                                // further down then stops the import.
                                                Error = ex;
                                                bRet = false;
                                                break;
                                            }
                                        }
                                    }
                                }
                                // An existing article counts as updated once, however many of its
                                // parts changed. New articles are counted when they are inserted.
                                if (!NewArticle && nUpd > 0)
                                {
                                    CountArticoliUpd++;
                                }
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        // Any other failure in a row stops the second pass here, and the
                        // transaction is rolled back below.
                        Error = ex;
                        bRet = false;
                        break;
                    }
                    if (!bRet)
                    {
                        break;
                    }
                }
            }

            // Commit only when every processed row succeeded. Otherwise nothing from this import
            // is kept, including new categories and suppliers, and the caches that may hold them
            // are emptied so that the next import reads them again.
            if (bRet)
            {
                Connection.EndTransaction();
            }
            else
            {
                Connection.RollBack();
                ListBufferCategoria.Clear();
                ListBufferAnagrafica.Clear();
            }            
            return bRet;
        }

        /// <summary>
        /// Returns the message of the last stored exception, or the generic text Errore when none
        /// is stored.
        /// </summary>
        public static string GetErrorMessage()
        {
            if (Error != null)
            {
                return Error.Message;
            }
            return "Errore";
        }

        /// <summary>
        /// Returns the active VAT rate with the given percentage, taking it from ListBufferIva
        /// before querying and caching the first matching row. A negative argument means the
        /// configured default: the IVA_DEFAULT id is turned into its percentage first. When no
        /// default is configured, the negative value is searched as is and normally yields null.
        /// </summary>
        public static clsIva GetIva(decimal nPercIva, IConnection Connection)
        {
            clsIva Iva = null;

            if(nPercIva < 0)
            {
                // IDIVA is compared as trimmed text with the general property's value. A value
                // stored with spaces still matches, and a missing property yields no row.
                string SQL = "SELECT PERC FROM IVA WHERE TRIM(TO_CHAR(IDIVA)) = (SELECT TRIM(VALORE) FROM PROPRIETA_GENERALI WHERE PROPRIETA = 'IVA_DEFAULT' AND VALORE IS NOT NULL)";
                
                DataTable DT_Iva = Connection.ExecuteQuery(SQL);
                foreach (DataRow R in DT_Iva.Rows)
                {
                    decimal Perc = 0;
                    if(decimal.TryParse(R["PERC"].ToString(), out Perc))
                    {
                        nPercIva = Perc;
                    }
                }
            }

            foreach (clsIva I in ListBufferIva)
            {
                // Decimal equality ignores trailing zeros, so a requested 22.00 finds a cached 22.
                if (I.Perc == nPercIva)
                {
                    Iva = I;
                    break;
                }
            }

            if (Iva == null)
            {
                string SQL = "SELECT IDIVA, PERC, DESCR, REPARTO, ARROTONDAMENTO FROM IVA WHERE IDSTATO_RIGA = 0 AND PERC = :pPERC";

                DataTable DT_Iva = Connection.ExecuteQuery(SQL, new clsParameters(":pPERC", nPercIva));
                foreach (DataRow R in DT_Iva.Rows)
                {
                    Iva = new clsIva();
                    Iva.IdIva = long.Parse(R["IDIVA"].ToString());
                    Iva.Descr = R["DESCR"].ToString();
                    Iva.Perc = decimal.Parse(R["PERC"].ToString());
                    Iva.Arrotondamento = decimal.Parse(R["ARROTONDAMENTO"].ToString());
                    Iva.Reparto = R["REPARTO"].ToString();
                    ListBufferIva.Add(Iva);
                    break;
                }
            }

            return Iva;
        }

        /// <summary>
        /// Aligns the external code of a cached category with Codice. Only the first cached entry
        /// with the same exact description and the same parent and super parent ids is changed. Its
        /// DECODE_CATEGORIA_ARTICOLI row is replaced by deleting and reinserting it, and the cached
        /// CodExtern is updated. A category missing from the cache is left alone.
        /// </summary>
        public static void CheckCodiceCategoria(clsCategoria oCategoriaCheck, string Codice, IConnection Connection, clsCategoria oCategoriaParent, clsCategoria oCategoriaSuperParent)
        {
            foreach (clsCategoria C in ListBufferCategoria)
            {
                try
                {
                    if (C.Descr == oCategoriaCheck.Descr)
                    {
                        // A null parent argument matches only entries whose parent id is 0;
                        // otherwise the ids must be equal. The super parent test below follows the
                        // same rule. SaveData passes two nulls, so only top-level categories are
                        // matched.
                        if ((oCategoriaParent == null && C.IdCategoriaParent == 0) || (oCategoriaParent != null && C.IdCategoriaParent == oCategoriaParent.IdCategoria))
                        {
                            if ((oCategoriaSuperParent == null && C.IdCategoriaSuperParent == 0) || (oCategoriaSuperParent != null && C.IdCategoriaSuperParent == oCategoriaSuperParent.IdCategoria))
                            {
                                if (C.CodExtern != Codice)
                                {
                                    StringBuilder sb = new StringBuilder();
                                    clsParameters P = new clsParameters();
                                    P.Add(":pIDCATEGORIA", C.IdCategoria);
                                    sb.Append("DELETE FROM DECODE_CATEGORIA_ARTICOLI WHERE IDCATEGORIA = :pIDCATEGORIA");
                                    Connection.ExecuteNonQuery(sb.ToString(), P, false);
                                    C.CodExtern = Codice;
                                    sb = new StringBuilder();
                                    P = new clsParameters();
                                    P.Add(":pIDCATEGORIA", C.IdCategoria);
                                    P.Add(":pCOD_EXTERN", C.CodExtern);
                                    sb.Append("INSERT INTO DECODE_CATEGORIA_ARTICOLI (IDCATEGORIA, COD_EXTERN) VALUES (:pIDCATEGORIA, :pCOD_EXTERN)");
                                    Connection.ExecuteNonQuery(sb.ToString(), P, false);
                                }
                                // The loop stops at the first full match, whether or not the code
                                // had to change.
                                break;
                            }
                        }
                    }
                }
                catch (Exception Ex)
                {
                    Ex.ToString();
                }
            }
        }

        /// <summary>
        /// Reads the maximum category level from CHECK_LIVELLO_CATEGORIE. A missing, null or
        /// non-numeric value, or any error, gives -1, and GetCategoria then skips the level check.
        /// </summary>
        private static long GetMaxLivelloCategoria(IConnection Connection)
        {
            long LivelloMax = -1;
            try
            {
                string SQL = "SELECT VALORE FROM PROPRIETA_GENERALI WHERE PROPRIETA = 'CHECK_LIVELLO_CATEGORIE'";
                IRecordSet R = (IRecordSet)Connection.ExecuteQuery(SQL);
                if (R.EOF || R.Fields("VALORE").IsNull || !long.TryParse(R.Fields("VALORE").Value.ToString(), out LivelloMax))
                {
                    LivelloMax = -1;
                }
                R.Close();
            }
            catch (Exception ex)
            {
                LivelloMax = -1;
            }
            return LivelloMax;
        }
        /// <summary>
        /// Finds a category by description under the given parent and super parent, or creates it.
        /// Descriptions are compared trimmed and upper-cased in the cache. The database search and
        /// the insert use the upper-cased text, so new categories are always stored in upper case.
        /// Returns null when the insert fails, or when the new category exceeds the configured
        /// maximum level.
        /// </summary>
        public static clsCategoria GetCategoria(string Descr, IConnection Connection, clsCategoria oCategoriaParent, clsCategoria oCategoriaSuperParent)
        {
            clsCategoria Categoria = null;

            // The cache is checked for three combinations: no parents, parent only, and parent
            // with super parent. The ids stored in the cache come from V_CATEGORIE_FAMILY, with 0
            // meaning no parent.
            foreach (clsCategoria C in ListBufferCategoria)
            {
                if (oCategoriaParent == null && oCategoriaSuperParent == null)
                {
                    if (C.Descr.Trim().ToUpper() == Descr.Trim().ToUpper() && C.IdCategoriaParent == 0 && C.IdCategoriaSuperParent == 0)
                    {
                        Categoria = C;
                        break;
                    }
                }
                else if(oCategoriaParent != null && oCategoriaSuperParent == null)
                {
                    if (C.Descr.Trim().ToUpper() == Descr.Trim().ToUpper() && C.IdCategoriaParent == oCategoriaParent.IdCategoria && C.IdCategoriaSuperParent == 0)
                    {
                        Categoria = C;
                        break;
                    }                    
                }
                else if (oCategoriaParent != null && oCategoriaSuperParent != null)
                {
                    if (C.Descr.Trim().ToUpper() == Descr.Trim().ToUpper() && C.IdCategoriaParent == oCategoriaParent.IdCategoria && C.IdCategoriaSuperParent == oCategoriaSuperParent.IdCategoria)
                    {
                        Categoria = C;
                        break;
                    }
                }
            }

            if (Categoria == null)
            {
                StringBuilder SQL = new StringBuilder();

                #region QUERY NEW CATEGORY
                SQL.Append("SELECT ");
                SQL.Append(" LISTA_CATEGORIE.IDCATEGORIA,");
                SQL.Append(" LISTA_CATEGORIE.DESCR,");
                SQL.Append(" LISTA_CATEGORIE.COD_EXTERN,");
                SQL.Append(" LISTA_CATEGORIE.IDSTATISTICO,");
                SQL.Append(" NVL(V_CATEGORIE_FAMILY.IDCATEGORIA_PARENT, 0) AS IDCATEGORIA_PARENT,");
                SQL.Append(" NVL(V_CATEGORIE_FAMILY.IDCATEGORIA_SUPER_PARENT, 0) AS IDCATEGORIA_SUPER_PARENT");
                SQL.Append(" FROM (SELECT ");
                SQL.Append(" CATEGORIA_ARTICOLI.IDCATEGORIA,");
                SQL.Append(" CATEGORIA_ARTICOLI.DESCR,");
                SQL.Append(" NVL(DECODE_CATEGORIA_ARTICOLI.COD_EXTERN, '') AS COD_EXTERN,");
                SQL.Append(" CATEGORIA_ARTICOLI.IDSTATISTICO");
                SQL.Append(" FROM");
                SQL.Append(" CATEGORIA_ARTICOLI, DECODE_CATEGORIA_ARTICOLI");
                SQL.Append(" WHERE ");
                SQL.Append(" CATEGORIA_ARTICOLI.IDSTATO_RIGA = 0");
                SQL.Append(" AND ");
                SQL.Append(" CATEGORIA_ARTICOLI.DESCR = :pDESCR ");
                SQL.Append(" AND ");
                SQL.Append(" CATEGORIA_ARTICOLI.IDCATEGORIA = DECODE_CATEGORIA_ARTICOLI.IDCATEGORIA(+)");
                SQL.Append(" ) LISTA_CATEGORIE, V_CATEGORIE_FAMILY");
                SQL.Append(" WHERE");
                SQL.Append(" LISTA_CATEGORIE.IDCATEGORIA = V_CATEGORIE_FAMILY.IDCATEGORIA");
                // The SQL filters follow the arguments. A missing parent requires both family ids
                // to be 0, and a parent without a super parent requires the super parent id to be
                // 0.
                if (oCategoriaParent != null)
                {
                    SQL.Append(" AND V_CATEGORIE_FAMILY.IDCATEGORIA_PARENT = :pIDCATEGORIA_PARENT");
                    if (oCategoriaSuperParent != null)
                    {
                        SQL.Append(" AND V_CATEGORIE_FAMILY.IDCATEGORIA_SUPER_PARENT = :pIDCATEGORIA_SUPER_PARENT");
                    }
                    else
                    {
                        SQL.Append(" AND V_CATEGORIE_FAMILY.IDCATEGORIA_SUPER_PARENT = 0");
                    }
                }
                else
                {
                    SQL.Append(" AND V_CATEGORIE_FAMILY.IDCATEGORIA_PARENT = 0");
                    SQL.Append(" AND V_CATEGORIE_FAMILY.IDCATEGORIA_SUPER_PARENT = 0");
                }
                #endregion

                clsParameters P = new clsParameters();
                P.Add(":pDESCR", Descr.Trim().ToUpper());
                if (oCategoriaParent != null)
                {
                    P.Add(":pIDCATEGORIA_PARENT", oCategoriaParent.IdCategoria);
                    if (oCategoriaSuperParent != null)
                    {
                        P.Add(":pIDCATEGORIA_SUPER_PARENT", oCategoriaSuperParent.IdCategoria);
                    }
                }
                DataTable DT_SK = Connection.ExecuteQuery(SQL.ToString(), P);
                // The first matching row is cached and returned. NVL turned missing family ids
                // into 0, so cached entries use the same convention as the filters.
                foreach (DataRow R in DT_SK.Rows)
                {
                    Categoria = new clsCategoria();
                    Categoria.IdCategoria = long.Parse(R["IDCATEGORIA"].ToString());
                    Categoria.Descr = R["DESCR"].ToString();
                    Categoria.IdStatistico = long.Parse(R["IDSTATISTICO"].ToString());
                    Categoria.CodExtern = R["COD_EXTERN"].ToString();
                    Categoria.IdCategoriaParent = long.Parse(R["IDCATEGORIA_PARENT"].ToString());
                    Categoria.IdCategoriaSuperParent = long.Parse(R["IDCATEGORIA_SUPER_PARENT"].ToString());
                    ListBufferCategoria.Add(Categoria);
                    break;
                }

                // Nothing matched, so a new category is inserted. Only the direct parent is
                // stored, as IDCATEGORIA_PADRE, and the view derives the super parent from the
                // chain.
                if (Categoria == null)
                {
                    long LivelloMax = GetMaxLivelloCategoria(Connection);
                    P = new clsParameters();
                    SQL = new StringBuilder();
                    SQL.Append("INSERT INTO CATEGORIA_ARTICOLI (DESCR, IDCATEGORIA_PADRE, IDSTATISTICO, IDSTATO_RIGA, IDATTR) VALUES (:pDESCR, :pIDCATEGORIA_PADRE, 0, 0, 0)");
                    P.Add(":pDESCR", Descr.Trim().ToUpper());
                    P.Add(":pIDCATEGORIA_PADRE", oCategoriaParent != null ? oCategoriaParent.IdCategoria : 0);
                    if (long.Parse(Connection.ExecuteNonQuery(SQL.ToString(), P, false).ToString()) > 0)
                    {
                        CountCategoriaNew++;
                        // A recursive call reads the new row back, and that call also adds it to
                        // the cache. Because the row now exists, the recursion ends at the
                        // database lookup.
                        Categoria = GetCategoria(Descr, Connection, oCategoriaParent, oCategoriaSuperParent);
                        // The level check runs only when a positive maximum is configured. The
                        // query returns the new category when its level is above the maximum minus
                        // 1. For example, with a maximum of 3, a category at level 3 or deeper is
                        // refused.
                        if (LivelloMax > 0)
                        {
                            try
                            {
                                SQL = new StringBuilder();
                                SQL.Append("SELECT ");
                                SQL.Append(" F_DESC_LIVELLO_CATEGORIA(CATEGORIA_ARTICOLI.IDCATEGORIA, 1) AS DESC_LIVELLO,");
                                SQL.Append(" F_LIVELLO_CATEGORIA(CATEGORIA_ARTICOLI.IDCATEGORIA) AS LIVELLO, ");
                                SQL.Append(" CATEGORIA_ARTICOLI.IDCATEGORIA,");
                                SQL.Append(" CATEGORIA_ARTICOLI.IDCATEGORIA_PADRE,");
                                SQL.Append(" CATEGORIA_ARTICOLI.DESCR ");
                                SQL.Append(" FROM CATEGORIA_ARTICOLI");
                                SQL.Append(" WHERE");
                                SQL.Append(" CATEGORIA_ARTICOLI.IDCATEGORIA = :pIDCATEGORIA");
                                SQL.Append(" AND");
                                SQL.Append(" F_LIVELLO_CATEGORIA(CATEGORIA_ARTICOLI.IDCATEGORIA) > :pMAX_LIVELLO - 1");
                                clsParameters PX = new clsParameters();
                                PX.Add(":pIDCATEGORIA", Categoria.IdCategoria);
                                PX.Add(":pMAX_LIVELLO", LivelloMax);
                                DataTable DT = Connection.ExecuteQuery(SQL.ToString(), PX);
                                if (DT != null && DT.Rows != null && DT.Rows.Count > 0)
                                {
                                    // The message lists the chain as super parent, parent and the
                                    // new category, each line indented one space more than the one
                                    // above.
                                    string text = string.Format("Errore creazione categoria: superato livello massimo di {0} consentito.", LivelloMax.ToString());
                                    if (oCategoriaSuperParent != null)
                                    {
                                        text += "\r\n " + oCategoriaSuperParent.Descr;
                                    }
                                    if (oCategoriaParent != null)
                                    {
                                        text += "\r\n" + (oCategoriaSuperParent != null ? " " : "") + " " + oCategoriaParent.Descr;
                                    }
                                    text += "\r\n" + (oCategoriaSuperParent != null ? " " : "") + (oCategoriaParent != null ? " " : "") + " " + Descr;
                                    // Returning null makes SaveData fail and roll back. The
                                    // refused category was already cached by the recursive call,
                                    // and the rollback's cache clear removes it.
                                    Categoria = null;
                                    MessageBox.Show(text, "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error);
                                    foreach (DataRow R in DT.Rows)
                                    {
                                        try
                                        {
                                            long IdCategoria = long.Parse(R["IDCATEGORIA"].ToString());
                                            long IdCategoriaPadre = long.Parse(R["IDCATEGORIA_PADRE"].ToString());
                                            string DescrX = R["DESCR"].ToString();
                                            string Livello = R["DESC_LIVELLO"].ToString();
                                            long LivelloX = long.Parse(R["LIVELLO"].ToString());
                                        }
                                        catch (Exception ex)
                                        {
                                            ex.ToString();
                                        }
                                    }
                                }
                            }
                            catch (Exception ex)
                            {
                            }
                        }
                    }
                }
            }

            return Categoria;
        }

        
        /// <summary>
        /// Returns the unit whose symbol equals Sigla exactly, case and spaces included. The whole
        /// SCALA_UDM table is cached on the first call. Any symbol that is not found falls back to
        /// NR; if NR itself is missing, the result is null.
        /// </summary>
        public static clsUdm GetUdm(string Sigla, IConnection Connection)
        {
            clsUdm QSU = null;

            if (ListBufferUdm.Count == 0)
            {
                string SQL = "SELECT IDUDM, SCALA_UDM, SIGLA, DESCR FROM SCALA_UDM WHERE IDSTATO_RIGA = 0 ORDER BY IDUDM, SCALA_UDM";
                DataTable DT_SK = Connection.ExecuteQuery(SQL);
                foreach (DataRow R in DT_SK.Rows)
                {
                    clsUdm USB = new clsUdm();
                    USB.IdUdm = long.Parse(R["IDUDM"].ToString());
                    USB.ScalaUdm = long.Parse(R["SCALA_UDM"].ToString());
                    USB.Sigla = R["SIGLA"].ToString();
                    USB.Descr = R["DESCR"].ToString();
                    ListBufferUdm.Add(USB);
                }
            }

            foreach (clsUdm QU in ListBufferUdm)
            {
                if (QU.Sigla == Sigla)
                {
                    QSU = QU;
                    break;
                }
            }

            // PZ and any other unknown symbol, an empty string included, end up with the NR unit.
            // When NR is missing, the PZ path calls GetUdm for NR twice and still gets null.
            if(QSU == null && Sigla == "PZ")
            {
                QSU = GetUdm("NR", Connection);
            }

            if (QSU == null && Sigla != "NR")
            {
                QSU = GetUdm("NR", Connection);
            }
            
            return QSU;
        }

        /// <summary>
        /// Ritorna l'ID della categorie fornitore in base alla descrizione passata
        /// </summary>
        public static long GetCategoriaFornitore(string Descr, IConnection Connection)
        {
            // 4 is returned when no category matches, when the query fails, or when the lookup
            // throws.
            long IdCategoria = 4;

            DataTable DT = null;
            try
            { 
                StringBuilder sb = new StringBuilder();
                // A non-blank description is matched exactly among the FO categories. A blank one
                // takes the lowest FO category id.
                if (Descr.Trim() != "")
                {
                    sb.Append("SELECT IDCATEGORIA FROM CATEGORIA_ANAGRAFICA WHERE TIPO_ANAGRAFICA = 'FO' AND DESCR = :pDESCR");
                    DT = Connection.ExecuteQuery(sb.ToString(), new clsParameters(":pDESCR", Descr));
                    IdCategoria = (DT != null && DT.Rows.Count > 0) ? long.Parse(DT.Rows[0]["IDCATEGORIA"].ToString()) : IdCategoria;
                    DT.Dispose();
                }
                else
                {
                    // MIN always returns one row. With no FO categories that row holds null,
                    // long.Parse of its empty text throws, and the catch returns 4.
                    sb.Append("SELECT MIN(IDCATEGORIA) AS IDCATEGORIA FROM CATEGORIA_ANAGRAFICA WHERE TIPO_ANAGRAFICA = 'FO'");
                    DT = Connection.ExecuteQuery(sb.ToString());
                    IdCategoria = (DT != null && DT.Rows.Count > 0) ? long.Parse(DT.Rows[0]["IDCATEGORIA"].ToString()) : IdCategoria;
                    DT.Dispose();
                }
            }
            catch (Exception ex)
            {
                IdCategoria = 4;
            }
            return IdCategoria;
        }

        /// <summary>
        /// Finds a supplier by exact description, first in ListBufferAnagrafica and then among the
        /// rows with IDSTATO 1, caching the first match. When none exists it inserts one and reads
        /// it back recursively, which also caches it. Returns null only if the insert affects no
        /// row.
        /// </summary>
        public static clsAnagrafica GetAnagrafica(string Descr, long nIdCategoriaFornitore, IConnection Connection)
        {
            clsAnagrafica Anag = null;
            
            foreach(clsAnagrafica A in ListBufferAnagrafica)
            {
                if(A.Descr == Descr)
                {
                    Anag = A;
                    break;
                }
            }

            if (Anag == null)
            {
                StringBuilder SQL = new StringBuilder();
                SQL.Append("SELECT IDANAGRAFICA, IDCATEGORIA, DESCR FROM ANAGRAFICA WHERE DESCR = :pDESCR AND IDSTATO = 1");
                DataTable DT_SK = Connection.ExecuteQuery(SQL.ToString(), new clsParameters(":pDESCR", Descr));

                foreach (DataRow R in DT_SK.Rows)
                {
                    Anag = new clsAnagrafica();
                    Anag.IdAnagrafica = long.Parse(R["IDANAGRAFICA"].ToString());
                    Anag.IdCategoria = long.Parse(R["IDCATEGORIA"].ToString());
                    Anag.Descr = R["DESCR"].ToString();
                    ListBufferAnagrafica.Add(Anag);
                    break;
                }

                if (Anag == null)
                {
                    SQL = new StringBuilder();
                    SQL.Append("INSERT INTO ANAGRAFICA");
                    SQL.Append(" (");
                    SQL.Append(" DESCR,");
                    SQL.Append(" IDCATEGORIA,");
                    SQL.Append(" IDSTATO,");
                    SQL.Append(" RAG_SOC,");
                    SQL.Append(" IDVALUTA,");
                    SQL.Append(" IDIVA,");
                    SQL.Append(" IDMOD_PAG,");
                    SQL.Append(" IDCOND_PAG,");
                    SQL.Append(" DATA_INS,");
                    SQL.Append(" DATA_AGG,");
                    SQL.Append(" IDTIPO_GIACENZA,");
                    SQL.Append(" IDTIPO_LISTINO");
                    SQL.Append(" )");
                    SQL.Append(" VALUES");
                    SQL.Append(" (");
                    SQL.Append(" :pDESCR,");
                    // A positive category id is bound as a parameter. Otherwise the lowest FO
                    // category id is computed inside the INSERT.
                    if(nIdCategoriaFornitore > 0)
                    { 
                        SQL.Append(" :pIDCATEGORIA,");
                    }
                    else
                    {
                        SQL.Append(" (SELECT MIN(IDCATEGORIA) FROM CATEGORIA_ANAGRAFICA WHERE TIPO_ANAGRAFICA = 'FO'),");
                    }
                    SQL.Append(" 1,");
                    SQL.Append(" :pDESCR,");
                    SQL.Append(" 'EUR',");
                    // Each branch of this union yields exactly one row, as an aggregate without
                    // GROUP BY always does, and ROWNUM = 1 keeps one of them as the new supplier's
                    // VAT id.
                    SQL.Append(" (SELECT IDIVA_DEFAULT FROM (SELECT TO_NUMBER(NVL(MAX(VALORE), '0')) AS IDIVA_DEFAULT FROM PROPRIETA_GENERALI WHERE PROPRIETA = 'IVA_DEFAULT' UNION ALL SELECT MIN(IDIVA) AS IDIVA_DEFAULT FROM IVA WHERE PERC = 22 UNION ALL SELECT MIN(IDIVA) AS IDIVA_DEFAULT FROM IVA ) WHERE ROWNUM = 1),");
                    SQL.Append(" (SELECT MIN(IDMOD_PAG) FROM MOD_PAG),");
                    SQL.Append(" (SELECT MIN(IDCOND_PAG) FROM COND_PAG),");
                    SQL.Append(" SYSDATE,");
                    SQL.Append(" SYSDATE,");
                    SQL.Append(" 0,");
                    SQL.Append(" 1");
                    SQL.Append(" )");
                    clsParameters P = new clsParameters();
                    P.Add(":pDESCR", Descr);
                    if (nIdCategoriaFornitore > 0)
                    {
                        P.Add(":pIDCATEGORIA", nIdCategoriaFornitore);
                    }
                    if (long.Parse(Connection.ExecuteNonQuery(SQL.ToString(), P, false).ToString()) > 0)
                    {
                        CountFornitoriNew++;
                        // The recursive call now finds the inserted row through the IDSTATO = 1
                        // query, since the insert sets IDSTATO to 1.
                        Anag = GetAnagrafica(Descr, nIdCategoriaFornitore, Connection);
                    }
                }
            }
            return Anag;
        }

        /// <summary>
        /// Returns the active property with the given column name, taking it from
        /// ListBufferNomiProprieta before querying and caching it. Returns null when no active
        /// property has that column.
        /// </summary>
        public static clsNomeProprietaArticolo GetNomeProprieta(string NomeColonna, IConnection Connection)
        {
            clsNomeProprietaArticolo NomeProprieta = null;

            foreach (clsNomeProprietaArticolo N in ListBufferNomiProprieta)
            {
                if (N.NomeColonna == NomeColonna)
                {
                    NomeProprieta = N;
                    break;
                }
            }

            if (NomeProprieta == null)
            {
                string SQL = "SELECT IDPROPRIETA, DESCR, IDTIPO_DATO, NOME_COLONNA FROM NOMI_PROPRIETA_ARTICOLI WHERE NOME_COLONNA = :pNOME_COLONNA AND IDSTATO_RIGA = 0";
                DataTable DT_SK = Connection.ExecuteQuery(SQL, new clsParameters(":pNOME_COLONNA", NomeColonna));
                foreach (DataRow R in DT_SK.Rows)
                {
                    NomeProprieta = new clsNomeProprietaArticolo();
                    NomeProprieta.IdProprieta = long.Parse(R["IDPROPRIETA"].ToString());
                    NomeProprieta.IdTipoDato = long.Parse(R["IDTIPO_DATO"].ToString());
                    NomeProprieta.Descr = R["DESCR"].ToString();
                    NomeProprieta.NomeColonna = R["NOME_COLONNA"].ToString();
                    ListBufferNomiProprieta.Add(NomeProprieta);
                    break;
                }
            }

            return NomeProprieta;
        }

        public static bool SaveArticolo(DataRow RowArticolo, IConnection Connection)
        {
            return false;
        }

        /// <summary>
        /// Adds the first non-null description of ColumnName found in LAYOUT_RICERCA_ARTICOLO to
        /// Headers. An existing key is never overwritten, and database errors are ignored.
        /// </summary>
        private static void CheckHeaderColDescription(IConnection Connection, string ColumnName, long TipoRicerca, ref Dictionary<string, string> Headers)
        { 
            try
            {
                StringBuilder sb = new StringBuilder();
                clsParameters P = new clsParameters();
                sb.Append("SELECT DESC_COLONNA FROM LAYOUT_RICERCA_ARTICOLO WHERE NOME_COLONNA = :pNOME_COLONNA AND TIPO_RICERCA = :pTIPO_RICERCA AND DESC_COLONNA IS NOT NULL");
                P.Add(":pNOME_COLONNA", ColumnName);
                P.Add(":pTIPO_RICERCA", TipoRicerca);
                DataTable DT = Connection.ExecuteQuery(sb.ToString(), P);
                foreach (DataRow R in DT.Rows)
                {
                    // The dictionary is created only when a description is found. If no column has
                    // a description, Headers stays null for the caller.
                    if (Headers == null)
                    {
                        Headers = new Dictionary<string, string>();
                    }
                    if (!Headers.ContainsKey(ColumnName))
                    {
                        Headers.Add(ColumnName, R["DESC_COLONNA"].ToString());
                        break;
                    }
                }
            }
            catch (Exception Ex)
            {
                Ex.ToString();
            }
        }

        /// <summary>
        /// Builds the SQL that lists active articles with their active purchase prices, suppliers,
        /// codes and properties. With a model, the SELECT list follows the model's mapped columns.
        /// Without one, a fixed column list is used and every active property is added. Headers
        /// receives the display names found for the returned columns.
        /// </summary>
        public static string GetQueryArticoli(IConnection Connection, clsModello Modello, out Dictionary<string, string> Headers)
        {
            clsStringBuilderDBG SB = new clsStringBuilderDBG();
            
            Headers = null;
               
            // These header descriptions are looked up under the output column aliases, which is
            // why names such as CATEGORIA and COSTO_NETTO appear instead of the import codes.
            CheckHeaderColDescription(Connection, "CATEGORIA_SUPER_PARENT", 0, ref Headers);
            CheckHeaderColDescription(Connection, "CATEGORIA_PARENT", 0, ref Headers);
            CheckHeaderColDescription(Connection, "CATEGORIA", 0, ref Headers);
            CheckHeaderColDescription(Connection, "CATEGORIA_COD_EXTERN", 0, ref Headers);
            CheckHeaderColDescription(Connection, "CATEGORIA_COD_STATIS", 0, ref Headers);
            CheckHeaderColDescription(Connection, "CODICE", 0, ref Headers);
            CheckHeaderColDescription(Connection, "BAR_CODE", 0, ref Headers);
            CheckHeaderColDescription(Connection, "ARTICOLO", 0, ref Headers);
            CheckHeaderColDescription(Connection, "GIACENZA_ABILITATA", 0, ref Headers);
            CheckHeaderColDescription(Connection, "UDM", 0, ref Headers);
            CheckHeaderColDescription(Connection, "QTA_CONFEZIONE", 0, ref Headers);
            CheckHeaderColDescription(Connection, "ARTICOLO_FORN_CATEGORIA", 0, ref Headers);
            CheckHeaderColDescription(Connection, "FORNITORE", 0, ref Headers);
            CheckHeaderColDescription(Connection, "CODICE_FORNITORE", 0, ref Headers);
            CheckHeaderColDescription(Connection, "COD_CATALOGO", 0, ref Headers);
            CheckHeaderColDescription(Connection, "BAR_CODE_FORNITORE", 0, ref Headers);
            CheckHeaderColDescription(Connection, "COSTO_NETTO", 0, ref Headers);
            CheckHeaderColDescription(Connection, "ALIQUOTA", 0, ref Headers);
            CheckHeaderColDescription(Connection, "PERC_IVA", 0, ref Headers);
            CheckHeaderColDescription(Connection, "COSTO_LORDO", 0, ref Headers);
            CheckHeaderColDescription(Connection, "COSTO_PER_CONFEZIONE", 0, ref Headers);
            CheckHeaderColDescription(Connection, "PERC_SCONTO_ACQUISTO", 0, ref Headers);

            // ColsSelect records the column numbers already emitted. Each pass of the outer loop
            // picks the smallest mapped column not used yet, so the SELECT list follows the
            // spreadsheet order.
            List<long> ColsSelect = new List<long>();
            if (Modello != null)
            {
                long Colonna = -1;
                foreach (clsItemModello X in Modello.Items)
                {
                    clsItemModello ItemTemp = null;
                    Colonna = -1;
                    foreach (clsItemModello Item in Modello.Items)
                    {
                        // For example, items mapped to columns 5, 2 and 9 are emitted as 2, 5 and
                        // 9. A second item mapped to the same column number is never emitted,
                        // because that number is already in ColsSelect.
                        if (Item.Colonna > 0 && !ColsSelect.Contains(Item.Colonna))
                        {
                            if (Colonna == -1)
                            {
                                Colonna = Item.Colonna;
                                ItemTemp = Item;
                            }
                            else if (Item.Colonna < Colonna)
                            {
                                Colonna = Item.Colonna;
                                ItemTemp = Item;
                            }
                        }
                    }
                    if (ItemTemp != null)
                    {
                        ColsSelect.Add(ItemTemp.Colonna);
                        switch (ItemTemp.CodiceInformazione)
                        {
                            // These codes have no output column here, so they take part in the
                            // ordering but add nothing to the SELECT list.
                            case "CATEGORIA_COD_STATIS"      : break;
                            case "ARTICOLO_PREZZO_VEN"       : break;
                            case "ARTICOLO_PREZZO_VEN_CONF"  : break;
                            case "ARTICOLO_SCONTO_VEN"       : break;
                            case "CATEGORIA_DESCR"           : SB.Append((SB.ToString().Trim()=="" ? "SELECT ":" , ") + "CATEGORIA_ARTICOLI.DESCR AS CATEGORIA"      ); break;
                            case "CATEGORIA_SUPER_PARENT"    : SB.Append((SB.ToString().Trim()=="" ? "SELECT ":" , ") + "(SELECT MAX(CATEGORIA_SUPER_PARENT) FROM V_CATEGORIE_FAMILY WHERE IDCATEGORIA = CATEGORIA_ARTICOLI.IDCATEGORIA) AS CATEGORIA_SUPER_PARENT"    ); break;
                            case "CATEGORIA_PARENT"          : SB.Append((SB.ToString().Trim()=="" ? "SELECT ":" , ") + "(SELECT MAX(CATEGORIA_PARENT) FROM V_CATEGORIE_FAMILY WHERE IDCATEGORIA = CATEGORIA_ARTICOLI.IDCATEGORIA) AS CATEGORIA_PARENT"    ); break;
                            // The external code is read from the super parent's
                            // DECODE_CATEGORIA_ARTICOLI row, which is where CheckCodiceCategoria
                            // stores it during import.
                            case "CATEGORIA_COD_EXTERN"      : SB.Append((SB.ToString().Trim()=="" ? "SELECT ":" , ") + "(SELECT MAX(DECODE_CATEGORIA_ARTICOLI.COD_EXTERN) FROM DECODE_CATEGORIA_ARTICOLI, V_CATEGORIE_FAMILY WHERE DECODE_CATEGORIA_ARTICOLI.IDCATEGORIA = V_CATEGORIE_FAMILY.IDCATEGORIA_SUPER_PARENT AND V_CATEGORIE_FAMILY.IDCATEGORIA = CATEGORIA_ARTICOLI.IDCATEGORIA) AS CATEGORIA_COD_EXTERN"    ); break;
                            case "ARTICOLO_DESCR"            : SB.Append((SB.ToString().Trim()=="" ? "SELECT ":" , ") + "ARTICOLI.NOME AS ARTICOLO" ); break;
                            case "ARTICOLO_BAR_CODE"         : SB.Append((SB.ToString().Trim()=="" ? "SELECT ":" , ") + "ARTICOLI.BAR_CODE" ); break;
                            case "ARTICOLO_UDM"              : SB.Append((SB.ToString().Trim()=="" ? "SELECT ":" , ") + "SCALA_UDM.SIGLA AS UDM"         ); break;
                            case "PERC_IVA"                  : SB.Append((SB.ToString().Trim()=="" ? "SELECT ":" , ") + "COSTI.PERC_IVA" ); break;
                            // Gives NO when stock tracking is off. Otherwise it gives SI only when
                            // the article's E movement causale loads stock with CARICO A, so an
                            // export can be imported again with the same meaning.
                            case "GIACENZA_ABILITATA"        : SB.Append((SB.ToString().Trim()=="" ? "SELECT ":" , ") + "DECODE(ARTICOLI.IDTIPO_GIACENZA, 0, 'NO', DECODE((SELECT MAX(TC.CARICO) FROM ARTICOLI_TIPO_CAUSALE ATC, TIPO_CAUSALE TC WHERE ATC.IDARTICOLO = ARTICOLI.IDARTICOLO AND  ATC.IDTIPO_CAUSALE = TC.IDTIPO_CAUSALE AND ATC.TIPO_MOVIMENTO = 'E' AND TC.TIPO_MOVIMENTO = 'E' AND TC.CARICO = 'A'), 'A', 'SI', 'NO')) AS GIACENZA_ABILITATA" ); break;
                            case "ARTICOLO_QTAUNI_VEN"       : SB.Append((SB.ToString().Trim()=="" ? "SELECT ":" , ") + "COSTI.QTA_UNI" ); break;
                            case "ARTICOLO_FORN_CATEGORIA"   : SB.Append((SB.ToString().Trim()=="" ? "SELECT ":" , ") + "COSTI.CATEGORIA_FORNITORE" ); break;
                            case "ARTICOLO_FORN_DESCR"       : SB.Append((SB.ToString().Trim()=="" ? "SELECT ":" , ") + "COSTI.FORNITORE" ); break;
                            case "ARTICOLO_FORN_CODART"      : SB.Append((SB.ToString().Trim()=="" ? "SELECT ":" , ") + "DECODE_ARTICOLI.COD_EXTERN AS CODICE_FORNITORE" ); break;
                            case "ARTICOLO_FORN_CODCAT"      : SB.Append((SB.ToString().Trim()=="" ? "SELECT ":" , ") + "DECODE_ARTICOLI.COD_CATALOGO" ); break;
                            case "ARTICOLO_FORN_BARCOD"      : SB.Append((SB.ToString().Trim()=="" ? "SELECT ":" , ") + "DECODE_ARTICOLI.BAR_CODE AS BAR_CODE_FORNITORE" ); break;
                            case "ARTICOLO_PREZZO_ACQ"       : SB.Append((SB.ToString().Trim()=="" ? "SELECT ":" , ") + "COSTI.COSTO_NETTO" ); break;
                            // The pack cost multiplies the net unit cost by the pack quantity,
                            // treating quantities below 1 as 1. For example, 2.50 with a pack of 6
                            // gives 15.00.
                            case "ARTICOLO_PREZZO_ACQ_CONF"  : SB.Append((SB.ToString().Trim()=="" ? "SELECT ":" , ") + "COSTI.COSTO_NETTO * GREATEST(ARTICOLI.QTA_CONFEZIONE, 1) AS COSTO_PER_CONFEZIONE" ); break;
                            case "QTA_CONFEZIONE"            : SB.Append((SB.ToString().Trim()=="" ? "SELECT ":" , ") + "ARTICOLI.QTA_CONFEZIONE" ); break;
                            case "ARTICOLO_SCONTO_ACQ"       : SB.Append((SB.ToString().Trim()=="" ? "SELECT ":" , ") + "COSTI.PERC_SCONTO AS PERC_SCONTO_ACQUISTO" ); break;
                            // Any other code is emitted only when it names an active property,
                            // read from the V_PROPRIETA_ARTICOLI column of the same name. Its
                            // header description is fetched at the same time.
                            default:
                            {
                                DataTable DT = Connection.ExecuteQuery("SELECT NOME_COLONNA FROM NOMI_PROPRIETA_ARTICOLI WHERE IDSTATO_RIGA = 0 ORDER BY IDPROPRIETA");
                                foreach (DataRow R in DT.Rows)
                                {
                                    if (ItemTemp.CodiceInformazione == R["NOME_COLONNA"].ToString())
                                    {
                                        CheckHeaderColDescription(Connection, ItemTemp.CodiceInformazione, 0, ref Headers);
                                        SB.Append((SB.ToString().Trim() == "" ? "SELECT " : " , ")+ string.Format("V_PROPRIETA_ARTICOLI.{0}", R["NOME_COLONNA"].ToString()));
                                    }
                                }
                                break;
                            }
                        }
                    }
                }
            }
            else
            {
                // Without a model every column is listed, the price validity dates included. Each
                // active property follows, each with its own header lookup.
                SB.Append(" SELECT");
                SB.Append(" (SELECT MAX(CATEGORIA_SUPER_PARENT) FROM V_CATEGORIE_FAMILY WHERE IDCATEGORIA = CATEGORIA_ARTICOLI.IDCATEGORIA) AS CATEGORIA_SUPER_PARENT,");
                SB.Append(" (SELECT MAX(CATEGORIA_PARENT) FROM V_CATEGORIE_FAMILY WHERE IDCATEGORIA = CATEGORIA_ARTICOLI.IDCATEGORIA) AS CATEGORIA_PARENT,");
                SB.Append(" CATEGORIA_ARTICOLI.DESCR AS CATEGORIA,");
                SB.Append(" ARTICOLI.CODICE,");
                SB.Append(" ARTICOLI.BAR_CODE,");
                SB.Append(" ARTICOLI.DESCR AS ARTICOLO,");
                SB.Append(" DECODE(ARTICOLI.IDTIPO_GIACENZA, 0, 'NO', DECODE((SELECT MAX(TC.CARICO) FROM ARTICOLI_TIPO_CAUSALE ATC, TIPO_CAUSALE TC WHERE ATC.IDARTICOLO = ARTICOLI.IDARTICOLO AND  ATC.IDTIPO_CAUSALE = TC.IDTIPO_CAUSALE AND ATC.TIPO_MOVIMENTO = 'E' AND TC.TIPO_MOVIMENTO = 'E' AND TC.CARICO = 'A'), 'A', 'SI', 'NO')) AS GIACENZA_ABILITATA,");
                SB.Append(" SCALA_UDM.SIGLA AS UDM,");
                SB.Append(" ARTICOLI.QTA_CONFEZIONE,");
                SB.Append(" COSTI.FORNITORE,");
                SB.Append(" DECODE_ARTICOLI.COD_EXTERN AS CODICE_FORNITORE,");
                SB.Append(" DECODE_ARTICOLI.COD_CATALOGO,");
                SB.Append(" DECODE_ARTICOLI.BAR_CODE AS BAR_CODE_FORNITORE,");
                SB.Append(" COSTI.INIZIO_IDPREZZO,");
                SB.Append(" COSTI.FINE_IDPREZZO,");
                SB.Append(" COSTI.IMPONIBILE AS COSTO_NETTO,");
                SB.Append(" COSTI.ALIQUOTA,");
                SB.Append(" COSTI.PERC_IVA,");
                SB.Append(" COSTI.COSTO_LORDO,");
                SB.Append(" COSTI.COSTO_LORDO * GREATEST(ARTICOLI.QTA_CONFEZIONE, 1) AS COSTO_PER_CONFEZIONE,");
                SB.Append(" COSTI.PERC_SCONTO AS PERC_SCONTO_ACQUISTO");
                DataTable DT = Connection.ExecuteQuery("SELECT NOME_COLONNA FROM NOMI_PROPRIETA_ARTICOLI WHERE IDSTATO_RIGA = 0 ORDER BY IDPROPRIETA");
                foreach (DataRow R in DT.Rows)
                {
                    CheckHeaderColDescription(Connection, R["NOME_COLONNA"].ToString(), 0, ref Headers);
                    SB.Append(string.Format(", V_PROPRIETA_ARTICOLI.{0}", R["NOME_COLONNA"].ToString()));
                }
            }
            SB.Append(" FROM");
            SB.Append(" ARTICOLI, ");
            SB.Append(" SCALA_UDM, ");
            SB.Append(" CATEGORIA_ARTICOLI,");
            SB.Append(" V_PROPRIETA_ARTICOLI,");
            // COSTI holds the currently valid purchase prices (list type 1): the start is not in
            // the future and the end is missing or still ahead. Only suppliers with IDSTATO 1 are
            // included, and the discount comes through an outer join that defaults to 0.
            SB.Append(" (");
            SB.Append(" SELECT");
            SB.Append(" LISTINI_ARTICOLI.IDARTICOLO,");
            SB.Append(" LISTINI_ARTICOLI.IDLISTINO,");
            SB.Append(" LISTINI_ARTICOLI.IDANAGRAFICA,");
            SB.Append(" CATEGORIA_ANAGRAFICA.DESCR AS CATEGORIA_FORNITORE,");
            SB.Append(" ANAGRAFICA.DESCR AS FORNITORE,");
            SB.Append(" LISTINO.INIZIO_IDPREZZO,");
            SB.Append(" LISTINO.FINE_IDPREZZO,");
            SB.Append(" LISTINO.IMPONIBILE,");
            SB.Append(" IVA.DESCR AS ALIQUOTA,");
            SB.Append(" IVA.PERC AS PERC_IVA,");
            SB.Append(" LISTINO.IMPORTO AS COSTO_LORDO,");
            SB.Append(" LISTINO.IMPONIBILE AS COSTO_NETTO,");
            SB.Append(" LISTINO.QTA_UNI,");
            SB.Append(" NVL(SCONTI_LISTINO.PERC_SCONTO, 0) AS PERC_SCONTO");
            SB.Append(" FROM");
            SB.Append(" ANAGRAFICA, CATEGORIA_ANAGRAFICA, LISTINI_ARTICOLI, LISTINO, IVA, SCONTI_LISTINO ");
            SB.Append(" WHERE");
            SB.Append(" LISTINI_ARTICOLI.IDTIPO_LISTINO = 1");
            SB.Append(" AND");
            SB.Append(" ANAGRAFICA.IDSTATO = 1");
            SB.Append(" AND");
            SB.Append(" ANAGRAFICA.IDCATEGORIA = CATEGORIA_ANAGRAFICA.IDCATEGORIA");
            SB.Append(" AND");
            SB.Append(" LISTINO.IDSTATO = 0");
            SB.Append(" AND");
            SB.Append(" LISTINO.INIZIO_IDPREZZO <= SYSDATE");
            SB.Append(" AND");
            SB.Append(" (");
            SB.Append(" LISTINO.FINE_IDPREZZO IS NULL");
            SB.Append(" OR");
            SB.Append(" LISTINO.FINE_IDPREZZO > SYSDATE");
            SB.Append(" )");
            SB.Append(" AND");
            SB.Append(" LISTINI_ARTICOLI.IDLISTINO = LISTINO.IDLISTINO");
            SB.Append(" AND");
            SB.Append(" LISTINI_ARTICOLI.IDANAGRAFICA = ANAGRAFICA.IDANAGRAFICA");
            SB.Append(" AND");
            SB.Append(" LISTINO.IDIVA = IVA.IDIVA");
            SB.Append(" AND ");
            SB.Append(" LISTINI_ARTICOLI.IDLISTINO = SCONTI_LISTINO.IDLISTINO(+)");
            SB.Append(" ) COSTI, DECODE_ARTICOLI");
            SB.Append(" WHERE");
            SB.Append(" ARTICOLI.IDSTATO = 0");
            SB.Append(" AND");
            SB.Append(" CATEGORIA_ARTICOLI.IDSTATO_RIGA = 0");
            SB.Append(" AND");
            SB.Append(" ARTICOLI.IDARTICOLO = V_PROPRIETA_ARTICOLI.IDARTICOLO");
            SB.Append(" AND");
            SB.Append(" ARTICOLI.IDCATEGORIA = CATEGORIA_ARTICOLI.IDCATEGORIA");
            SB.Append(" AND");
            // This join has no (+), so an article without a currently valid supplier price is left
            // out of the result. An article with several suppliers or prices appears once per
            // price.
            SB.Append(" ARTICOLI.IDARTICOLO = COSTI.IDARTICOLO");
            SB.Append(" AND");
            SB.Append(" COSTI.IDARTICOLO = DECODE_ARTICOLI.IDARTICOLO(+)");
            SB.Append(" AND");
            SB.Append(" COSTI.IDANAGRAFICA = DECODE_ARTICOLI.IDANAGRAFICA(+)");
            SB.Append(" AND");
            SB.Append(" ARTICOLI.IDUDM = SCALA_UDM.IDUDM");
            SB.Append(" AND");
            SB.Append(" ARTICOLI.SCALA_UDM = SCALA_UDM.SCALA_UDM");
            // The ordering groups each article's prices by supplier and price list, then by start
            // date. Within that, open prices (no end date, which sorts as 0) come before closed
            // ones.
            SB.Append(" ORDER BY");
            SB.Append(" CATEGORIA_ARTICOLI.DESCR,");
            SB.Append(" ARTICOLI.DESCR,");
            SB.Append(" COSTI.FORNITORE,");
            SB.Append(" COSTI.IDLISTINO,");
            SB.Append(" COSTI.INIZIO_IDPREZZO,");
            SB.Append(" DECODE(COSTI.FINE_IDPREZZO, NULL, 0, 1),");
            SB.Append(" COSTI.FINE_IDPREZZO");
            
            return SB.ToString();
        }
    }
}
