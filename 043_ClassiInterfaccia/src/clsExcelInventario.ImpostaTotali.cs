/*
 * Writes the inventory totals block into an Excel worksheet, starting two rows below StartRow.
 * Totals are first collected in a SortedList keyed by insertion index. The list holds ten fixed
 * totals read from oKeysTotali, then a sold total computed by querying sales since the previous
 * type 20 document, then any computed totals from GetInventarioTotaliVariabili that combine
 * earlier totals by key. Each enabled total takes the next worksheet column after column 1. The
 * block then gets a two-row header, an optional gross row and an optional net row, and Row returns
 * the last row reached so the caller can continue below it.
 */
using System;
using System.Text;
using System.Collections;
using System.Windows.Forms;
using Priradex;
using Priradex.Data;
using Microsoft.Office.Interop.Excel;


    public partial class clsExcelInventario : ClassiArticolo.ClassiArticoli.IClassInventarioPrint
    {
        
        #region Inventario View Section

        /// <summary>
        /// Settings are read through GetProprietaGenerale and compared with "ABILITATO". Totals are
        /// computed only when INVENTARIO_VIEW_TOTALI and at least one of the gross or net row
        /// settings are enabled; otherwise nothing is written and Row equals StartRow. oFrmWait
        /// gets a progress message before each stage. Any exception is caught by the empty catch,
        /// and Row is then whatever row had been reached.
        /// </summary>
        private void ImpostaTotali(Microsoft.Office.Interop.Excel.Worksheet xlWorkSheet, SortedList oKeysTotali, int StartRow, out int Row, ClassiInterfaccia.frmWaitMessage oFrmWait)
        {
            // Rightmost column holding a visible total; it sets the right edge of the borders
            // drawn on the header and value rows.
            int nColMax = 0;
            // Running row cursor, returned through Row at the end even when an exception stops the
            // work early.
            int i = StartRow;

            try
            {
                // Keys are listTotali.Count at the time of each Add, so they run 0, 1, 2 and so
                // on. Enumerating the list therefore yields totals in the order they were added,
                // which both the operand lookup and the writing loops rely on.
                SortedList listTotali = new SortedList();

                // Column 1 holds the row labels ("Tipo", "Tot. Lordi", "Tot. Netti"), so after the
                // increment the first enabled total lands in column 2.
                int nCol = 1;
                if (GetProprietaGenerale("INVENTARIO_VIEW_TOTALI") == "ABILITATO") 
                {
                    if (GetProprietaGenerale("INVENTARIO_VIEW_TOTALI_LORDI") == "ABILITATO" || GetProprietaGenerale("INVENTARIO_VIEW_TOTALI_NETTI") == "ABILITATO")
                    { 
                        oFrmWait.Message = "Visualizzazione e Stampa. Calcolo totali Iniziale...";
                        oFrmWait.Refresh();
			        // DoEvents lets the wait form repaint its new message while this method keeps
			        // the UI thread busy.
			        System.Windows.Forms.Application.DoEvents();
                        string variabileForAddTotale = "INVENTARIO_VIEW_TOTFIX_INIZIALE";
                        string descrForAddTotale = "Iniziale";
                        // A total whose setting is not enabled keeps column 0 but is still added
                        // to listTotali, so computed totals can still use its values by key even
                        // though it is not shown.
                        int colForAddTotale = 0;
                        if (GetProprietaGenerale(variabileForAddTotale) == "ABILITATO")
                        {
                            nCol++;
                            colForAddTotale = nCol;
                        }
                        // Arguments are key, column, description, net, then gross. Each
                        // oKeysTotali value must be a boxed decimal and is rounded to two places,
                        // e.g. 1234.567 becomes 1234.57. Math.Round on decimal rounds midpoints to
                        // even, so 0.125 becomes 0.12.
                        listTotali.Add(listTotali.Count, new clsExcelInventario.clsTotale(variabileForAddTotale, colForAddTotale, descrForAddTotale, Math.Round((decimal)oKeysTotali["costo_netto_iniziale"], 2), Math.Round((decimal)oKeysTotali["costo_lordo_iniziale"], 2)));

                        oFrmWait.Message = "Visualizzazione e Stampa. Calcolo totali Entrato...";
                        oFrmWait.Refresh();
			        System.Windows.Forms.Application.DoEvents();
                        // Each following block repeats the same pattern: the setting name serves
                        // both as the key that computed totals refer to and as the switch that
                        // gives the total a column.
                        variabileForAddTotale = "INVENTARIO_VIEW_TOTFIX_ENTRATO";
                        descrForAddTotale = "Entrato";
                        colForAddTotale = 0;
                        if (GetProprietaGenerale(variabileForAddTotale) == "ABILITATO")
                        {
                            nCol++;
                            colForAddTotale = nCol;
                        }
                        listTotali.Add(listTotali.Count, new clsExcelInventario.clsTotale(variabileForAddTotale, colForAddTotale, descrForAddTotale, Math.Round((decimal)oKeysTotali["costo_netto_entrato"], 2), Math.Round((decimal)oKeysTotali["costo_lordo_entrato"], 2)));

                        variabileForAddTotale = "INVENTARIO_VIEW_TOTFIX_ENTRATO_AUT";
                        descrForAddTotale = "Entrato Auto.";
                        colForAddTotale = 0;
                        if (GetProprietaGenerale(variabileForAddTotale) == "ABILITATO")
                        {
                            nCol++;
                            colForAddTotale = nCol;
                        }
                        listTotali.Add(listTotali.Count, new clsExcelInventario.clsTotale(variabileForAddTotale, colForAddTotale, descrForAddTotale, Math.Round((decimal)oKeysTotali["costo_netto_entrato_auto"], 2), Math.Round((decimal)oKeysTotali["costo_lordo_entrato_auto"], 2)));

                        oFrmWait.Message = "Visualizzazione e Stampa. Calcolo totali Uscito...";
                        oFrmWait.Refresh();
			        System.Windows.Forms.Application.DoEvents();
                        variabileForAddTotale = "INVENTARIO_VIEW_TOTFIX_USCITO";
                        descrForAddTotale = "Uscito";
                        colForAddTotale = 0;
                        if (GetProprietaGenerale(variabileForAddTotale) == "ABILITATO")
                        {
                            nCol++;
                            colForAddTotale = nCol;
                        }
                        listTotali.Add(listTotali.Count, new clsExcelInventario.clsTotale(variabileForAddTotale, colForAddTotale, descrForAddTotale, Math.Round((decimal)oKeysTotali["costo_netto_uscito"], 2), Math.Round((decimal)oKeysTotali["costo_lordo_uscito"], 2)));

                        variabileForAddTotale = "INVENTARIO_VIEW_TOTFIX_DEPERITO";
                        // The deperito total is labelled "Danni" on the sheet, while its key stays
                        // the setting name.
                        descrForAddTotale = "Danni";
                        colForAddTotale = 0;
                        if (GetProprietaGenerale(variabileForAddTotale) == "ABILITATO")
                        {
                            nCol++;
                            colForAddTotale = nCol;
                        }
                        listTotali.Add(listTotali.Count, new clsExcelInventario.clsTotale(variabileForAddTotale, colForAddTotale, descrForAddTotale, Math.Round((decimal)oKeysTotali["costo_netto_deperito"], 2), Math.Round((decimal)oKeysTotali["costo_lordo_deperito"], 2)));

                        variabileForAddTotale = "INVENTARIO_VIEW_TOTFIX_TRASFERITO";
                        descrForAddTotale = "Trasferito";
                        colForAddTotale = 0;
                        if (GetProprietaGenerale(variabileForAddTotale) == "ABILITATO")
                        {
                            nCol++;
                            colForAddTotale = nCol;
                        }
                        listTotali.Add(listTotali.Count, new clsExcelInventario.clsTotale(variabileForAddTotale, colForAddTotale, descrForAddTotale, Math.Round((decimal)oKeysTotali["costo_netto_trasferito"], 2), Math.Round((decimal)oKeysTotali["costo_lordo_trasferito"], 2)));

                        oFrmWait.Message = "Visualizzazione e Stampa. Calcolo totali Consumo...";
                        oFrmWait.Refresh();
			        System.Windows.Forms.Application.DoEvents();
                        variabileForAddTotale = "INVENTARIO_VIEW_TOTFIX_CONSUMO";
                        descrForAddTotale = "Consumato";
                        colForAddTotale = 0;
                        if (GetProprietaGenerale(variabileForAddTotale) == "ABILITATO")
                        {
                            nCol++;
                            colForAddTotale = nCol;
                        }
                        listTotali.Add(listTotali.Count, new clsExcelInventario.clsTotale(variabileForAddTotale, colForAddTotale, descrForAddTotale, Math.Round((decimal)oKeysTotali["costo_netto_consumato"], 2), Math.Round((decimal)oKeysTotali["costo_lordo_consumato"], 2)));

                        oFrmWait.Message = "Visualizzazione e Stampa. Calcolo totali Atteso...";
                        oFrmWait.Refresh();
			        System.Windows.Forms.Application.DoEvents();
                        variabileForAddTotale = "INVENTARIO_VIEW_TOTFIX_ATTESO";
                        descrForAddTotale = "Atteso";
                        colForAddTotale = 0;
                        if (GetProprietaGenerale(variabileForAddTotale) == "ABILITATO")
                        {
                            nCol++;
                            colForAddTotale = nCol;
                        }
                        listTotali.Add(listTotali.Count, new clsExcelInventario.clsTotale(variabileForAddTotale, colForAddTotale, descrForAddTotale, Math.Round((decimal)oKeysTotali["costo_netto_atteso"], 2), Math.Round((decimal)oKeysTotali["costo_lordo_atteso"], 2)));

                        oFrmWait.Message = "Visualizzazione e Stampa. Calcolo totali Contato...";
                        oFrmWait.Refresh();
			        System.Windows.Forms.Application.DoEvents();
                        variabileForAddTotale = "INVENTARIO_VIEW_TOTFIX_CONTATO";
                        descrForAddTotale = "Contato";
                        colForAddTotale = 0;
                        if (GetProprietaGenerale(variabileForAddTotale) == "ABILITATO")
                        {
                            nCol++;
                            colForAddTotale = nCol;
                        }
                        listTotali.Add(listTotali.Count, new clsExcelInventario.clsTotale(variabileForAddTotale, colForAddTotale, descrForAddTotale, Math.Round((decimal)oKeysTotali["costo_netto_contato"], 2), Math.Round((decimal)oKeysTotali["costo_lordo_contato"], 2)));

                        oFrmWait.Message = "Visualizzazione e Stampa. Calcolo totali Differenze...";
                        oFrmWait.Refresh();
			        System.Windows.Forms.Application.DoEvents();
                        variabileForAddTotale = "INVENTARIO_VIEW_TOTFIX_DIFFERENZA";
                        descrForAddTotale = "Differenza";
                        colForAddTotale = 0;
                        if (GetProprietaGenerale(variabileForAddTotale) == "ABILITATO")
                        {
                            nCol++;
                            colForAddTotale = nCol;
                        }
                        // The difference is read precomputed from oKeysTotali like the other fixed
                        // totals; it is not derived here from the expected and counted totals.
                        listTotali.Add(listTotali.Count, new clsExcelInventario.clsTotale(variabileForAddTotale, colForAddTotale, descrForAddTotale, Math.Round((decimal)oKeysTotali["costo_netto_diff"], 2), Math.Round((decimal)oKeysTotali["costo_lordo_diff"], 2)));

                        variabileForAddTotale = "INVENTARIO_VIEW_TOTFIX_VENDUTO";
                        colForAddTotale = 0;
                        descrForAddTotale = "Venduto";
                        // Both sold amounts stay 0 when the setting is disabled, so the entry
                        // added afterwards still exists for lookups but contributes zero.
                        decimal totale_venduto_lordo = 0;
                        decimal totale_venduto_netto = 0;
                        if (GetProprietaGenerale(variabileForAddTotale) == "ABILITATO")
                        {
                            
                            oFrmWait.Message = "Visualizzazione e Stampa. Calcolo totali Venduto...";
                            oFrmWait.Refresh();
                            System.Windows.Forms.Application.DoEvents();
                            
                            nCol++;
                            colForAddTotale = nCol;

                            // MinValue marks a date that was not found; for dtIniz it switches the
                            // sales query to a form with no lower bound.
                            DateTime dtIniz = DateTime.MinValue;
                            DateTime dtFine = DateTime.MinValue;

                            //Calcolo Dt Inizio
                            StringBuilder oQuery = new StringBuilder();
                            // Start of the window is the latest insertion date among type 20
                            // documents whose id is lower than the current nIdDoc. MAX returns a
                            // single row, with null when no such document exists, and null leaves
                            // dtIniz at MinValue.
                            oQuery.Append("select max(data_ins) as data_ins from v_documenti where idtip_doc = 20 and iddoc < :pIDDOC");
                            clsParameters oParam = new clsParameters();
                            oParam.Add(":pIDDOC", nIdDoc);
                            IRecordSet oRs = (IRecordSet)oConnection.ExecuteQuery(oQuery.ToString(), oParam);
                            if (!oRs.EOF)
                            {
                                if (!oRs.Fields("data_ins").IsNull)
                                    dtIniz = (DateTime)oRs.Fields("data_ins").Value;
                            }
                            // Each recordset is closed before oRs is reassigned to the next query.
                            oRs.Close();
                            
                            //Calcolo Dt Fine
                            oQuery = new StringBuilder();
                            // End of the window is the insertion date of the current document
                            // itself. If that date is missing, dtFine stays MinValue and is still
                            // bound as the upper limit.
                            oQuery.Append("select data_ins from v_documenti where iddoc = :pIDDOC");
                            oParam = new clsParameters();
                            oParam.Add(":pIDDOC", nIdDoc);
                            oRs = (IRecordSet)oConnection.ExecuteQuery(oQuery.ToString(), oParam);
                            if (!oRs.EOF)
                            {
                                if (!oRs.Fields("data_ins").IsNull)
                                    dtFine = (DateTime)oRs.Fields("data_ins").Value;
                            }
                            oRs.Close();
                            
                            oQuery = new StringBuilder();
                            oQuery.Append(" SELECT");
                            // Gross sold is the discounted amount of each sale minus the
                            // document-level percentage discount; DECODE skips the subtraction
                            // when PERC_SCONTO is 0. Example: IMPORTO_SCONTATO 200 with
                            // PERC_SCONTO 5 gives 200 - 200/100*5 = 190. nvl turns an empty sum
                            // into 0.
                            oQuery.Append(" nvl(SUM(VENDITE.IMPORTO_SCONTATO - DECODE(DOCUMENTI.PERC_SCONTO, 0, 0, VENDITE.IMPORTO_SCONTATO / 100 * DOCUMENTI.PERC_SCONTO)  ),0) AS VENDUTO_LORDO,");
                            // Net sold is the list taxable price times quantity, less
                            // F_CALC_IMPONIBILE of the line discount with the VAT rate and
                            // rounding, then less the document percentage of that result. Example:
                            // taxable 10, quantity 3, a function result of 2 and 10 percent give
                            // (30 - 2) - 28/100*10 = 25.2.
                            oQuery.Append(" nvl(SUM((LISTINO.IMPONIBILE * VENDITE.QTA) - F_CALC_IMPONIBILE(VENDITE.VAL_SCONTO, IVA.PERC, IVA.ARROTONDAMENTO) - ");
                            oQuery.Append("     DECODE(DOCUMENTI.PERC_SCONTO, 0, 0, ((LISTINO.IMPONIBILE * VENDITE.QTA) - F_CALC_IMPONIBILE(VENDITE.VAL_SCONTO, IVA.PERC, IVA.ARROTONDAMENTO)) / 100 * DOCUMENTI.PERC_SCONTO)),0) AS VENDUTO_NETTO");
                            oQuery.Append(" FROM");
                            oQuery.Append(" V_DOCUMENTI DOCUMENTI, ");
                            oQuery.Append(" V_VENDITE VENDITE,");
                            oQuery.Append(" LISTINO,");
                            oQuery.Append(" IVA ");
                            oQuery.Append(" WHERE ");
                            // Only documents of type 10 or 2 are counted, joined below to their
                            // sales lines, price list rows and VAT rows.
                            oQuery.Append(" (DOCUMENTI.IDTIP_DOC = 10 OR DOCUMENTI.IDTIP_DOC = 2) ");
                            oQuery.Append(" AND");
                            // Both documents and sales lines must have IDSTATO 0 and a DATA_INS
                            // strictly inside the window. The bounds are exclusive, so a row
                            // inserted exactly at dtIniz or dtFine is not counted.
                            if (dtIniz != DateTime.MinValue)
                            {
                                oQuery.Append(" DOCUMENTI.IDSTATO = 0 AND DOCUMENTI.DATA_INS > :pINIZIO  AND DOCUMENTI.DATA_INS < :pFINE ");
                                oQuery.Append(" AND ");
                                oQuery.Append(" vendite.IDSTATO = 0 AND vendite.DATA_INS > :pINIZIO  AND vendite.DATA_INS < :pFINE ");
                            }
                            else
                            {
                                // With no earlier type 20 document, every qualifying sale dated
                                // before the current document is counted.
                                oQuery.Append(" DOCUMENTI.IDSTATO = 0 AND DOCUMENTI.DATA_INS < :pFINE ");
                                oQuery.Append(" AND ");
                                oQuery.Append(" vendite.IDSTATO = 0 AND vendite.DATA_INS < :pFINE ");
                            }
                            oQuery.Append(" AND ");
                            oQuery.Append(" VENDITE.IDDOC = DOCUMENTI.IDDOC");
                            oQuery.Append(" AND");
                            oQuery.Append(" VENDITE.IDPREZZO = LISTINO.IDPREZZO");
                            oQuery.Append(" AND");
                            oQuery.Append(" LISTINO.IDIVA = IVA.IDIVA");

                            oParam = new clsParameters();
                            // :pINIZIO is bound only when the SQL text contains it, matching the
                            // branch that built the query.
                            if (dtIniz != DateTime.MinValue)
                                oParam.Add(":pINIZIO", dtIniz);
                            oParam.Add(":pFINE", dtFine);
                            oRs = (IRecordSet)oConnection.ExecuteQuery(oQuery.ToString(), oParam);
                            // Every returned row is added into the running totals through its
                            // string form, and null fields are skipped.
                            while (!oRs.EOF)
                            {
                                if (!oRs.Fields("venduto_lordo").IsNull)
                                    totale_venduto_lordo = totale_venduto_lordo + decimal.Parse(oRs.Fields("venduto_lordo").Value.ToString());

                                if (!oRs.Fields("venduto_netto").IsNull)
                                    totale_venduto_netto = totale_venduto_netto + decimal.Parse(oRs.Fields("venduto_netto").Value.ToString());

                                oRs.MoveNext();
                            }
                            oRs.Close();
                        }
                        // Unlike the fixed totals, the sold values are not rounded before being
                        // stored.
                        listTotali.Add(listTotali.Count, new clsExcelInventario.clsTotale(variabileForAddTotale, colForAddTotale, descrForAddTotale, totale_venduto_netto, totale_venduto_lordo));

                        //Totali da VARIABILI
                        foreach (System.Collections.DictionaryEntry objDictionVariabiliTotals in GetInventarioTotaliVariabili())
                        {
                            clsExcelInventario.clsTotale oTot = (clsExcelInventario.clsTotale)objDictionVariabiliTotals.Value;
                            oFrmWait.Message = "Visualizzazione e Stampa. Calcolo totali " + oTot.cDesc + "...";
                            System.Windows.Forms.Application.DoEvents();

                            // Visibility comes from the total's own lVisible flag rather than from
                            // a setting read in this method; a visible total takes the next
                            // column.
                            if (oTot.lVisible)
                            {
                                nCol++;
                                oTot.nCol = nCol;
                            }

                            decimal nVal1Lordo = 0;
                            decimal nVal2Lordo = 0;
                            decimal nVal1Netto = 0;
                            decimal nVal2Netto = 0;
                            // Operands are found by matching cChiave against cVar1 and cVar2 over
                            // the totals added so far. A key not found leaves its operand at 0,
                            // and a total appended later in the list cannot be referenced. If
                            // several entries share a key, the last one wins.
                            foreach (System.Collections.DictionaryEntry objDiction in listTotali)
                            {
                                clsExcelInventario.clsTotale oTotCalc = (clsExcelInventario.clsTotale)objDiction.Value;
                                if (oTotCalc.cChiave == oTot.cVar1)
                                {
                                    nVal1Lordo = oTotCalc.nLordo;
                                    nVal1Netto = oTotCalc.nNetto;
                                }
                                if (oTotCalc.cChiave == oTot.cVar2)
                                {
                                    nVal2Lordo = oTotCalc.nLordo;
                                    nVal2Netto = oTotCalc.nNetto;
                                }
                            }

                            // Example: cVar1 INVENTARIO_VIEW_TOTFIX_CONTATO with net 900, cVar2
                            // INVENTARIO_VIEW_TOTFIX_ATTESO with net 1000 and cOper "-" give
                            // nNetto -100. Any operator other than the four handled leaves nNetto
                            // and nLordo as they were.
                            if (oTot.cOper == "+")
                            {
                                oTot.nNetto = nVal1Netto + nVal2Netto;
                                oTot.nLordo = nVal1Lordo + nVal2Lordo;
                            }
                            else if (oTot.cOper == "-")
                            {
                                oTot.nNetto = nVal1Netto - nVal2Netto;
                                oTot.nLordo = nVal1Lordo - nVal2Lordo;
                            }
                            else if (oTot.cOper == "*")
                            {
                                oTot.nNetto = nVal1Netto * nVal2Netto;
                                oTot.nLordo = nVal1Lordo * nVal2Lordo;
                            }
                            else if (oTot.cOper == "/")
                            {
                                // Division runs only when both operands are non-zero, so a zero
                                // divisor cannot throw; otherwise the total keeps the value it
                                // already held. Net and gross are checked separately: net 50/200
                                // gives 0.25, while a gross value with a 0 operand is left
                                // unchanged.
                                if (nVal1Netto != 0 && nVal2Netto != 0)
                                    oTot.nNetto = nVal1Netto / nVal2Netto;

                                if (nVal1Lordo != 0 && nVal2Lordo != 0)
                                    oTot.nLordo = nVal1Lordo / nVal2Lordo;
                            }
                            // Appended with the next integer key, after the fixed totals and any
                            // earlier computed ones.
                            listTotali.Add(listTotali.Count, oTot);
                        }



                    }
                }
                oFrmWait.Message = "Visualizzazione e Stampa. Calcolo totali finali...";
                System.Windows.Forms.Application.DoEvents();
                
                // An empty list means the totals feature, or both value rows, are disabled, and
                // the sheet is left untouched.
                if (listTotali.Count > 0)
                { 
                    // Leaves one blank row between the data above and the header, which occupies
                    // rows i and i+1.
                    i = i + 2; 
                    nCol = 1;

                    // Column 1 of the two header rows is merged into one cell labelled "Tipo".
                    // Each visible total gets the same merged two-row header carrying its
                    // description.
                    xlWorkSheet.get_Range(xlWorkSheet.Cells[i, nCol], xlWorkSheet.Cells[i + 1, nCol]).Merge(misValue);
                    xlWorkSheet.get_Range(xlWorkSheet.Cells[i, nCol], xlWorkSheet.Cells[i + 1, nCol]).HorizontalAlignment = XlHAlign.xlHAlignCenter;
                    xlWorkSheet.get_Range(xlWorkSheet.Cells[i, nCol], xlWorkSheet.Cells[i + 1, nCol]).VerticalAlignment = XlVAlign.xlVAlignDistributed;
                    xlWorkSheet.get_Range(xlWorkSheet.Cells[i, nCol], xlWorkSheet.Cells[i + 1, nCol]).Font.Size = 9;
                    xlWorkSheet.get_Range(xlWorkSheet.Cells[i, nCol], xlWorkSheet.Cells[i + 1, nCol]).Font.Bold = true;
                    xlWorkSheet.get_Range(xlWorkSheet.Cells[i, nCol], xlWorkSheet.Cells[i + 1, nCol]).WrapText = true;
                    xlWorkSheet.Cells[i, 1] = "Tipo";

                    foreach (System.Collections.DictionaryEntry objDictionVariabiliTotals in listTotali)
                    {
                        clsExcelInventario.clsTotale oTot = (clsExcelInventario.clsTotale)objDictionVariabiliTotals.Value;
                        // Hidden totals have column 0 unless their own data set one, and the
                        // lVisible check skips them, so only assigned columns are written.
                        nCol = oTot.nCol;

                        if (oTot.lVisible)
                        {
                            xlWorkSheet.get_Range(xlWorkSheet.Cells[i, nCol], xlWorkSheet.Cells[i + 1, nCol]).Merge(misValue);
                            xlWorkSheet.get_Range(xlWorkSheet.Cells[i, nCol], xlWorkSheet.Cells[i + 1, nCol]).HorizontalAlignment = XlHAlign.xlHAlignCenter;
                            xlWorkSheet.get_Range(xlWorkSheet.Cells[i, nCol], xlWorkSheet.Cells[i + 1, nCol]).VerticalAlignment = XlVAlign.xlVAlignDistributed;
                            xlWorkSheet.get_Range(xlWorkSheet.Cells[i, nCol], xlWorkSheet.Cells[i + 1, nCol]).Font.Size = 9;
                            xlWorkSheet.get_Range(xlWorkSheet.Cells[i, nCol], xlWorkSheet.Cells[i + 1, nCol]).Font.Bold = true;
                            xlWorkSheet.get_Range(xlWorkSheet.Cells[i, nCol], xlWorkSheet.Cells[i + 1, nCol]).WrapText = true;
                            xlWorkSheet.Cells[i, nCol] = oTot.cDesc;

                            // nColMax ends as the highest column used, which sets the right edge
                            // of the borders on every row of the block.
                            if (oTot.nCol > nColMax)
                                nColMax = oTot.nCol;
                        }
                    }
                    // Borders cover both header rows from column 1 to nColMax.
                    xlWorkSheet.get_Range(xlWorkSheet.Cells[i, 1], xlWorkSheet.Cells[i + 1, nColMax]).Borders.LineStyle = XlLineStyle.xlContinuous;

                    // Moves i to the second header row, so each optional row below first
                    // increments and lands just under the previous one.
                    i = i + 1;
                    // The gross row is written before the net row. If only one of the two settings
                    // is enabled, that row sits directly under the header.
                    if (GetProprietaGenerale("INVENTARIO_VIEW_TOTALI_LORDI") == "ABILITATO")
                    {
                        i = i + 1;
                        nCol = 1;
                        xlWorkSheet.get_Range(xlWorkSheet.Cells[i, nCol], xlWorkSheet.Cells[i, nCol]).HorizontalAlignment = XlHAlign.xlHAlignCenter;
                        xlWorkSheet.get_Range(xlWorkSheet.Cells[i, nCol], xlWorkSheet.Cells[i, nCol]).VerticalAlignment = XlVAlign.xlVAlignDistributed;
                        xlWorkSheet.get_Range(xlWorkSheet.Cells[i, nCol], xlWorkSheet.Cells[i, nCol]).Font.Size = 9;
                        xlWorkSheet.get_Range(xlWorkSheet.Cells[i, nCol], xlWorkSheet.Cells[i, nCol]).Font.Bold = true;
                        xlWorkSheet.get_Range(xlWorkSheet.Cells[i, nCol], xlWorkSheet.Cells[i, nCol]).WrapText = true;
                        xlWorkSheet.Cells[i, nCol] = "Tot. Lordi";

                        foreach (System.Collections.DictionaryEntry objDictionVariabiliTotals in listTotali)
                        {
                            clsExcelInventario.clsTotale oTot = (clsExcelInventario.clsTotale)objDictionVariabiliTotals.Value;
                            nCol = oTot.nCol;

                            if (oTot.lVisible)
                            {
                                xlWorkSheet.get_Range(xlWorkSheet.Cells[i, nCol], xlWorkSheet.Cells[i, nCol]).Merge(misValue);
                                xlWorkSheet.get_Range(xlWorkSheet.Cells[i, nCol], xlWorkSheet.Cells[i, nCol]).HorizontalAlignment = XlHAlign.xlHAlignRight;
                                xlWorkSheet.get_Range(xlWorkSheet.Cells[i, nCol], xlWorkSheet.Cells[i, nCol]).VerticalAlignment = XlVAlign.xlVAlignDistributed;
                                xlWorkSheet.get_Range(xlWorkSheet.Cells[i, nCol], xlWorkSheet.Cells[i, nCol]).Font.Size = 9;
                                xlWorkSheet.get_Range(xlWorkSheet.Cells[i, nCol], xlWorkSheet.Cells[i, nCol]).Font.Bold = true;
                                xlWorkSheet.get_Range(xlWorkSheet.Cells[i, nCol], xlWorkSheet.Cells[i, nCol]).WrapText = false;
                                // Totals typed PERCENTUALE use a percent format, and all others
                                // use the currency format held in cCurrencyFormat.
                                if (oTot.cTipo == "PERCENTUALE")
                                    xlWorkSheet.get_Range(xlWorkSheet.Cells[i, nCol], xlWorkSheet.Cells[i, nCol]).Cells.NumberFormat = "% #0,00";
                                else
                                    xlWorkSheet.get_Range(xlWorkSheet.Cells[i, nCol], xlWorkSheet.Cells[i, nCol]).Cells.NumberFormat = cCurrencyFormat;
                                xlWorkSheet.Cells[i, nCol] = oTot.nLordo;
                            }
                        }
                        xlWorkSheet.get_Range(xlWorkSheet.Cells[i, 1], xlWorkSheet.Cells[i, nColMax]).Borders.LineStyle = XlLineStyle.xlContinuous;
                    }

                    // Same layout as the gross row, but filled with each total's net value.
                    if (GetProprietaGenerale("INVENTARIO_VIEW_TOTALI_NETTI") == "ABILITATO")
                    {
                        i = i + 1;
                        nCol = 1;
                        xlWorkSheet.get_Range(xlWorkSheet.Cells[i, nCol], xlWorkSheet.Cells[i, nCol]).HorizontalAlignment = XlHAlign.xlHAlignCenter;
                        xlWorkSheet.get_Range(xlWorkSheet.Cells[i, nCol], xlWorkSheet.Cells[i, nCol]).VerticalAlignment = XlVAlign.xlVAlignDistributed;
                        xlWorkSheet.get_Range(xlWorkSheet.Cells[i, nCol], xlWorkSheet.Cells[i, nCol]).Font.Size = 9;
                        xlWorkSheet.get_Range(xlWorkSheet.Cells[i, nCol], xlWorkSheet.Cells[i, nCol]).Font.Bold = true;
                        xlWorkSheet.get_Range(xlWorkSheet.Cells[i, nCol], xlWorkSheet.Cells[i, nCol]).WrapText = true;
                        xlWorkSheet.Cells[i, nCol] = "Tot. Netti";

                        foreach (System.Collections.DictionaryEntry objDictionVariabiliTotals in listTotali)
                        {
                            clsExcelInventario.clsTotale oTot = (clsExcelInventario.clsTotale)objDictionVariabiliTotals.Value;
                            nCol = oTot.nCol;

                            if (oTot.lVisible)
                            {
                                xlWorkSheet.get_Range(xlWorkSheet.Cells[i, nCol], xlWorkSheet.Cells[i, nCol]).HorizontalAlignment = XlHAlign.xlHAlignRight;
                                xlWorkSheet.get_Range(xlWorkSheet.Cells[i, nCol], xlWorkSheet.Cells[i, nCol]).VerticalAlignment = XlVAlign.xlVAlignDistributed;
                                xlWorkSheet.get_Range(xlWorkSheet.Cells[i, nCol], xlWorkSheet.Cells[i, nCol]).Font.Size = 9;
                                xlWorkSheet.get_Range(xlWorkSheet.Cells[i, nCol], xlWorkSheet.Cells[i, nCol]).Font.Bold = true;
                                xlWorkSheet.get_Range(xlWorkSheet.Cells[i, nCol], xlWorkSheet.Cells[i, nCol]).WrapText = false;
                                if (oTot.cTipo == "PERCENTUALE")
                                    xlWorkSheet.get_Range(xlWorkSheet.Cells[i, nCol], xlWorkSheet.Cells[i, nCol]).Cells.NumberFormat = "% #0,00";
                                else
                                    xlWorkSheet.get_Range(xlWorkSheet.Cells[i, nCol], xlWorkSheet.Cells[i, nCol]).Cells.NumberFormat = cCurrencyFormat;
                                xlWorkSheet.Cells[i, nCol] = oTot.nNetto;
                            }
                        }
                        xlWorkSheet.get_Range(xlWorkSheet.Cells[i, 1], xlWorkSheet.Cells[i, nColMax]).Borders.LineStyle = XlLineStyle.xlContinuous;
                    }

                    // Draws a thin outline around the last total column, from the first header row
                    // (StartRow + 2) down to the last row written.
                    xlWorkSheet.get_Range(xlWorkSheet.Cells[StartRow + 2, nColMax], xlWorkSheet.Cells[i, nColMax]).BorderAround(
			            XlLineStyle.xlContinuous, 
			            XlBorderWeight.xlThin,
			            Microsoft.Office.Interop.Excel.XlColorIndex.xlColorIndexAutomatic,
			            misValue);
                }
            }
            catch{}
            // Reached after success, after a caught exception, or when totals are disabled, in
            // which case it is StartRow; the caller continues from Row.
            Row = i;
        }
        #endregion
    }

