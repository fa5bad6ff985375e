/*
 * Builds an inventory report for one document as an Excel workbook through COM interop, saves it
 * as an .xls file in the folder of the running assembly, and offers to print its first sheet.
 * Print reads the inventory lines with one query and walks them once. It writes in parallel to a
 * combined quantity-and-net-cost sheet, a quantity-only sheet and a net-cost-only sheet, plus two
 * macro-category sheets when a general property enables them. Category and macro-category
 * subtotals are written when the grouping value differs from the previous record. Grand totals,
 * notes, page setup, saving and printing follow the loop, and on any exception Excel is closed
 * without saving.
 */
using System;
using System.Collections.Generic;
using Excel = Microsoft.Office.Interop.Excel;
using System.Data;
using ClassiArticolo.ClassiArticoli;
using ClassiInterfaccia;
using Priradex.Data;

public partial class clsExcelInventario : IClassInventarioPrint
{
    /// <summary>
    /// Procedura Print.
    /// </summary>
    public void Print()
    {
        // The wait window is shown before Excel starts because creating the Excel instance and
        // filling many cells one COM call at a time can take long. Its Close and Dispose calls sit
        // after the try/catch, so it is released on both the success and the failure path.
        frmWaitMessage oWaitMessage = new frmWaitMessage();
        oWaitMessage.Title = "Inventario";
        oWaitMessage.Width = 400;
        oWaitMessage.Show();

        oWaitMessage.Message = "Avvio procedura di calcolo, visualizzazione e stampa dell'Inventario.\r\nAttendere...";
        // The whole method runs on the UI thread. Application.DoEvents lets the wait window
        // repaint its new message; without it the window would stay blank until Print returns. The
        // same pair of lines follows every message change below.
        System.Windows.Forms.Application.DoEvents();

        // Declared outside the try so the catch block can close the workbook and quit the Excel
        // process if a later step fails. A null value means that step was never reached, and
        // cleanup skips it.
        Excel.Application exApp = null;
        Excel.Workbook exWB = null;

        try
        {
            // Fixes the rightmost used column at 18, which is column R. The print areas set near
            // the end hard-code "R" as their last column, so the two must change together.
            nCol_MAX_COL = 18;
            // The macro-category sheets, headings and subtotals are produced only when the general
            // property equals exactly "ABILITATO". Any other value leaves this flag false and
            // exWS3/exWS4 null, and every block that touches those two sheets is guarded by the
            // flag.
            bool lMacroCategorieAbilitate = GetProprietaGenerale("INVENTARIO_MACRO_CAT") == "ABILITATO";

            // The output path is the folder of the executing assembly, then "Inventario", the
            // trimmed document id and ".xls". For example, id 1542 gives
            // <folder>\Inventario1542.xls. The path is kept in the cResult field, so it stays
            // available after Print returns.
            System.IO.FileInfo oFile1 = new System.IO.FileInfo(System.Reflection.Assembly.GetExecutingAssembly().Location);
            string cPath = oFile1.DirectoryName;
            cResult = cPath + "\\Inventario" + nIdDoc.ToString().Trim() + ".xls";

            oWaitMessage.Message = "Visualizzazione e Stampa, lettura...";
            System.Windows.Forms.Application.DoEvents();

            // Called once, before Excel is started and before the title and period rows read
            // cDescCinema, nIdTipoInventario and the two inventory dates.
            InitRiferimentiInventario();

            // exWS becomes "Qta e Costi Netti", exWS1 "Qta" and exWS2 "Costi netti". exWS3 and
            // exWS4 stay null unless macro categories are enabled.
            Excel.Worksheet exWS;
            Excel.Worksheet exWS1 = null;
            Excel.Worksheet exWS2 = null;
            Excel.Worksheet exWS3 = null;
            Excel.Worksheet exWS4 = null;

            // ApplicationClass starts a new, hidden Excel process. Turning ScreenUpdating off
            // avoids a redraw after each of the many cell writes. Turning DisplayAlerts off
            // suppresses prompts such as the merge warning for cells that already hold values and
            // the overwrite confirmation in SaveAs; either prompt would otherwise wait for an
            // answer in an invisible window.
            exApp = new Excel.ApplicationClass();
            exApp.ScreenUpdating = false;
            exApp.DisplayAlerts = false;

            // Workbooks.Add with the template argument omitted creates a blank workbook. Its
            // number of sheets comes from Excel's setting for new workbooks, which is why sheets 2
            // and 3 are fetched defensively below.
            exWB = exApp.Workbooks.Add(misValue);

            exWS = (Excel.Worksheet)exWB.Worksheets.get_Item(1);
            exWS.Name = "Qta e Costi Netti";
            try
            {
                // get_Item throws when the workbook has fewer sheets than the requested index, and
                // the catch then adds a sheet instead. Sheets.Add with every argument omitted
                // inserts the new sheet before the active sheet, so a sheet created this way can
                // appear ahead of "Qta e Costi Netti" in the tab order.
                exWS1 = (Excel.Worksheet)exWB.Worksheets.get_Item(2);
            }
            catch (Exception)
            {
                exWS1 = (Excel.Worksheet)exWB.Sheets.Add(misValue, misValue, misValue, misValue);
                exWS1.Visible = Excel.XlSheetVisibility.xlSheetVisible;
            }
            // Naming happens after either branch, so the sheet gets the same name whether it
            // already existed or was just added.
            exWS1.Name = "Qta";
            try
            {
                exWS2 = (Excel.Worksheet)exWB.Worksheets.get_Item(3);
            }
            catch (Exception)
            {
                exWS2 = (Excel.Worksheet)exWB.Sheets.Add(misValue, misValue, misValue, misValue);
                exWS2.Visible = Excel.XlSheetVisibility.xlSheetVisible;
            }
            exWS2.Name = "Costi netti";

            // Sets width 10 on every column from 1 to nCol_MAX_COL. The two-row range only serves
            // to address those columns, because ColumnWidth applies to whole columns. The code
            // column is widened to 15 right after, so the order matters: swapping the two steps
            // would reset the code column to 10.
            exWS.Columns.get_Range(exWS.Cells[1, 1], exWS.Cells[2, nCol_MAX_COL]).ColumnWidth = 10;
            exWS1.Columns.get_Range(exWS1.Cells[1, 1], exWS1.Cells[2, nCol_MAX_COL]).ColumnWidth = 10;
            exWS2.Columns.get_Range(exWS2.Cells[1, 1], exWS2.Cells[2, nCol_MAX_COL]).ColumnWidth = 10;

            exWS.Columns.get_Range(exWS.Cells[1, nCol_CODICEA], exWS.Cells[2, nCol_CODICEA]).ColumnWidth = 15;
            exWS1.Columns.get_Range(exWS1.Cells[1, nCol_CODICEA], exWS1.Cells[2, nCol_CODICEA]).ColumnWidth = 15;
            exWS2.Columns.get_Range(exWS2.Cells[1, nCol_CODICEA], exWS2.Cells[2, nCol_CODICEA]).ColumnWidth = 15;

            // The two macro-category sheets are added only when enabled. They get the same column
            // widths as the other sheets, so their grid lines up cell for cell with the cost sheet
            // whose header they copy.
            if (lMacroCategorieAbilitate)
            {
                exWS3 = (Excel.Worksheet)exWB.Sheets.Add(misValue, misValue, misValue, misValue);
                exWS3.Visible = Excel.XlSheetVisibility.xlSheetVisible;
                exWS3.Name = "Costi netti Macro Categorie";
                exWS3.Columns.get_Range(exWS3.Cells[1, 1], exWS3.Cells[2, nCol_MAX_COL]).ColumnWidth = 10;
                exWS3.Columns.get_Range(exWS3.Cells[1, nCol_CODICEA], exWS3.Cells[2, nCol_CODICEA]).ColumnWidth = 15;

                exWS4 = (Excel.Worksheet)exWB.Sheets.Add(misValue, misValue, misValue, misValue);
                exWS4.Visible = Excel.XlSheetVisibility.xlSheetVisible;
                // The gross-cost macro sheet has the same layout as the net one; the two differ
                // only in which totals they read from the macro-category dictionary.
                exWS4.Name = "Costi Lordi Macro Categorie";
                exWS4.Columns.get_Range(exWS4.Cells[1, 1], exWS4.Cells[2, nCol_MAX_COL]).ColumnWidth = 10;
                exWS4.Columns.get_Range(exWS4.Cells[1, nCol_CODICEA], exWS4.Cells[2, nCol_CODICEA]).ColumnWidth = 15;
            }

            // Each sheet keeps its own row cursor: nRiga for exWS (also reused for the exWS3 and
            // exWS4 header rows), nRiga1 for exWS1 and nRiga2 for exWS2. They advance together
            // through the header. In the data loop they diverge, because exWS takes extra rows for
            // headings, cost lines and subtotals. The nRigaIniziale values are the first rows
            // repeated on each printed page.
            int nRigaIniziale = 1;
            int nRigaIniziale1 = 1;
            int nRigaIniziale2 = 1;

            int nRiga = nRigaIniziale;
            int nRiga1 = nRigaIniziale1;
            int nRiga2 = nRigaIniziale2;

            // The title block fills rows 1–2. Both rows are merged into one bordered cell across
            // all columns and set in centered 14-point bold. Only the font name is set on the
            // first row alone; the other formats apply to the merged area.
            exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga, nCol_MAX_COL]).Font.Name = "Arial";
            exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga + 1, nCol_MAX_COL]).Merge(misValue);
            exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga + 1, nCol_MAX_COL]).Borders.LineStyle = Excel.XlLineStyle.xlContinuous;
            // Type code 20 selects the "Definitivo" title. Any other value, zero included, prints
            // "Provvisorio", and the same test is repeated for every sheet.
            if (nIdTipoInventario == 20L)
            {
                exWS.Cells[nRiga, nCol_MIN_COL] = "Inventario Definitivo " + cDescCinema;
            }
            else
            {
                exWS.Cells[nRiga, nCol_MIN_COL] = "Inventario Provvisorio " + cDescCinema;
            }
            // Distributed vertical alignment together with WrapText spreads the title over the
            // height of the two merged rows.
            exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga + 1, nCol_MAX_COL]).HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter;
            exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga + 1, nCol_MAX_COL]).VerticalAlignment = Excel.XlVAlign.xlVAlignDistributed;
            exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga + 1, nCol_MAX_COL]).Font.Size = 14;
            exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga + 1, nCol_MAX_COL]).Font.Bold = true;
            exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga + 1, nCol_MAX_COL]).WrapText = true;

            // Same title block on the quantity sheet, using its own cursor, which still equals
            // nRiga at this point.
            exWS1.get_Range(exWS1.Cells[nRiga1, nCol_MIN_COL], exWS1.Cells[nRiga1, nCol_MAX_COL]).Font.Name = "Arial";
            exWS1.get_Range(exWS1.Cells[nRiga1, nCol_MIN_COL], exWS1.Cells[nRiga1 + 1, nCol_MAX_COL]).Merge(misValue);
            exWS1.get_Range(exWS1.Cells[nRiga1, nCol_MIN_COL], exWS1.Cells[nRiga1 + 1, nCol_MAX_COL]).Borders.LineStyle = Excel.XlLineStyle.xlContinuous;
            if (nIdTipoInventario == 20L)
            {
                exWS1.Cells[nRiga1, nCol_MIN_COL] = "Inventario Definitivo " + cDescCinema;
            }
            else
            {
                exWS1.Cells[nRiga1, nCol_MIN_COL] = "Inventario Provvisorio " + cDescCinema;
            }
            exWS1.get_Range(exWS1.Cells[nRiga1, nCol_MIN_COL], exWS1.Cells[nRiga1 + 1, nCol_MAX_COL]).HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter;
            exWS1.get_Range(exWS1.Cells[nRiga1, nCol_MIN_COL], exWS1.Cells[nRiga1 + 1, nCol_MAX_COL]).VerticalAlignment = Excel.XlVAlign.xlVAlignDistributed;
            exWS1.get_Range(exWS1.Cells[nRiga1, nCol_MIN_COL], exWS1.Cells[nRiga1 + 1, nCol_MAX_COL]).Font.Size = 14;
            exWS1.get_Range(exWS1.Cells[nRiga1, nCol_MIN_COL], exWS1.Cells[nRiga1 + 1, nCol_MAX_COL]).Font.Bold = true;
            exWS1.get_Range(exWS1.Cells[nRiga1, nCol_MIN_COL], exWS1.Cells[nRiga1 + 1, nCol_MAX_COL]).WrapText = true;

            // Same title block on the cost sheet.
            exWS2.get_Range(exWS2.Cells[nRiga2, nCol_MIN_COL], exWS2.Cells[nRiga2, nCol_MAX_COL]).Font.Name = "Arial";
            exWS2.get_Range(exWS2.Cells[nRiga2, nCol_MIN_COL], exWS2.Cells[nRiga2 + 1, nCol_MAX_COL]).Merge(misValue);
            exWS2.get_Range(exWS2.Cells[nRiga2, nCol_MIN_COL], exWS2.Cells[nRiga2 + 1, nCol_MAX_COL]).Borders.LineStyle = Excel.XlLineStyle.xlContinuous;
            if (nIdTipoInventario == 20L)
            {
                exWS2.Cells[nRiga2, nCol_MIN_COL] = "Inventario Definitivo " + cDescCinema;
            }
            else
            {
                exWS2.Cells[nRiga2, nCol_MIN_COL] = "Inventario Provvisorio " + cDescCinema;
            }
            exWS2.get_Range(exWS2.Cells[nRiga2, nCol_MIN_COL], exWS2.Cells[nRiga2 + 1, nCol_MAX_COL]).HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter;
            exWS2.get_Range(exWS2.Cells[nRiga2, nCol_MIN_COL], exWS2.Cells[nRiga2 + 1, nCol_MAX_COL]).VerticalAlignment = Excel.XlVAlign.xlVAlignDistributed;
            exWS2.get_Range(exWS2.Cells[nRiga2, nCol_MIN_COL], exWS2.Cells[nRiga2 + 1, nCol_MAX_COL]).Font.Size = 14;
            exWS2.get_Range(exWS2.Cells[nRiga2, nCol_MIN_COL], exWS2.Cells[nRiga2 + 1, nCol_MAX_COL]).Font.Bold = true;
            exWS2.get_Range(exWS2.Cells[nRiga2, nCol_MIN_COL], exWS2.Cells[nRiga2 + 1, nCol_MAX_COL]).WrapText = true;

            // The macro sheets take their title rows from nRiga, which is still 1 here like the
            // other cursors.
            if (lMacroCategorieAbilitate)
            {
                exWS3.get_Range(exWS3.Cells[nRiga, nCol_MIN_COL], exWS3.Cells[nRiga, nCol_MAX_COL]).Font.Name = "Arial";
                exWS3.get_Range(exWS3.Cells[nRiga, nCol_MIN_COL], exWS3.Cells[nRiga + 1, nCol_MAX_COL]).Merge(misValue);
                exWS3.get_Range(exWS3.Cells[nRiga, nCol_MIN_COL], exWS3.Cells[nRiga + 1, nCol_MAX_COL]).Borders.LineStyle = Excel.XlLineStyle.xlContinuous;
                if (nIdTipoInventario == 20L)
                {
                    exWS3.Cells[nRiga, nCol_MIN_COL] = "Inventario Definitivo " + cDescCinema;
                }
                else
                {
                    exWS3.Cells[nRiga, nCol_MIN_COL] = "Inventario Provvisorio " + cDescCinema;
                }
                exWS3.get_Range(exWS3.Cells[nRiga, nCol_MIN_COL], exWS3.Cells[nRiga + 1, nCol_MAX_COL]).HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter;
                exWS3.get_Range(exWS3.Cells[nRiga, nCol_MIN_COL], exWS3.Cells[nRiga + 1, nCol_MAX_COL]).VerticalAlignment = Excel.XlVAlign.xlVAlignDistributed;
                exWS3.get_Range(exWS3.Cells[nRiga, nCol_MIN_COL], exWS3.Cells[nRiga + 1, nCol_MAX_COL]).Font.Size = 14;
                exWS3.get_Range(exWS3.Cells[nRiga, nCol_MIN_COL], exWS3.Cells[nRiga + 1, nCol_MAX_COL]).Font.Bold = true;
                exWS3.get_Range(exWS3.Cells[nRiga, nCol_MIN_COL], exWS3.Cells[nRiga + 1, nCol_MAX_COL]).WrapText = true;

                exWS4.get_Range(exWS4.Cells[nRiga, nCol_MIN_COL], exWS4.Cells[nRiga, nCol_MAX_COL]).Font.Name = "Arial";
                exWS4.get_Range(exWS4.Cells[nRiga, nCol_MIN_COL], exWS4.Cells[nRiga + 1, nCol_MAX_COL]).Merge(misValue);
                exWS4.get_Range(exWS4.Cells[nRiga, nCol_MIN_COL], exWS4.Cells[nRiga + 1, nCol_MAX_COL]).Borders.LineStyle = Excel.XlLineStyle.xlContinuous;
                if (nIdTipoInventario == 20L)
                {
                    exWS4.Cells[nRiga, nCol_MIN_COL] = "Inventario Definitivo " + cDescCinema;
                }
                else
                {
                    exWS4.Cells[nRiga, nCol_MIN_COL] = "Inventario Provvisorio " + cDescCinema;
                }
                exWS4.get_Range(exWS4.Cells[nRiga, nCol_MIN_COL], exWS4.Cells[nRiga + 1, nCol_MAX_COL]).HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter;
                exWS4.get_Range(exWS4.Cells[nRiga, nCol_MIN_COL], exWS4.Cells[nRiga + 1, nCol_MAX_COL]).VerticalAlignment = Excel.XlVAlign.xlVAlignDistributed;
                exWS4.get_Range(exWS4.Cells[nRiga, nCol_MIN_COL], exWS4.Cells[nRiga + 1, nCol_MAX_COL]).Font.Size = 14;
                exWS4.get_Range(exWS4.Cells[nRiga, nCol_MIN_COL], exWS4.Cells[nRiga + 1, nCol_MAX_COL]).Font.Bold = true;
                exWS4.get_Range(exWS4.Cells[nRiga, nCol_MIN_COL], exWS4.Cells[nRiga + 1, nCol_MAX_COL]).WrapText = true;
            }

            // Moves past the two merged title rows. Every cursor now points at row 3, where the
            // reference-period block starts.
            nRiga += 2;
            nRiga1 += 2;
            nRiga2 += 2;

            // The period block fills rows 3–4. Column pairs are merged vertically over both rows:
            // the label takes the first pair, the previous inventory date the second, and the
            // current inventory date the third. The rest of the row up to nCol_MAX_COL is one
            // blank merged cell.
            exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga + 1, nCol_MAX_COL]).Font.Name = "Arial";
            exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga + 1, nCol_MAX_COL]).Font.Size = 9;
            exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga + 1, nCol_MAX_COL]).HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter;
            exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga + 1, nCol_MAX_COL]).VerticalAlignment = Excel.XlVAlign.xlVAlignDistributed;
            exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga + 1, nCol_MIN_COL + 1]).Merge(misValue);
            exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL + 2], exWS.Cells[nRiga + 1, nCol_MIN_COL + 3]).Merge(misValue);
            exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL + 4], exWS.Cells[nRiga + 1, nCol_MIN_COL + 5]).Merge(misValue);
            exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL + 6], exWS.Cells[nRiga + 1, nCol_MAX_COL]).Merge(misValue);
            exWS.Cells[nRiga, nCol_MIN_COL] = "Periodo di riferimento:";
            // DateTime.MinValue means there is no earlier inventory, and the text "Primo
            // Inventario" replaces the start date. Otherwise both dates go into the cells as
            // DateTime values, so Excel shows them in its own date format.
            if (dDataInventarioPrecedente == DateTime.MinValue)
            {
                exWS.Cells[nRiga, nCol_MIN_COL + 2] = "Primo Inventario";
            }
            else
            {
                exWS.Cells[nRiga, nCol_MIN_COL + 2] = dDataInventarioPrecedente;
            }
            exWS.Cells[nRiga, nCol_MIN_COL + 4] = dDataInventario;
            exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga + 1, nCol_MAX_COL]).Borders.LineStyle = Excel.XlLineStyle.xlContinuous;

            // Same period block on the quantity sheet; the date logic is repeated per sheet rather
            // than computed once.
            exWS1.get_Range(exWS1.Cells[nRiga1, nCol_MIN_COL], exWS1.Cells[nRiga1 + 1, nCol_MAX_COL]).Font.Name = "Arial";
            exWS1.get_Range(exWS1.Cells[nRiga1, nCol_MIN_COL], exWS1.Cells[nRiga1 + 1, nCol_MAX_COL]).Font.Size = 9;
            exWS1.get_Range(exWS1.Cells[nRiga1, nCol_MIN_COL], exWS1.Cells[nRiga1 + 1, nCol_MAX_COL]).HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter;
            exWS1.get_Range(exWS1.Cells[nRiga1, nCol_MIN_COL], exWS1.Cells[nRiga1 + 1, nCol_MAX_COL]).VerticalAlignment = Excel.XlVAlign.xlVAlignDistributed;
            exWS1.get_Range(exWS1.Cells[nRiga1, nCol_MIN_COL], exWS1.Cells[nRiga1 + 1, nCol_MIN_COL + 1]).Merge(misValue);
            exWS1.get_Range(exWS1.Cells[nRiga1, nCol_MIN_COL + 2], exWS1.Cells[nRiga1 + 1, nCol_MIN_COL + 3]).Merge(misValue);
            exWS1.get_Range(exWS1.Cells[nRiga1, nCol_MIN_COL + 4], exWS1.Cells[nRiga1 + 1, nCol_MIN_COL + 5]).Merge(misValue);
            exWS1.get_Range(exWS1.Cells[nRiga1, nCol_MIN_COL + 6], exWS1.Cells[nRiga1 + 1, nCol_MAX_COL]).Merge(misValue);
            exWS1.Cells[nRiga1, nCol_MIN_COL] = "Periodo di riferimento:";
            if (dDataInventarioPrecedente == DateTime.MinValue)
            {
                exWS1.Cells[nRiga1, nCol_MIN_COL + 2] = "Primo Inventario";
            }
            else
            {
                exWS1.Cells[nRiga1, nCol_MIN_COL + 2] = dDataInventarioPrecedente;
            }
            exWS1.Cells[nRiga1, nCol_MIN_COL + 4] = dDataInventario;
            exWS1.get_Range(exWS1.Cells[nRiga1, nCol_MIN_COL], exWS1.Cells[nRiga1 + 1, nCol_MAX_COL]).Borders.LineStyle = Excel.XlLineStyle.xlContinuous;

            // Same period block on the cost sheet.
            exWS2.get_Range(exWS2.Cells[nRiga2, nCol_MIN_COL], exWS2.Cells[nRiga2 + 1, nCol_MAX_COL]).Font.Name = "Arial";
            exWS2.get_Range(exWS2.Cells[nRiga2, nCol_MIN_COL], exWS2.Cells[nRiga2 + 1, nCol_MAX_COL]).Font.Size = 9;
            exWS2.get_Range(exWS2.Cells[nRiga2, nCol_MIN_COL], exWS2.Cells[nRiga2 + 1, nCol_MAX_COL]).HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter;
            exWS2.get_Range(exWS2.Cells[nRiga2, nCol_MIN_COL], exWS2.Cells[nRiga2 + 1, nCol_MAX_COL]).VerticalAlignment = Excel.XlVAlign.xlVAlignDistributed;
            exWS2.get_Range(exWS2.Cells[nRiga2, nCol_MIN_COL], exWS2.Cells[nRiga2 + 1, nCol_MIN_COL + 1]).Merge(misValue);
            exWS2.get_Range(exWS2.Cells[nRiga2, nCol_MIN_COL + 2], exWS2.Cells[nRiga2 + 1, nCol_MIN_COL + 3]).Merge(misValue);
            exWS2.get_Range(exWS2.Cells[nRiga2, nCol_MIN_COL + 4], exWS2.Cells[nRiga2 + 1, nCol_MIN_COL + 5]).Merge(misValue);
            exWS2.get_Range(exWS2.Cells[nRiga2, nCol_MIN_COL + 6], exWS2.Cells[nRiga2 + 1, nCol_MAX_COL]).Merge(misValue);
            exWS2.Cells[nRiga2, nCol_MIN_COL] = "Periodo di riferimento:";
            if (dDataInventarioPrecedente == DateTime.MinValue)
            {
                exWS2.Cells[nRiga2, nCol_MIN_COL + 2] = "Primo Inventario";
            }
            else
            {
                exWS2.Cells[nRiga2, nCol_MIN_COL + 2] = dDataInventarioPrecedente;
            }
            exWS2.Cells[nRiga2, nCol_MIN_COL + 4] = dDataInventario;
            exWS2.get_Range(exWS2.Cells[nRiga2, nCol_MIN_COL], exWS2.Cells[nRiga2 + 1, nCol_MAX_COL]).Borders.LineStyle = Excel.XlLineStyle.xlContinuous;

            // Same period block on the two macro sheets, using nRiga (3).
            if (lMacroCategorieAbilitate)
            {
                exWS3.get_Range(exWS3.Cells[nRiga, nCol_MIN_COL], exWS3.Cells[nRiga + 1, nCol_MAX_COL]).Font.Name = "Arial";
                exWS3.get_Range(exWS3.Cells[nRiga, nCol_MIN_COL], exWS3.Cells[nRiga + 1, nCol_MAX_COL]).Font.Size = 9;
                exWS3.get_Range(exWS3.Cells[nRiga, nCol_MIN_COL], exWS3.Cells[nRiga + 1, nCol_MAX_COL]).HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter;
                exWS3.get_Range(exWS3.Cells[nRiga, nCol_MIN_COL], exWS3.Cells[nRiga + 1, nCol_MAX_COL]).VerticalAlignment = Excel.XlVAlign.xlVAlignDistributed;
                exWS3.get_Range(exWS3.Cells[nRiga, nCol_MIN_COL], exWS3.Cells[nRiga + 1, nCol_MIN_COL + 1]).Merge(misValue);
                exWS3.get_Range(exWS3.Cells[nRiga, nCol_MIN_COL + 2], exWS3.Cells[nRiga + 1, nCol_MIN_COL + 3]).Merge(misValue);
                exWS3.get_Range(exWS3.Cells[nRiga, nCol_MIN_COL + 4], exWS3.Cells[nRiga + 1, nCol_MIN_COL + 5]).Merge(misValue);
                exWS3.get_Range(exWS3.Cells[nRiga, nCol_MIN_COL + 6], exWS3.Cells[nRiga + 1, nCol_MAX_COL]).Merge(misValue);
                exWS3.Cells[nRiga, nCol_MIN_COL] = "Periodo di riferimento:";
                if (dDataInventarioPrecedente == DateTime.MinValue)
                {
                    exWS3.Cells[nRiga, nCol_MIN_COL + 2] = "Primo Inventario";
                }
                else
                {
                    exWS3.Cells[nRiga, nCol_MIN_COL + 2] = dDataInventarioPrecedente;
                }
                exWS3.Cells[nRiga, nCol_MIN_COL + 4] = dDataInventario;
                exWS3.get_Range(exWS3.Cells[nRiga, nCol_MIN_COL], exWS3.Cells[nRiga + 1, nCol_MAX_COL]).Borders.LineStyle = Excel.XlLineStyle.xlContinuous;

                exWS4.get_Range(exWS4.Cells[nRiga, nCol_MIN_COL], exWS4.Cells[nRiga + 1, nCol_MAX_COL]).Font.Name = "Arial";
                exWS4.get_Range(exWS4.Cells[nRiga, nCol_MIN_COL], exWS4.Cells[nRiga + 1, nCol_MAX_COL]).Font.Size = 9;
                exWS4.get_Range(exWS4.Cells[nRiga, nCol_MIN_COL], exWS4.Cells[nRiga + 1, nCol_MAX_COL]).HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter;
                exWS4.get_Range(exWS4.Cells[nRiga, nCol_MIN_COL], exWS4.Cells[nRiga + 1, nCol_MAX_COL]).VerticalAlignment = Excel.XlVAlign.xlVAlignDistributed;
                exWS4.get_Range(exWS4.Cells[nRiga, nCol_MIN_COL], exWS4.Cells[nRiga + 1, nCol_MIN_COL + 1]).Merge(misValue);
                exWS4.get_Range(exWS4.Cells[nRiga, nCol_MIN_COL + 2], exWS4.Cells[nRiga + 1, nCol_MIN_COL + 3]).Merge(misValue);
                exWS4.get_Range(exWS4.Cells[nRiga, nCol_MIN_COL + 4], exWS4.Cells[nRiga + 1, nCol_MIN_COL + 5]).Merge(misValue);
                exWS4.get_Range(exWS4.Cells[nRiga, nCol_MIN_COL + 6], exWS4.Cells[nRiga + 1, nCol_MAX_COL]).Merge(misValue);
                exWS4.Cells[nRiga, nCol_MIN_COL] = "Periodo di riferimento:";
                if (dDataInventarioPrecedente == DateTime.MinValue)
                {
                    exWS4.Cells[nRiga, nCol_MIN_COL + 2] = "Primo Inventario";
                }
                else
                {
                    exWS4.Cells[nRiga, nCol_MIN_COL + 2] = dDataInventarioPrecedente;
                }
                exWS4.Cells[nRiga, nCol_MIN_COL + 4] = dDataInventario;
                exWS4.get_Range(exWS4.Cells[nRiga, nCol_MIN_COL], exWS4.Cells[nRiga + 1, nCol_MAX_COL]).Borders.LineStyle = Excel.XlLineStyle.xlContinuous;
            }

            // All cursors now sit at row 5. The column header fills rows 5–6 on every sheet and
            // closes the block that repeats at the top of each printed page.
            nRiga += 2;
            nRiga1 += 2;
            nRiga2 += 2;

            // In the header, the code, unit, initial value, expected and counted columns are each
            // merged down across both header rows. The incoming group (ENT to RES), the outgoing
            // group (VEN to USC) and the difference group (DFV to DFP) each get one merged heading
            // in the upper row, with sub-headings below. The description spans four columns,
            // matching the four-column merge on every data row.
            exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga, nCol_MAX_COL]).Font.Name = "Arial";
            exWS.get_Range(exWS.Cells[nRiga, nCol_CODICEA], exWS.Cells[nRiga + 1, nCol_CODICEA]).Merge(misValue);
            exWS.get_Range(exWS.Cells[nRiga, nCol_DESCRIZ], exWS.Cells[nRiga + 1, nCol_DESCRIZ + 3]).Merge(misValue);
            exWS.get_Range(exWS.Cells[nRiga, nCol_UNITADM], exWS.Cells[nRiga + 1, nCol_UNITADM]).Merge(misValue);

            exWS.get_Range(exWS.Cells[nRiga, nCol_QTA_INI], exWS.Cells[nRiga + 1, nCol_QTA_INI]).Merge(misValue);
            exWS.get_Range(exWS.Cells[nRiga, nCol_QTA_ENT], exWS.Cells[nRiga, nCol_QTA_RES]).Merge(misValue);
            exWS.get_Range(exWS.Cells[nRiga, nCol_QTA_ATT], exWS.Cells[nRiga + 1, nCol_QTA_ATT]).Merge(misValue);
            exWS.get_Range(exWS.Cells[nRiga, nCol_QTA_CNT], exWS.Cells[nRiga + 1, nCol_QTA_CNT]).Merge(misValue);
            exWS.get_Range(exWS.Cells[nRiga, nCol_QTA_VEN], exWS.Cells[nRiga, nCol_QTA_USC]).Merge(misValue);
            exWS.get_Range(exWS.Cells[nRiga, nCol_QTA_DFV], exWS.Cells[nRiga, nCol_QTA_DFP]).Merge(misValue);

            exWS.Cells[nRiga, nCol_CODICEA] = "Codice";
            exWS.Cells[nRiga, nCol_DESCRIZ] = "Descrizione";
            exWS.Cells[nRiga, nCol_UNITADM] = "Unita' di Misura";

            // The combined sheet labels its numeric columns "Q.ta'/Val." because each article
            // appears there twice, first with quantities and then with net costs.
            exWS.Cells[nRiga, nCol_QTA_INI] = "Q.ta'/Val. Iniziale";
            exWS.Cells[nRiga, nCol_QTA_ENT] = "Entrate (Q.ta'/Val.)";
            exWS.Cells[nRiga, nCol_QTA_VEN] = "Uscite (Q.ta'/Val.)";

            // The sub-headings sit in the lower header row, under the group headings merged above
            // them.
            exWS.Cells[nRiga + 1, nCol_QTA_ENT] = "Entrate";
            exWS.Cells[nRiga + 1, nCol_QTA_AUT] = "Entrate Aut.";
            exWS.Cells[nRiga + 1, nCol_QTA_RES] = "Entrate Resi";
            exWS.Cells[nRiga + 1, nCol_QTA_VEN] = "Consumo";
            exWS.Cells[nRiga + 1, nCol_QTA_DAN] = "Danni";
            exWS.Cells[nRiga + 1, nCol_QTA_TRA] = "Trasferimenti";
            exWS.Cells[nRiga + 1, nCol_QTA_USC] = "Uscite";

            // The expected and counted headings go in the upper row only; their cells were merged
            // down across both rows.
            exWS.Cells[nRiga, nCol_QTA_ATT] = "Atteso";
            exWS.Cells[nRiga, nCol_QTA_CNT] = "Contato";

            exWS.Cells[nRiga, nCol_QTA_DFV] = "Differenza";
            exWS.Cells[nRiga + 1, nCol_QTA_DFV] = "Q.ta'/Val.";
            exWS.Cells[nRiga + 1, nCol_QTA_DFP] = "%";

            // These header formats start at column 1, while the merges and borders start at
            // nCol_MIN_COL.
            exWS.get_Range(exWS.Cells[nRiga, 1], exWS.Cells[nRiga + 1, nCol_MAX_COL]).HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter;
            exWS.get_Range(exWS.Cells[nRiga, 1], exWS.Cells[nRiga + 1, nCol_MAX_COL]).VerticalAlignment = Excel.XlVAlign.xlVAlignDistributed;
            exWS.get_Range(exWS.Cells[nRiga, 1], exWS.Cells[nRiga + 1, nCol_MAX_COL]).Font.Size = 9;
            exWS.get_Range(exWS.Cells[nRiga, 1], exWS.Cells[nRiga + 1, nCol_MAX_COL]).Font.Bold = true;
            exWS.get_Range(exWS.Cells[nRiga, 1], exWS.Cells[nRiga + 1, nCol_MAX_COL]).WrapText = true;

            // BorderAround draws the outer frame of the header. The Borders.LineStyle line that
            // follows adds the inner grid lines between header cells, up to the percentage column.
            exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga + 1, nCol_QTA_DFP])
                                        .BorderAround(Excel.XlLineStyle.xlContinuous,
                                        Excel.XlBorderWeight.xlThin,
                                        Excel.XlColorIndex.xlColorIndexAutomatic, misValue);
            exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga + 1, nCol_QTA_DFP]).Borders.LineStyle = Excel.XlLineStyle.xlContinuous;

            // The quantity sheet header uses the same grid as the combined sheet. Its labels refer
            // only to quantities, and the difference sub-heading reads "Q.ta'".
            exWS1.get_Range(exWS1.Cells[nRiga1, nCol_MIN_COL], exWS1.Cells[nRiga1, nCol_MAX_COL]).Font.Name = "Arial";
            exWS1.get_Range(exWS1.Cells[nRiga1, nCol_CODICEA], exWS1.Cells[nRiga1 + 1, nCol_CODICEA]).Merge(misValue);
            exWS1.get_Range(exWS1.Cells[nRiga1, nCol_DESCRIZ], exWS1.Cells[nRiga1 + 1, nCol_DESCRIZ + 3]).Merge(misValue);
            exWS1.get_Range(exWS1.Cells[nRiga1, nCol_UNITADM], exWS1.Cells[nRiga1 + 1, nCol_UNITADM]).Merge(misValue);

            exWS1.get_Range(exWS1.Cells[nRiga1, nCol_QTA_INI], exWS1.Cells[nRiga1 + 1, nCol_QTA_INI]).Merge(misValue);
            exWS1.get_Range(exWS1.Cells[nRiga1, nCol_QTA_ENT], exWS1.Cells[nRiga1, nCol_QTA_RES]).Merge(misValue);
            exWS1.get_Range(exWS1.Cells[nRiga1, nCol_QTA_ATT], exWS1.Cells[nRiga1 + 1, nCol_QTA_ATT]).Merge(misValue);
            exWS1.get_Range(exWS1.Cells[nRiga1, nCol_QTA_CNT], exWS1.Cells[nRiga1 + 1, nCol_QTA_CNT]).Merge(misValue);
            exWS1.get_Range(exWS1.Cells[nRiga1, nCol_QTA_VEN], exWS1.Cells[nRiga1, nCol_QTA_USC]).Merge(misValue);
            exWS1.get_Range(exWS1.Cells[nRiga1, nCol_QTA_DFV], exWS1.Cells[nRiga1, nCol_QTA_DFP]).Merge(misValue);

            exWS1.Cells[nRiga1, nCol_CODICEA] = "Codice";
            exWS1.Cells[nRiga1, nCol_DESCRIZ] = "Descrizione";
            exWS1.Cells[nRiga1, nCol_UNITADM] = "Unita' di Misura";

            exWS1.Cells[nRiga1, nCol_QTA_INI] = "Q.ta' Iniziale";
            exWS1.Cells[nRiga1, nCol_QTA_ENT] = "Entrate";
            exWS1.Cells[nRiga1, nCol_QTA_VEN] = "Uscite";

            exWS1.Cells[nRiga1 + 1, nCol_QTA_ENT] = "Entrate";
            exWS1.Cells[nRiga1 + 1, nCol_QTA_AUT] = "Entrate Aut.";
            exWS1.Cells[nRiga1 + 1, nCol_QTA_RES] = "Entrate Resi";
            exWS1.Cells[nRiga1 + 1, nCol_QTA_VEN] = "Consumo";
            exWS1.Cells[nRiga1 + 1, nCol_QTA_DAN] = "Danni";
            exWS1.Cells[nRiga1 + 1, nCol_QTA_TRA] = "Trasferimenti";
            exWS1.Cells[nRiga1 + 1, nCol_QTA_USC] = "Uscite";

            exWS1.Cells[nRiga1, nCol_QTA_ATT] = "Atteso";
            exWS1.Cells[nRiga1, nCol_QTA_CNT] = "Contato";

            exWS1.Cells[nRiga1, nCol_QTA_DFV] = "Differenza";
            exWS1.Cells[nRiga1 + 1, nCol_QTA_DFV] = "Q.ta'";
            exWS1.Cells[nRiga1 + 1, nCol_QTA_DFP] = "%";

            exWS1.get_Range(exWS1.Cells[nRiga1, 1], exWS1.Cells[nRiga1 + 1, nCol_MAX_COL]).HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter;
            exWS1.get_Range(exWS1.Cells[nRiga1, 1], exWS1.Cells[nRiga1 + 1, nCol_MAX_COL]).VerticalAlignment = Excel.XlVAlign.xlVAlignDistributed;
            exWS1.get_Range(exWS1.Cells[nRiga1, 1], exWS1.Cells[nRiga1 + 1, nCol_MAX_COL]).Font.Size = 9;
            exWS1.get_Range(exWS1.Cells[nRiga1, 1], exWS1.Cells[nRiga1 + 1, nCol_MAX_COL]).Font.Bold = true;
            exWS1.get_Range(exWS1.Cells[nRiga1, 1], exWS1.Cells[nRiga1 + 1, nCol_MAX_COL]).WrapText = true;

            exWS1.get_Range(exWS1.Cells[nRiga1, nCol_MIN_COL], exWS1.Cells[nRiga1 + 1, nCol_QTA_DFP])
                                        .BorderAround(Excel.XlLineStyle.xlContinuous,
                                        Excel.XlBorderWeight.xlThin,
                                        Excel.XlColorIndex.xlColorIndexAutomatic, misValue);
            exWS1.get_Range(exWS1.Cells[nRiga1, nCol_MIN_COL], exWS1.Cells[nRiga1 + 1, nCol_QTA_DFP]).Borders.LineStyle = Excel.XlLineStyle.xlContinuous;


            // The cost sheet header uses the same grid again.
            exWS2.get_Range(exWS2.Cells[nRiga2, nCol_MIN_COL], exWS2.Cells[nRiga2, nCol_MAX_COL]).Font.Name = "Arial";
            exWS2.get_Range(exWS2.Cells[nRiga2, nCol_CODICEA], exWS2.Cells[nRiga2 + 1, nCol_CODICEA]).Merge(misValue);
            exWS2.get_Range(exWS2.Cells[nRiga2, nCol_DESCRIZ], exWS2.Cells[nRiga2 + 1, nCol_DESCRIZ + 3]).Merge(misValue);
            exWS2.get_Range(exWS2.Cells[nRiga2, nCol_UNITADM], exWS2.Cells[nRiga2 + 1, nCol_UNITADM]).Merge(misValue);

            exWS2.get_Range(exWS2.Cells[nRiga2, nCol_QTA_INI], exWS2.Cells[nRiga2 + 1, nCol_QTA_INI]).Merge(misValue);
            exWS2.get_Range(exWS2.Cells[nRiga2, nCol_QTA_ENT], exWS2.Cells[nRiga2, nCol_QTA_RES]).Merge(misValue);
            exWS2.get_Range(exWS2.Cells[nRiga2, nCol_QTA_ATT], exWS2.Cells[nRiga2 + 1, nCol_QTA_ATT]).Merge(misValue);
            exWS2.get_Range(exWS2.Cells[nRiga2, nCol_QTA_CNT], exWS2.Cells[nRiga2 + 1, nCol_QTA_CNT]).Merge(misValue);
            exWS2.get_Range(exWS2.Cells[nRiga2, nCol_QTA_VEN], exWS2.Cells[nRiga2, nCol_QTA_USC]).Merge(misValue);
            exWS2.get_Range(exWS2.Cells[nRiga2, nCol_QTA_DFV], exWS2.Cells[nRiga2, nCol_QTA_DFP]).Merge(misValue);

            exWS2.Cells[nRiga2, nCol_CODICEA] = "Codice";
            exWS2.Cells[nRiga2, nCol_DESCRIZ] = "Descrizione";
            // On the cost sheet the unit-of-measure column is relabelled "Costo Unitario", because
            // its data rows hold the unit net cost there instead of a unit code.
            exWS2.Cells[nRiga2, nCol_UNITADM] = "Costo Unitario";

            exWS2.Cells[nRiga2, nCol_QTA_INI] = "Val. Iniziale";
            exWS2.Cells[nRiga2, nCol_QTA_ENT] = "Entrate";
            exWS2.Cells[nRiga2, nCol_QTA_VEN] = "Uscite";

            exWS2.Cells[nRiga2 + 1, nCol_QTA_ENT] = "Entrate";
            exWS2.Cells[nRiga2 + 1, nCol_QTA_AUT] = "Entrate Aut.";
            exWS2.Cells[nRiga2 + 1, nCol_QTA_RES] = "Entrate Resi";
            exWS2.Cells[nRiga2 + 1, nCol_QTA_VEN] = "Consumo";
            exWS2.Cells[nRiga2 + 1, nCol_QTA_DAN] = "Danni";
            exWS2.Cells[nRiga2 + 1, nCol_QTA_TRA] = "Trasferimenti";
            exWS2.Cells[nRiga2 + 1, nCol_QTA_USC] = "Uscite";

            exWS2.Cells[nRiga2, nCol_QTA_ATT] = "Atteso";
            exWS2.Cells[nRiga2, nCol_QTA_CNT] = "Contato";

            exWS2.Cells[nRiga2, nCol_QTA_DFV] = "Differenza";
            // The difference sub-heading reads "Val." because this sheet carries values only.
            exWS2.Cells[nRiga2 + 1, nCol_QTA_DFV] = "Val.";
            exWS2.Cells[nRiga2 + 1, nCol_QTA_DFP] = "%";

            exWS2.get_Range(exWS2.Cells[nRiga2, 1], exWS2.Cells[nRiga2 + 1, nCol_MAX_COL]).HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter;
            exWS2.get_Range(exWS2.Cells[nRiga2, 1], exWS2.Cells[nRiga2 + 1, nCol_MAX_COL]).VerticalAlignment = Excel.XlVAlign.xlVAlignDistributed;
            exWS2.get_Range(exWS2.Cells[nRiga2, 1], exWS2.Cells[nRiga2 + 1, nCol_MAX_COL]).Font.Size = 9;
            exWS2.get_Range(exWS2.Cells[nRiga2, 1], exWS2.Cells[nRiga2 + 1, nCol_MAX_COL]).Font.Bold = true;
            exWS2.get_Range(exWS2.Cells[nRiga2, 1], exWS2.Cells[nRiga2 + 1, nCol_MAX_COL]).WrapText = true;

            exWS2.get_Range(exWS2.Cells[nRiga2, nCol_MIN_COL], exWS2.Cells[nRiga2 + 1, nCol_QTA_DFP])
                                        .BorderAround(Excel.XlLineStyle.xlContinuous,
                                        Excel.XlBorderWeight.xlThin,
                                        Excel.XlColorIndex.xlColorIndexAutomatic, misValue);
            exWS2.get_Range(exWS2.Cells[nRiga2, nCol_MIN_COL], exWS2.Cells[nRiga2 + 1, nCol_QTA_DFP]).Borders.LineStyle = Excel.XlLineStyle.xlContinuous;

            // Both macro sheets copy the cost sheet header exactly. nRiga is 5 here, the same row
            // the other sheets use, so all header blocks line up.
            if (lMacroCategorieAbilitate)
            {
                exWS3.get_Range(exWS3.Cells[nRiga, nCol_MIN_COL], exWS3.Cells[nRiga, nCol_MAX_COL]).Font.Name = "Arial";
                exWS3.get_Range(exWS3.Cells[nRiga, nCol_CODICEA], exWS3.Cells[nRiga + 1, nCol_CODICEA]).Merge(misValue);
                exWS3.get_Range(exWS3.Cells[nRiga, nCol_DESCRIZ], exWS3.Cells[nRiga + 1, nCol_DESCRIZ + 3]).Merge(misValue);
                exWS3.get_Range(exWS3.Cells[nRiga, nCol_UNITADM], exWS3.Cells[nRiga + 1, nCol_UNITADM]).Merge(misValue);

                exWS3.get_Range(exWS3.Cells[nRiga, nCol_QTA_INI], exWS3.Cells[nRiga + 1, nCol_QTA_INI]).Merge(misValue);
                exWS3.get_Range(exWS3.Cells[nRiga, nCol_QTA_ENT], exWS3.Cells[nRiga, nCol_QTA_RES]).Merge(misValue);
                exWS3.get_Range(exWS3.Cells[nRiga, nCol_QTA_ATT], exWS3.Cells[nRiga + 1, nCol_QTA_ATT]).Merge(misValue);
                exWS3.get_Range(exWS3.Cells[nRiga, nCol_QTA_CNT], exWS3.Cells[nRiga + 1, nCol_QTA_CNT]).Merge(misValue);
                exWS3.get_Range(exWS3.Cells[nRiga, nCol_QTA_VEN], exWS3.Cells[nRiga, nCol_QTA_USC]).Merge(misValue);
                exWS3.get_Range(exWS3.Cells[nRiga, nCol_QTA_DFV], exWS3.Cells[nRiga, nCol_QTA_DFP]).Merge(misValue);

                exWS3.Cells[nRiga, nCol_CODICEA] = "Codice";
                exWS3.Cells[nRiga, nCol_DESCRIZ] = "Descrizione";
                exWS3.Cells[nRiga, nCol_UNITADM] = "Costo Unitario";

                exWS3.Cells[nRiga, nCol_QTA_INI] = "Val. Iniziale";
                exWS3.Cells[nRiga, nCol_QTA_ENT] = "Entrate";
                exWS3.Cells[nRiga, nCol_QTA_VEN] = "Uscite";

                exWS3.Cells[nRiga + 1, nCol_QTA_ENT] = "Entrate";
                exWS3.Cells[nRiga + 1, nCol_QTA_AUT] = "Entrate Aut.";
                exWS3.Cells[nRiga + 1, nCol_QTA_RES] = "Entrate Resi";
                exWS3.Cells[nRiga + 1, nCol_QTA_VEN] = "Consumo";
                exWS3.Cells[nRiga + 1, nCol_QTA_DAN] = "Danni";
                exWS3.Cells[nRiga + 1, nCol_QTA_TRA] = "Trasferimenti";
                exWS3.Cells[nRiga + 1, nCol_QTA_USC] = "Uscite";

                exWS3.Cells[nRiga, nCol_QTA_ATT] = "Atteso";
                exWS3.Cells[nRiga, nCol_QTA_CNT] = "Contato";

                exWS3.Cells[nRiga, nCol_QTA_DFV] = "Differenza";
                exWS3.Cells[nRiga + 1, nCol_QTA_DFV] = "Val.";
                exWS3.Cells[nRiga + 1, nCol_QTA_DFP] = "%";

                exWS3.get_Range(exWS3.Cells[nRiga, 1], exWS3.Cells[nRiga + 1, nCol_MAX_COL]).HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter;
                exWS3.get_Range(exWS3.Cells[nRiga, 1], exWS3.Cells[nRiga + 1, nCol_MAX_COL]).VerticalAlignment = Excel.XlVAlign.xlVAlignDistributed;
                exWS3.get_Range(exWS3.Cells[nRiga, 1], exWS3.Cells[nRiga + 1, nCol_MAX_COL]).Font.Size = 9;
                exWS3.get_Range(exWS3.Cells[nRiga, 1], exWS3.Cells[nRiga + 1, nCol_MAX_COL]).Font.Bold = true;
                exWS3.get_Range(exWS3.Cells[nRiga, 1], exWS3.Cells[nRiga + 1, nCol_MAX_COL]).WrapText = true;

                exWS3.get_Range(exWS3.Cells[nRiga, nCol_MIN_COL], exWS3.Cells[nRiga + 1, nCol_QTA_DFP])
                                            .BorderAround(Excel.XlLineStyle.xlContinuous,
                                            Excel.XlBorderWeight.xlThin,
                                            Excel.XlColorIndex.xlColorIndexAutomatic, misValue);
                exWS3.get_Range(exWS3.Cells[nRiga, nCol_MIN_COL], exWS3.Cells[nRiga + 1, nCol_QTA_DFP]).Borders.LineStyle = Excel.XlLineStyle.xlContinuous;

                exWS4.get_Range(exWS4.Cells[nRiga, nCol_MIN_COL], exWS4.Cells[nRiga, nCol_MAX_COL]).Font.Name = "Arial";
                exWS4.get_Range(exWS4.Cells[nRiga, nCol_CODICEA], exWS4.Cells[nRiga + 1, nCol_CODICEA]).Merge(misValue);
                exWS4.get_Range(exWS4.Cells[nRiga, nCol_DESCRIZ], exWS4.Cells[nRiga + 1, nCol_DESCRIZ + 3]).Merge(misValue);
                exWS4.get_Range(exWS4.Cells[nRiga, nCol_UNITADM], exWS4.Cells[nRiga + 1, nCol_UNITADM]).Merge(misValue);

                exWS4.get_Range(exWS4.Cells[nRiga, nCol_QTA_INI], exWS4.Cells[nRiga + 1, nCol_QTA_INI]).Merge(misValue);
                exWS4.get_Range(exWS4.Cells[nRiga, nCol_QTA_ENT], exWS4.Cells[nRiga, nCol_QTA_RES]).Merge(misValue);
                exWS4.get_Range(exWS4.Cells[nRiga, nCol_QTA_ATT], exWS4.Cells[nRiga + 1, nCol_QTA_ATT]).Merge(misValue);
                exWS4.get_Range(exWS4.Cells[nRiga, nCol_QTA_CNT], exWS4.Cells[nRiga + 1, nCol_QTA_CNT]).Merge(misValue);
                exWS4.get_Range(exWS4.Cells[nRiga, nCol_QTA_VEN], exWS4.Cells[nRiga, nCol_QTA_USC]).Merge(misValue);
                exWS4.get_Range(exWS4.Cells[nRiga, nCol_QTA_DFV], exWS4.Cells[nRiga, nCol_QTA_DFP]).Merge(misValue);

                exWS4.Cells[nRiga, nCol_CODICEA] = "Codice";
                exWS4.Cells[nRiga, nCol_DESCRIZ] = "Descrizione";
                exWS4.Cells[nRiga, nCol_UNITADM] = "Costo Unitario";

                exWS4.Cells[nRiga, nCol_QTA_INI] = "Val. Iniziale";
                exWS4.Cells[nRiga, nCol_QTA_ENT] = "Entrate";
                exWS4.Cells[nRiga, nCol_QTA_VEN] = "Uscite";

                exWS4.Cells[nRiga + 1, nCol_QTA_ENT] = "Entrate";
                exWS4.Cells[nRiga + 1, nCol_QTA_AUT] = "Entrate Aut.";
                exWS4.Cells[nRiga + 1, nCol_QTA_RES] = "Entrate Resi";
                exWS4.Cells[nRiga + 1, nCol_QTA_VEN] = "Consumo";
                exWS4.Cells[nRiga + 1, nCol_QTA_DAN] = "Danni";
                exWS4.Cells[nRiga + 1, nCol_QTA_TRA] = "Trasferimenti";
                exWS4.Cells[nRiga + 1, nCol_QTA_USC] = "Uscite";

                exWS4.Cells[nRiga, nCol_QTA_ATT] = "Atteso";
                exWS4.Cells[nRiga, nCol_QTA_CNT] = "Contato";

                exWS4.Cells[nRiga, nCol_QTA_DFV] = "Differenza";
                exWS4.Cells[nRiga + 1, nCol_QTA_DFV] = "Val.";
                exWS4.Cells[nRiga + 1, nCol_QTA_DFP] = "%";

                exWS4.get_Range(exWS4.Cells[nRiga, 1], exWS4.Cells[nRiga + 1, nCol_MAX_COL]).HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter;
                exWS4.get_Range(exWS4.Cells[nRiga, 1], exWS4.Cells[nRiga + 1, nCol_MAX_COL]).VerticalAlignment = Excel.XlVAlign.xlVAlignDistributed;
                exWS4.get_Range(exWS4.Cells[nRiga, 1], exWS4.Cells[nRiga + 1, nCol_MAX_COL]).Font.Size = 9;
                exWS4.get_Range(exWS4.Cells[nRiga, 1], exWS4.Cells[nRiga + 1, nCol_MAX_COL]).Font.Bold = true;
                exWS4.get_Range(exWS4.Cells[nRiga, 1], exWS4.Cells[nRiga + 1, nCol_MAX_COL]).WrapText = true;

                exWS4.get_Range(exWS4.Cells[nRiga, nCol_MIN_COL], exWS4.Cells[nRiga + 1, nCol_QTA_DFP])
                                            .BorderAround(Excel.XlLineStyle.xlContinuous,
                                            Excel.XlBorderWeight.xlThin,
                                            Excel.XlColorIndex.xlColorIndexAutomatic, misValue);
                exWS4.get_Range(exWS4.Cells[nRiga, nCol_MIN_COL], exWS4.Cells[nRiga + 1, nCol_QTA_DFP]).Borders.LineStyle = Excel.XlLineStyle.xlContinuous;
            }

            // The title block ends at row 6 on every sheet, the second header row. These values
            // become the rows repeated at the top of each printed page, "$1:$6".
            int nRigaFineTitolo = nRiga + 1;
            int nRigaFineTitolo1 = nRiga1 + 1;
            int nRigaFineTitolo2 = nRiga2 + 1;

            // Steps onto row 6, the last header row. Every later write increments its cursor
            // first, so the first content lands below the header.
            nRiga++;
            nRiga1++;
            nRiga2++;

            IRecordSet oRecordSet;

            // One query returns every inventory line for the document, bound through the :pIDDOC
            // parameter. The grouping below compares each record only with the previous one, so
            // records must arrive ordered by macro category and category. A category that
            // reappears later in the result opens a new heading and subtotal.
            oRecordSet = (IRecordSet)oConnection.ExecuteQuery(GetQueryInventario(), new Priradex.Data.clsParameters(":pIDDOC", nIdDoc));

            // cCategoriaPrecedente is the category currently open on exWS and
            // cCategoriaPrecPartenza the macro category currently open. nRigaPartenzaImp is the
            // row of the current category heading, the top of its frame. The nRigaFineImp values
            // hold the last article row written on each sheet and bound the detail formatting
            // after the loop.
            string cCategoriaPrecPartenza = "";
            string cCategoriaPrecedente = "";
            int nRigaPartenzaImp = 0;
            string cCodiceArticoloPrece = "";
            int nRigaFineImp = 0;
            int nRigaFineImp1 = 0;
            int nRigaFineImp2 = 0;

            // oListTotaliCat accumulates grand totals over all records. oListTotaliCatPrece holds
            // the net-cost subtotal of the open category and is zeroed whenever a category starts.
            // oDictTotMacroCat maps each macro category to its own named totals. The SortedList
            // values are boxed decimals, so every read casts back to decimal.
            System.Collections.SortedList oListTotaliCat = new System.Collections.SortedList();
            System.Collections.SortedList oListTotaliCatPrece = new System.Collections.SortedList();
            System.Collections.Generic.Dictionary<string, System.Collections.Generic.Dictionary<string, decimal>> oDictTotMacroCat = new System.Collections.Generic.Dictionary<string, System.Collections.Generic.Dictionary<string, decimal>>();

            // SortedList.Add throws ArgumentException on a duplicate key, so each name can be
            // added only once; later updates use the indexer, which replaces the value. Every key
            // read later must be added here, because the indexer returns null for a missing key
            // and unboxing null to decimal throws.
            oListTotaliCat.Add("costo_netto_iniziale", decimal.Parse("0"));
            oListTotaliCat.Add("costo_netto_entrato", decimal.Parse("0"));
            oListTotaliCat.Add("costo_netto_entrato_auto", decimal.Parse("0"));
            oListTotaliCat.Add("costo_netto_entrato_resi", decimal.Parse("0"));
            oListTotaliCat.Add("costo_netto_consumato", decimal.Parse("0"));
            oListTotaliCat.Add("costo_netto_deperito", decimal.Parse("0"));
            oListTotaliCat.Add("costo_netto_trasferito", decimal.Parse("0"));
            oListTotaliCat.Add("costo_netto_uscito", decimal.Parse("0"));
            oListTotaliCat.Add("costo_netto_atteso", decimal.Parse("0"));
            oListTotaliCat.Add("costo_netto_contato", decimal.Parse("0"));
            oListTotaliCat.Add("costo_netto_diff", decimal.Parse("0"));

            // Gross-cost keys start at zero too. The loop adds only net costs and quantities into
            // this list, and the whole list is passed to ImpostaTotali after the notes.
            oListTotaliCat.Add("costo_lordo_iniziale", decimal.Parse("0"));
            oListTotaliCat.Add("costo_lordo_entrato", decimal.Parse("0"));
            oListTotaliCat.Add("costo_lordo_entrato_auto", decimal.Parse("0"));
            oListTotaliCat.Add("costo_lordo_entrato_resi", decimal.Parse("0"));
            oListTotaliCat.Add("costo_lordo_consumato", decimal.Parse("0"));
            oListTotaliCat.Add("costo_lordo_deperito", decimal.Parse("0"));
            oListTotaliCat.Add("costo_lordo_trasferito", decimal.Parse("0"));
            oListTotaliCat.Add("costo_lordo_uscito", decimal.Parse("0"));
            oListTotaliCat.Add("costo_lordo_atteso", decimal.Parse("0"));
            oListTotaliCat.Add("costo_lordo_contato", decimal.Parse("0"));
            oListTotaliCat.Add("costo_lordo_diff", decimal.Parse("0"));

            // The category subtotal holds only net-cost keys, because category subtotal rows on
            // exWS show net costs only.
            oListTotaliCatPrece.Add("costo_netto_iniziale", decimal.Parse("0"));
            oListTotaliCatPrece.Add("costo_netto_entrato", decimal.Parse("0"));
            oListTotaliCatPrece.Add("costo_netto_entrato_auto", decimal.Parse("0"));
            oListTotaliCatPrece.Add("costo_netto_entrato_resi", decimal.Parse("0"));
            oListTotaliCatPrece.Add("costo_netto_consumato", decimal.Parse("0"));
            oListTotaliCatPrece.Add("costo_netto_deperito", decimal.Parse("0"));
            oListTotaliCatPrece.Add("costo_netto_trasferito", decimal.Parse("0"));
            oListTotaliCatPrece.Add("costo_netto_uscito", decimal.Parse("0"));
            oListTotaliCatPrece.Add("costo_netto_atteso", decimal.Parse("0"));
            oListTotaliCatPrece.Add("costo_netto_contato", decimal.Parse("0"));
            oListTotaliCatPrece.Add("costo_netto_diff", decimal.Parse("0"));

            // Quantity grand totals are used only for the totals row of the quantity sheet.
            oListTotaliCat.Add("qta_iniziale", decimal.Parse("0"));
            oListTotaliCat.Add("qta_entrato", decimal.Parse("0"));
            oListTotaliCat.Add("qta_entrato_auto", decimal.Parse("0"));
            oListTotaliCat.Add("qta_entrato_resi", decimal.Parse("0"));
            oListTotaliCat.Add("qta_consumato", decimal.Parse("0"));
            oListTotaliCat.Add("qta_deperito", decimal.Parse("0"));
            oListTotaliCat.Add("qta_trasferito", decimal.Parse("0"));
            oListTotaliCat.Add("qta_uscito", decimal.Parse("0"));
            oListTotaliCat.Add("qta_atteso", decimal.Parse("0"));
            oListTotaliCat.Add("qta_contato", decimal.Parse("0"));
            oListTotaliCat.Add("qta_diff", decimal.Parse("0"));

            oWaitMessage.Message = "Visualizzazione e Stampa. Caricamento...";
            System.Windows.Forms.Application.DoEvents();

            // These markers are row 6 on every sheet. The detail formatting after the loop starts
            // one row below them.
            int nRigaIniziale_ini = nRiga;
            int nRigaIniziale_ini1 = nRiga1;
            int nRigaIniziale_ini2 = nRiga2;

            // The quantity and cost sheets skip one more row, so their first article row is 8 and
            // row 7 stays blank. On exWS, row 7 holds either the first category heading or, with
            // macro categories, the blank row above the macro title on row 8.
            nRiga1++;
            nRiga2++;

            // Each record produces two rows on exWS (quantities, then net costs), one quantity row
            // on exWS1 and one cost row on exWS2. On exWS these can be preceded by subtotal and
            // heading rows when the category changes.
            while (!oRecordSet.EOF)
            {
                // The progress text shows the recordset's current pointer and total count, for
                // example "12 di 340". Repainting on every record keeps the window responsive, at
                // some cost in speed.
                oWaitMessage.Message = "Visualizzazione e Stampa. Caricamento...\r\n" + oRecordSet.RecordPointer.ToString().Trim() + " di " + oRecordSet.RecordCount.ToString().Trim();
                System.Windows.Forms.Application.DoEvents();

                if (lMacroCategorieAbilitate)
                {
                    // The macro-category dictionary is updated with the current record before the
                    // change check below. The subtotal printed there reads the totals of the macro
                    // category being closed, cCategoriaPrecPartenza, not those of this record's
                    // macro category.
                    AddMacroCategoriaValue(oDictTotMacroCat, oRecordSet);
                }

                // A category change is found by comparing the field text with the open category.
                // The first record always triggers it because cCategoriaPrecedente starts empty.
                // Macro subtotals and headings are nested inside this block, so a new macro
                // category is noticed only on a record where the category also changes.
                if (cCategoriaPrecedente != oRecordSet.Fields("categoria").Value.ToString())
                {
                    // The empty check skips the subtotal on the first record, when no category is
                    // open yet. A category whose name is blank or only spaces never gets a
                    // subtotal, because its name fails this same test.
                    if (cCategoriaPrecedente.Trim() != "")
                    {
                        #region Stampa totali categoria subordinata a quella

                        // The category subtotal row is 8-point bold with no wrap, a right-aligned
                        // description and every amount in the currency format. It reads
                        // oListTotaliCatPrece, which still holds the closing category's sums
                        // because that list is zeroed only after this block.
                        nRiga++;

                        exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga, nCol_MAX_COL]).Font.Size = 8;
                        exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga, nCol_MAX_COL]).Font.Name = "Arial";
                        exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga, nCol_MAX_COL]).Font.Bold = true;
                        exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga, nCol_MAX_COL]).WrapText = false;
                        exWS.get_Range(exWS.Cells[nRiga, nCol_DESCRIZ], exWS.Cells[nRiga, nCol_DESCRIZ + 3]).Merge(misValue);
                        exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga, nCol_MAX_COL]).VerticalAlignment = Excel.XlVAlign.xlVAlignDistributed;
                        exWS.get_Range(exWS.Cells[nRiga, nCol_DESCRIZ], exWS.Cells[nRiga, nCol_DESCRIZ + 3]).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight;
                        exWS.get_Range(exWS.Cells[nRiga, nCol_UNITADM], exWS.Cells[nRiga, nCol_UNITADM]).HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter;
                        exWS.get_Range(exWS.Cells[nRiga, nCol_QTA_INI], exWS.Cells[nRiga, nCol_MAX_COL]).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight;
                        exWS.get_Range(exWS.Cells[nRiga, nCol_UNITADM], exWS.Cells[nRiga, nCol_MAX_COL]).Cells.NumberFormat = cCurrencyFormat;
                        exWS.Cells[nRiga, nCol_DESCRIZ] = "Netto " + cCategoriaPrecedente;
                        // Math.Round on decimal uses banker's rounding by default, so a midpoint
                        // goes to the even digit: 12.345 becomes 12.34 and 12.355 becomes 12.36.
                        exWS.Cells[nRiga, nCol_QTA_INI] = Math.Round(((decimal)oListTotaliCatPrece["costo_netto_iniziale"]), 2);

                        exWS.Cells[nRiga, nCol_QTA_ENT] = Math.Round(((decimal)oListTotaliCatPrece["costo_netto_entrato"]), 2);
                        exWS.Cells[nRiga, nCol_QTA_AUT] = Math.Round(((decimal)oListTotaliCatPrece["costo_netto_entrato_auto"]), 2);
                        exWS.Cells[nRiga, nCol_QTA_RES] = Math.Round(((decimal)oListTotaliCatPrece["costo_netto_entrato_resi"]), 2);
                        exWS.Cells[nRiga, nCol_QTA_VEN] = Math.Round(((decimal)oListTotaliCatPrece["costo_netto_consumato"]), 2);
                        exWS.Cells[nRiga, nCol_QTA_DAN] = Math.Round(((decimal)oListTotaliCatPrece["costo_netto_deperito"]), 2);
                        exWS.Cells[nRiga, nCol_QTA_TRA] = Math.Round(((decimal)oListTotaliCatPrece["costo_netto_trasferito"]), 2);
                        exWS.Cells[nRiga, nCol_QTA_USC] = Math.Round(((decimal)oListTotaliCatPrece["costo_netto_uscito"]), 2);
                        exWS.Cells[nRiga, nCol_QTA_ATT] = Math.Round(((decimal)oListTotaliCatPrece["costo_netto_atteso"]), 2);
                        exWS.Cells[nRiga, nCol_QTA_CNT] = Math.Round(((decimal)oListTotaliCatPrece["costo_netto_contato"]), 2);
                        exWS.Cells[nRiga, nCol_QTA_DFV] = Math.Round(((decimal)oListTotaliCatPrece["costo_netto_diff"]), 2);
                        // The percentage is the net difference divided by the counted net value.
                        // It stays 0 when either is zero, which also avoids a
                        // DivideByZeroException. For example, a difference of -15.00 over a
                        // counted 300.00 gives -0.05. The cell gets a percent number format, so
                        // Excel displays it scaled by 100.
                        decimal lPercDiff1 = decimal.Parse("0");
                        if (((decimal)oListTotaliCatPrece["costo_netto_diff"]) != decimal.Parse("0") && ((decimal)oListTotaliCatPrece["costo_netto_contato"]) != decimal.Parse("0"))
                        {
                            lPercDiff1 = ((decimal)oListTotaliCatPrece["costo_netto_diff"]) / ((decimal)oListTotaliCatPrece["costo_netto_contato"]);
                        }
                        exWS.get_Range(exWS.Cells[nRiga, nCol_QTA_DFP], exWS.Cells[nRiga, nCol_QTA_DFP]).Cells.NumberFormat = "% #0,00";
                        exWS.Cells[nRiga, nCol_QTA_DFP] = lPercDiff1;
                        // Frames the whole category, from its heading row nRigaPartenzaImp down to
                        // this subtotal, with a thin border.
                        exWS.get_Range(exWS.Cells[nRigaPartenzaImp, nCol_MIN_COL], exWS.Cells[nRiga, nCol_QTA_DFP])
                                .BorderAround(Excel.XlLineStyle.xlContinuous,
                                Excel.XlBorderWeight.xlThin,
                                Excel.XlColorIndex.xlColorIndexAutomatic, misValue);

                        #endregion
                    }

                    #region stampa macro categoria

                    // The macro subtotal is printed when the new record's macro value differs from
                    // the open one. An empty open value skips it; this covers the first record and
                    // means records without a macro category never get a macro subtotal. It comes
                    // after the category subtotal, so the last category of the group is closed
                    // first.
                    if (lMacroCategorieAbilitate && !string.IsNullOrEmpty(cCategoriaPrecPartenza) && (cCategoriaPrecPartenza != oRecordSet.Fields("MACRO_CATEGORIA").Value.ToString()))
                    {
                        nRiga++;

                        exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga, nCol_MAX_COL]).Font.Size = 8;
                        exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga, nCol_MAX_COL]).Font.Name = "Arial";
                        exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga, nCol_MAX_COL]).Font.Bold = true;
                        exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga, nCol_MAX_COL]).WrapText = false;
                        exWS.get_Range(exWS.Cells[nRiga, nCol_DESCRIZ], exWS.Cells[nRiga, nCol_DESCRIZ + 3]).Merge(misValue);
                        exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga, nCol_MAX_COL]).VerticalAlignment = Excel.XlVAlign.xlVAlignDistributed;
                        exWS.get_Range(exWS.Cells[nRiga, nCol_DESCRIZ], exWS.Cells[nRiga, nCol_DESCRIZ + 3]).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight;
                        exWS.get_Range(exWS.Cells[nRiga, nCol_UNITADM], exWS.Cells[nRiga, nCol_UNITADM]).HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter;
                        exWS.get_Range(exWS.Cells[nRiga, nCol_QTA_INI], exWS.Cells[nRiga, nCol_MAX_COL]).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight;
                        exWS.get_Range(exWS.Cells[nRiga, nCol_UNITADM], exWS.Cells[nRiga, nCol_MAX_COL]).Cells.NumberFormat = cCurrencyFormat;
                        // A double bottom border sets the macro subtotal apart from the category
                        // subtotal rows above it.
                        exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga, nCol_MAX_COL]).Borders[Excel.XlBordersIndex.xlEdgeBottom].LineStyle = Excel.XlLineStyle.xlDouble;
                        exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga, nCol_MAX_COL]).Borders[Excel.XlBordersIndex.xlEdgeBottom].ColorIndex = Excel.XlColorIndex.xlColorIndexAutomatic;
                        exWS.Cells[nRiga, nCol_DESCRIZ] = "Netto " + cCategoriaPrecPartenza;
                        // Indexing oDictTotMacroCat with a key that is not present throws
                        // KeyNotFoundException. The totals for cCategoriaPrecPartenza come from
                        // the AddMacroCategoriaValue calls made on the earlier records of that
                        // group.
                        exWS.Cells[nRiga, nCol_QTA_INI] = Math.Round(oDictTotMacroCat[cCategoriaPrecPartenza]["costo_netto_iniziale"], 2);

                        exWS.Cells[nRiga, nCol_QTA_ENT] = Math.Round(oDictTotMacroCat[cCategoriaPrecPartenza]["costo_netto_entrato"], 2);
                        exWS.Cells[nRiga, nCol_QTA_AUT] = Math.Round(oDictTotMacroCat[cCategoriaPrecPartenza]["costo_netto_entrato_auto"], 2);
                        exWS.Cells[nRiga, nCol_QTA_RES] = Math.Round(oDictTotMacroCat[cCategoriaPrecPartenza]["costo_netto_entrato_resi"], 2);
                        exWS.Cells[nRiga, nCol_QTA_VEN] = Math.Round(oDictTotMacroCat[cCategoriaPrecPartenza]["costo_netto_consumato"], 2);
                        exWS.Cells[nRiga, nCol_QTA_DAN] = Math.Round(oDictTotMacroCat[cCategoriaPrecPartenza]["costo_netto_deperito"], 2);
                        exWS.Cells[nRiga, nCol_QTA_TRA] = Math.Round(oDictTotMacroCat[cCategoriaPrecPartenza]["costo_netto_trasferito"], 2);
                        exWS.Cells[nRiga, nCol_QTA_USC] = Math.Round(oDictTotMacroCat[cCategoriaPrecPartenza]["costo_netto_uscito"], 2);
                        exWS.Cells[nRiga, nCol_QTA_ATT] = Math.Round(oDictTotMacroCat[cCategoriaPrecPartenza]["costo_netto_atteso"], 2);
                        exWS.Cells[nRiga, nCol_QTA_CNT] = Math.Round(oDictTotMacroCat[cCategoriaPrecPartenza]["costo_netto_contato"], 2);
                        exWS.Cells[nRiga, nCol_QTA_DFV] = Math.Round(oDictTotMacroCat[cCategoriaPrecPartenza]["costo_netto_diff"], 2);
                        // Same zero-guarded ratio as the category subtotal, using the macro
                        // category's net difference and counted value.
                        decimal lPercDiff12 = decimal.Parse("0");
                        if (oDictTotMacroCat[cCategoriaPrecPartenza]["costo_netto_diff"] != decimal.Parse("0") && oDictTotMacroCat[cCategoriaPrecPartenza]["costo_netto_contato"] != decimal.Parse("0"))
                        {
                            lPercDiff12 = oDictTotMacroCat[cCategoriaPrecPartenza]["costo_netto_diff"] / oDictTotMacroCat[cCategoriaPrecPartenza]["costo_netto_contato"];
                        }
                        exWS.get_Range(exWS.Cells[nRiga, nCol_QTA_DFP], exWS.Cells[nRiga, nCol_QTA_DFP]).Cells.NumberFormat = "% #0,00";
                        exWS.Cells[nRiga, nCol_QTA_DFP] = lPercDiff12;
                    }

                    #endregion

                    #region stampa titolo macro categoria

                    // The macro heading opens whenever the macro value changes, including on the
                    // first record when that value is not empty. One blank row is left, then a
                    // merged, centered, bold row framed with a medium border shows the new macro
                    // name.
                    if (lMacroCategorieAbilitate && cCategoriaPrecPartenza != oRecordSet.Fields("MACRO_CATEGORIA").Value.ToString())
                    {
                        nRiga++;

                        // The open macro category is updated before the heading is written. Later
                        // records compare against this value, and the final macro subtotal after
                        // the loop reads it.
                        cCategoriaPrecPartenza = oRecordSet.Fields("MACRO_CATEGORIA").Value.ToString();
                        nRiga++;
                        exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga, nCol_MAX_COL]).Merge(misValue);
                        exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga, nCol_MAX_COL]).Font.Name = "Arial";
                        exWS.get_Range(exWS.Cells[nRiga, 1], exWS.Cells[nRiga, nCol_MAX_COL]).Font.Size = 8;
                        exWS.get_Range(exWS.Cells[nRiga, 1], exWS.Cells[nRiga, nCol_MAX_COL]).Font.Bold = true;
                        exWS.get_Range(exWS.Cells[nRiga, 1], exWS.Cells[nRiga, nCol_MAX_COL]).WrapText = false;
                        exWS.get_Range(exWS.Cells[nRiga, 1], exWS.Cells[nRiga, nCol_MAX_COL]).VerticalAlignment = Excel.XlVAlign.xlVAlignDistributed;
                        exWS.get_Range(exWS.Cells[nRiga, 1], exWS.Cells[nRiga, nCol_MAX_COL]).HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter;
                        exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga, nCol_MAX_COL])
                                    .BorderAround(Excel.XlLineStyle.xlContinuous,
                                    Excel.XlBorderWeight.xlMedium,
                                    Excel.XlColorIndex.xlColorIndexAutomatic, misValue);

                        // An empty macro value is shown as "Nessuna Macrocategoria". This happens
                        // only when moving from a named macro category to an empty one. On the
                        // first record an empty value equals the initial empty string, so no
                        // heading is written.
                        exWS.Cells[nRiga, nCol_CODICEA] = (string.IsNullOrEmpty(cCategoriaPrecPartenza) ? "Nessuna Macrocategoria" : cCategoriaPrecPartenza);
                    }

                    #endregion

                    // The category subtotal restarts from zero for the new category. This must
                    // come after the subtotal rows above, which still read the previous sums.
                    oListTotaliCatPrece["costo_netto_iniziale"] = decimal.Parse("0");
                    oListTotaliCatPrece["costo_netto_entrato"] = decimal.Parse("0");
                    oListTotaliCatPrece["costo_netto_entrato_auto"] = decimal.Parse("0");
                    oListTotaliCatPrece["costo_netto_entrato_resi"] = decimal.Parse("0");
                    oListTotaliCatPrece["costo_netto_consumato"] = decimal.Parse("0");
                    oListTotaliCatPrece["costo_netto_deperito"] = decimal.Parse("0");
                    oListTotaliCatPrece["costo_netto_trasferito"] = decimal.Parse("0");
                    oListTotaliCatPrece["costo_netto_uscito"] = decimal.Parse("0");
                    oListTotaliCatPrece["costo_netto_atteso"] = decimal.Parse("0");
                    oListTotaliCatPrece["costo_netto_contato"] = decimal.Parse("0");
                    oListTotaliCatPrece["costo_netto_diff"] = decimal.Parse("0");

                    // The category heading row number is kept in nRigaPartenzaImp as the top of
                    // the frame drawn when the category closes. cCategoriaPrecedente is updated
                    // here so the following records compare against the new category.
                    nRiga++;
                    nRigaPartenzaImp = nRiga;
                    exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga, nCol_MAX_COL]).Merge(misValue);
                    exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga, nCol_MAX_COL]).Font.Name = "Arial";
                    exWS.get_Range(exWS.Cells[nRiga, 1], exWS.Cells[nRiga, nCol_MAX_COL]).Font.Size = 8;
                    exWS.get_Range(exWS.Cells[nRiga, 1], exWS.Cells[nRiga, nCol_MAX_COL]).Font.Bold = true;
                    exWS.get_Range(exWS.Cells[nRiga, 1], exWS.Cells[nRiga, nCol_MAX_COL]).WrapText = false;
                    cCategoriaPrecedente = oRecordSet.Fields("categoria").Value.ToString();
                    exWS.Cells[nRiga, nCol_CODICEA] = cCategoriaPrecedente;
                }

                cCodiceArticoloPrece = oRecordSet.Fields("articolo").Value.ToString();
                nRiga++;
                // The code column is formatted as text ("@") before the bar code is written, so
                // Excel stores the code as typed rather than converting it to a number, and
                // leading zeros survive. The description column shows the "articolo" field.
                exWS.get_Range(exWS.Cells[nRiga, nCol_CODICEA], exWS.Cells[nRiga, nCol_CODICEA]).NumberFormat = "@";
                exWS.get_Range(exWS.Cells[nRiga, nCol_DESCRIZ], exWS.Cells[nRiga, nCol_DESCRIZ + 3]).Merge(misValue);
                exWS.Cells[nRiga, nCol_CODICEA] = oRecordSet.Fields("bar_code").Value.ToString();
                exWS.Cells[nRiga, nCol_DESCRIZ] = cCodiceArticoloPrece;
                exWS.Cells[nRiga, nCol_UNITADM] = oRecordSet.Fields("sigla").Value.ToString();
                // Quantities are written as the field's text. Only the cost values further down
                // are parsed to decimal before being written.
                exWS.Cells[nRiga, nCol_QTA_INI] = oRecordSet.Fields("qta_iniziale").Value.ToString();
                exWS.Cells[nRiga, nCol_QTA_ENT] = oRecordSet.Fields("qta_entrata").Value.ToString();
                exWS.Cells[nRiga, nCol_QTA_AUT] = oRecordSet.Fields("qta_entrata_auto").Value.ToString();
                exWS.Cells[nRiga, nCol_QTA_RES] = oRecordSet.Fields("qta_entrata_resi").Value.ToString();
                exWS.Cells[nRiga, nCol_QTA_VEN] = oRecordSet.Fields("qta_consumata").Value.ToString();
                exWS.Cells[nRiga, nCol_QTA_DAN] = oRecordSet.Fields("qta_deperita").Value.ToString();
                exWS.Cells[nRiga, nCol_QTA_TRA] = oRecordSet.Fields("qta_trasferita").Value.ToString();
                exWS.Cells[nRiga, nCol_QTA_USC] = oRecordSet.Fields("qta_uscita").Value.ToString();
                exWS.Cells[nRiga, nCol_QTA_ATT] = oRecordSet.Fields("qta_attesa").Value.ToString();
                exWS.Cells[nRiga, nCol_QTA_CNT] = oRecordSet.Fields("qta_contata").Value.ToString();
                exWS.Cells[nRiga, nCol_QTA_DFV] = oRecordSet.Fields("differenza").Value.ToString();
                // The row percentage is the difference over the counted quantity, and 0 when
                // either is zero; for example, differenza 3 and qta_contata 60 give 0.05.
                // decimal.Parse uses the current culture and throws FormatException on text that
                // is not a number, which ends the whole report in the catch block.
                decimal lPercDiff = decimal.Parse("0");
                if (decimal.Parse(oRecordSet.Fields("differenza").Value.ToString()) != decimal.Parse("0") && decimal.Parse(oRecordSet.Fields("qta_contata").Value.ToString()) != decimal.Parse("0"))
                {
                    lPercDiff = decimal.Parse(oRecordSet.Fields("differenza").Value.ToString()) / decimal.Parse(oRecordSet.Fields("qta_contata").Value.ToString());
                }
                exWS.get_Range(exWS.Cells[nRiga, nCol_QTA_DFP], exWS.Cells[nRiga, nCol_QTA_DFP]).Cells.NumberFormat = "% #0,00";
                exWS.Cells[nRiga, nCol_QTA_DFP] = lPercDiff;

                // The quantity sheet gets the same quantity row under its own cursor, so headings
                // and cost lines on exWS do not shift its rows.
                nRiga1++;
                exWS1.get_Range(exWS1.Cells[nRiga1, nCol_CODICEA], exWS1.Cells[nRiga1, nCol_CODICEA]).NumberFormat = "@";
                exWS1.get_Range(exWS1.Cells[nRiga1, nCol_DESCRIZ], exWS1.Cells[nRiga1, nCol_DESCRIZ + 3]).Merge(misValue);
                exWS1.Cells[nRiga1, nCol_CODICEA] = oRecordSet.Fields("bar_code").Value.ToString();
                exWS1.Cells[nRiga1, nCol_DESCRIZ] = cCodiceArticoloPrece;
                exWS1.Cells[nRiga1, nCol_UNITADM] = oRecordSet.Fields("sigla").Value.ToString();
                exWS1.Cells[nRiga1, nCol_QTA_INI] = oRecordSet.Fields("qta_iniziale").Value.ToString();
                exWS1.Cells[nRiga1, nCol_QTA_ENT] = oRecordSet.Fields("qta_entrata").Value.ToString();
                exWS1.Cells[nRiga1, nCol_QTA_AUT] = oRecordSet.Fields("qta_entrata_auto").Value.ToString();
                exWS1.Cells[nRiga1, nCol_QTA_RES] = oRecordSet.Fields("qta_entrata_resi").Value.ToString();
                exWS1.Cells[nRiga1, nCol_QTA_VEN] = oRecordSet.Fields("qta_consumata").Value.ToString();
                exWS1.Cells[nRiga1, nCol_QTA_DAN] = oRecordSet.Fields("qta_deperita").Value.ToString();
                exWS1.Cells[nRiga1, nCol_QTA_TRA] = oRecordSet.Fields("qta_trasferita").Value.ToString();
                exWS1.Cells[nRiga1, nCol_QTA_USC] = oRecordSet.Fields("qta_uscita").Value.ToString();
                exWS1.Cells[nRiga1, nCol_QTA_ATT] = oRecordSet.Fields("qta_attesa").Value.ToString();
                exWS1.Cells[nRiga1, nCol_QTA_CNT] = oRecordSet.Fields("qta_contata").Value.ToString();
                exWS1.Cells[nRiga1, nCol_QTA_DFV] = oRecordSet.Fields("differenza").Value.ToString();
                lPercDiff = decimal.Parse("0");
                if (decimal.Parse(oRecordSet.Fields("differenza").Value.ToString()) != decimal.Parse("0") && decimal.Parse(oRecordSet.Fields("qta_contata").Value.ToString()) != decimal.Parse("0"))
                {
                    lPercDiff = decimal.Parse(oRecordSet.Fields("differenza").Value.ToString()) / decimal.Parse(oRecordSet.Fields("qta_contata").Value.ToString());
                }
                exWS1.get_Range(exWS1.Cells[nRiga1, nCol_QTA_DFP], exWS1.Cells[nRiga1, nCol_QTA_DFP]).Cells.NumberFormat = "% #0,00";
                exWS1.Cells[nRiga1, nCol_QTA_DFP] = lPercDiff;


                // On the cost sheet the unit column holds the unit net cost, and every amount is
                // parsed to decimal so Excel receives numbers. The currency format for these cells
                // is applied in one range after the loop.
                nRiga2++;
                exWS2.get_Range(exWS2.Cells[nRiga2, nCol_CODICEA], exWS2.Cells[nRiga2, nCol_CODICEA]).NumberFormat = "@";
                exWS2.get_Range(exWS2.Cells[nRiga2, nCol_DESCRIZ], exWS2.Cells[nRiga2, nCol_DESCRIZ + 3]).Merge(misValue);
                exWS2.Cells[nRiga2, nCol_CODICEA] = oRecordSet.Fields("bar_code").Value.ToString();
                exWS2.Cells[nRiga2, nCol_DESCRIZ] = cCodiceArticoloPrece;
                exWS2.Cells[nRiga2, nCol_UNITADM] = decimal.Parse(oRecordSet.Fields("costo_netto").Value.ToString());
                exWS2.Cells[nRiga2, nCol_QTA_INI] = decimal.Parse(oRecordSet.Fields("costo_netto_iniziale").Value.ToString());
                exWS2.Cells[nRiga2, nCol_QTA_ENT] = decimal.Parse(oRecordSet.Fields("costo_netto_entrato").Value.ToString());
                exWS2.Cells[nRiga2, nCol_QTA_AUT] = decimal.Parse(oRecordSet.Fields("costo_netto_entrato_auto").Value.ToString());
                exWS2.Cells[nRiga2, nCol_QTA_RES] = decimal.Parse(oRecordSet.Fields("costo_netto_entrato_resi").Value.ToString());
                exWS2.Cells[nRiga2, nCol_QTA_VEN] = decimal.Parse(oRecordSet.Fields("costo_netto_consumato").Value.ToString());
                exWS2.Cells[nRiga2, nCol_QTA_DAN] = decimal.Parse(oRecordSet.Fields("costo_netto_deperito").Value.ToString());
                exWS2.Cells[nRiga2, nCol_QTA_TRA] = decimal.Parse(oRecordSet.Fields("costo_netto_trasferito").Value.ToString());
                exWS2.Cells[nRiga2, nCol_QTA_USC] = decimal.Parse(oRecordSet.Fields("costo_netto_uscito").Value.ToString());
                exWS2.Cells[nRiga2, nCol_QTA_ATT] = decimal.Parse(oRecordSet.Fields("costo_netto_atteso").Value.ToString());
                exWS2.Cells[nRiga2, nCol_QTA_CNT] = decimal.Parse(oRecordSet.Fields("costo_netto_contato").Value.ToString());
                exWS2.Cells[nRiga2, nCol_QTA_DFV] = decimal.Parse(oRecordSet.Fields("costo_netto_diff").Value.ToString());
                lPercDiff = decimal.Parse("0");
                if (decimal.Parse(oRecordSet.Fields("costo_netto_diff").Value.ToString()) != decimal.Parse("0") && decimal.Parse(oRecordSet.Fields("costo_netto_contato").Value.ToString()) != decimal.Parse("0"))
                {
                    lPercDiff = decimal.Parse(oRecordSet.Fields("costo_netto_diff").Value.ToString()) / decimal.Parse(oRecordSet.Fields("costo_netto_contato").Value.ToString());
                }
                exWS2.get_Range(exWS2.Cells[nRiga2, nCol_QTA_DFP], exWS2.Cells[nRiga2, nCol_QTA_DFP]).Cells.NumberFormat = "% #0,00";
                exWS2.Cells[nRiga2, nCol_QTA_DFP] = lPercDiff;

                // The second exWS row for the same article holds the net costs, labelled "Netto".
                // It is given the currency format right away, because the formatting of exWS after
                // the loop does not set a number format.
                nRiga++;
                exWS.get_Range(exWS.Cells[nRiga, nCol_CODICEA], exWS.Cells[nRiga, nCol_CODICEA]).NumberFormat = "@";
                exWS.get_Range(exWS.Cells[nRiga, nCol_DESCRIZ], exWS.Cells[nRiga, nCol_DESCRIZ + 3]).Merge(misValue);
                exWS.get_Range(exWS.Cells[nRiga, nCol_UNITADM], exWS.Cells[nRiga, nCol_MAX_COL]).Cells.NumberFormat = cCurrencyFormat;
                exWS.Cells[nRiga, nCol_CODICEA] = oRecordSet.Fields("bar_code").Value.ToString();
                exWS.Cells[nRiga, nCol_DESCRIZ] = "Netto";
                exWS.Cells[nRiga, nCol_UNITADM] = decimal.Parse(oRecordSet.Fields("costo_netto").Value.ToString());
                exWS.Cells[nRiga, nCol_QTA_INI] = decimal.Parse(oRecordSet.Fields("costo_netto_iniziale").Value.ToString());
                exWS.Cells[nRiga, nCol_QTA_ENT] = decimal.Parse(oRecordSet.Fields("costo_netto_entrato").Value.ToString());
                exWS.Cells[nRiga, nCol_QTA_AUT] = decimal.Parse(oRecordSet.Fields("costo_netto_entrato_auto").Value.ToString());
                exWS.Cells[nRiga, nCol_QTA_RES] = decimal.Parse(oRecordSet.Fields("costo_netto_entrato_resi").Value.ToString());
                exWS.Cells[nRiga, nCol_QTA_VEN] = decimal.Parse(oRecordSet.Fields("costo_netto_consumato").Value.ToString());
                exWS.Cells[nRiga, nCol_QTA_DAN] = decimal.Parse(oRecordSet.Fields("costo_netto_deperito").Value.ToString());
                exWS.Cells[nRiga, nCol_QTA_TRA] = decimal.Parse(oRecordSet.Fields("costo_netto_trasferito").Value.ToString());
                exWS.Cells[nRiga, nCol_QTA_USC] = decimal.Parse(oRecordSet.Fields("costo_netto_uscito").Value.ToString());
                exWS.Cells[nRiga, nCol_QTA_ATT] = decimal.Parse(oRecordSet.Fields("costo_netto_atteso").Value.ToString());
                exWS.Cells[nRiga, nCol_QTA_CNT] = decimal.Parse(oRecordSet.Fields("costo_netto_contato").Value.ToString());
                exWS.Cells[nRiga, nCol_QTA_DFV] = decimal.Parse(oRecordSet.Fields("costo_netto_diff").Value.ToString());
                lPercDiff = decimal.Parse("0");
                if (decimal.Parse(oRecordSet.Fields("costo_netto_diff").Value.ToString()) != decimal.Parse("0") && decimal.Parse(oRecordSet.Fields("costo_netto_contato").Value.ToString()) != decimal.Parse("0"))
                {
                    lPercDiff = decimal.Parse(oRecordSet.Fields("costo_netto_diff").Value.ToString()) / decimal.Parse(oRecordSet.Fields("costo_netto_contato").Value.ToString());
                }
                exWS.get_Range(exWS.Cells[nRiga, nCol_QTA_DFP], exWS.Cells[nRiga, nCol_QTA_DFP]).Cells.NumberFormat = "% #0,00";
                exWS.Cells[nRiga, nCol_QTA_DFP] = lPercDiff;

                // Grand totals add both the net costs and the quantities of each record. Note the
                // field names differ from the key names, for example qta_entrata feeding
                // qta_entrato.
                oListTotaliCat["costo_netto_iniziale"] = (decimal)oListTotaliCat["costo_netto_iniziale"] + decimal.Parse(oRecordSet.Fields("costo_netto_iniziale").Value.ToString());
                oListTotaliCat["costo_netto_entrato"] = (decimal)oListTotaliCat["costo_netto_entrato"] + decimal.Parse(oRecordSet.Fields("costo_netto_entrato").Value.ToString());
                oListTotaliCat["costo_netto_entrato_auto"] = (decimal)oListTotaliCat["costo_netto_entrato_auto"] + decimal.Parse(oRecordSet.Fields("costo_netto_entrato_auto").Value.ToString());
                oListTotaliCat["costo_netto_entrato_resi"] = (decimal)oListTotaliCat["costo_netto_entrato_resi"] + decimal.Parse(oRecordSet.Fields("costo_netto_entrato_resi").Value.ToString());
                oListTotaliCat["costo_netto_consumato"] = (decimal)oListTotaliCat["costo_netto_consumato"] + decimal.Parse(oRecordSet.Fields("costo_netto_consumato").Value.ToString());
                oListTotaliCat["costo_netto_deperito"] = (decimal)oListTotaliCat["costo_netto_deperito"] + decimal.Parse(oRecordSet.Fields("costo_netto_deperito").Value.ToString());
                oListTotaliCat["costo_netto_trasferito"] = (decimal)oListTotaliCat["costo_netto_trasferito"] + decimal.Parse(oRecordSet.Fields("costo_netto_trasferito").Value.ToString());
                oListTotaliCat["costo_netto_uscito"] = (decimal)oListTotaliCat["costo_netto_uscito"] + decimal.Parse(oRecordSet.Fields("costo_netto_uscito").Value.ToString());
                oListTotaliCat["costo_netto_atteso"] = (decimal)oListTotaliCat["costo_netto_atteso"] + decimal.Parse(oRecordSet.Fields("costo_netto_atteso").Value.ToString());
                oListTotaliCat["costo_netto_contato"] = (decimal)oListTotaliCat["costo_netto_contato"] + decimal.Parse(oRecordSet.Fields("costo_netto_contato").Value.ToString());
                oListTotaliCat["costo_netto_diff"] = (decimal)oListTotaliCat["costo_netto_diff"] + decimal.Parse(oRecordSet.Fields("costo_netto_diff").Value.ToString());

                oListTotaliCat["qta_iniziale"] = (decimal)oListTotaliCat["qta_iniziale"] + decimal.Parse(oRecordSet.Fields("qta_iniziale").Value.ToString());
                oListTotaliCat["qta_entrato"] = (decimal)oListTotaliCat["qta_entrato"] + decimal.Parse(oRecordSet.Fields("qta_entrata").Value.ToString());
                oListTotaliCat["qta_entrato_auto"] = (decimal)oListTotaliCat["qta_entrato_auto"] + decimal.Parse(oRecordSet.Fields("qta_entrata_auto").Value.ToString());
                oListTotaliCat["qta_entrato_resi"] = (decimal)oListTotaliCat["qta_entrato_resi"] + decimal.Parse(oRecordSet.Fields("qta_entrata_resi").Value.ToString());
                oListTotaliCat["qta_consumato"] = (decimal)oListTotaliCat["qta_consumato"] + decimal.Parse(oRecordSet.Fields("qta_consumata").Value.ToString());
                oListTotaliCat["qta_deperito"] = (decimal)oListTotaliCat["qta_deperito"] + decimal.Parse(oRecordSet.Fields("qta_deperita").Value.ToString());
                oListTotaliCat["qta_trasferito"] = (decimal)oListTotaliCat["qta_trasferito"] + decimal.Parse(oRecordSet.Fields("qta_trasferita").Value.ToString());
                oListTotaliCat["qta_uscito"] = (decimal)oListTotaliCat["qta_uscito"] + decimal.Parse(oRecordSet.Fields("qta_uscita").Value.ToString());
                oListTotaliCat["qta_atteso"] = (decimal)oListTotaliCat["qta_atteso"] + decimal.Parse(oRecordSet.Fields("qta_attesa").Value.ToString());
                oListTotaliCat["qta_contato"] = (decimal)oListTotaliCat["qta_contato"] + decimal.Parse(oRecordSet.Fields("qta_contata").Value.ToString());
                oListTotaliCat["qta_diff"] = (decimal)oListTotaliCat["qta_diff"] + decimal.Parse(oRecordSet.Fields("differenza").Value.ToString());

                // The open category's subtotal collects only net costs, which is all its subtotal
                // row shows.
                oListTotaliCatPrece["costo_netto_iniziale"] = (decimal)oListTotaliCatPrece["costo_netto_iniziale"] + decimal.Parse(oRecordSet.Fields("costo_netto_iniziale").Value.ToString());
                oListTotaliCatPrece["costo_netto_entrato"] = (decimal)oListTotaliCatPrece["costo_netto_entrato"] + decimal.Parse(oRecordSet.Fields("costo_netto_entrato").Value.ToString());
                oListTotaliCatPrece["costo_netto_entrato_auto"] = (decimal)oListTotaliCatPrece["costo_netto_entrato_auto"] + decimal.Parse(oRecordSet.Fields("costo_netto_entrato_auto").Value.ToString());
                oListTotaliCatPrece["costo_netto_entrato_resi"] = (decimal)oListTotaliCatPrece["costo_netto_entrato_resi"] + decimal.Parse(oRecordSet.Fields("costo_netto_entrato_resi").Value.ToString());
                oListTotaliCatPrece["costo_netto_consumato"] = (decimal)oListTotaliCatPrece["costo_netto_consumato"] + decimal.Parse(oRecordSet.Fields("costo_netto_consumato").Value.ToString());
                oListTotaliCatPrece["costo_netto_deperito"] = (decimal)oListTotaliCatPrece["costo_netto_deperito"] + decimal.Parse(oRecordSet.Fields("costo_netto_deperito").Value.ToString());
                oListTotaliCatPrece["costo_netto_trasferito"] = (decimal)oListTotaliCatPrece["costo_netto_trasferito"] + decimal.Parse(oRecordSet.Fields("costo_netto_trasferito").Value.ToString());
                oListTotaliCatPrece["costo_netto_uscito"] = (decimal)oListTotaliCatPrece["costo_netto_uscito"] + decimal.Parse(oRecordSet.Fields("costo_netto_uscito").Value.ToString());
                oListTotaliCatPrece["costo_netto_atteso"] = (decimal)oListTotaliCatPrece["costo_netto_atteso"] + decimal.Parse(oRecordSet.Fields("costo_netto_atteso").Value.ToString());
                oListTotaliCatPrece["costo_netto_contato"] = (decimal)oListTotaliCatPrece["costo_netto_contato"] + decimal.Parse(oRecordSet.Fields("costo_netto_contato").Value.ToString());
                oListTotaliCatPrece["costo_netto_diff"] = (decimal)oListTotaliCatPrece["costo_netto_diff"] + decimal.Parse(oRecordSet.Fields("costo_netto_diff").Value.ToString());

                // Records the last row written on each sheet, which bounds the detail formatting
                // after the loop. The recordset advances only at the end of the body, so every
                // read above refers to the same record.
                nRigaFineImp = nRiga;
                nRigaFineImp1 = nRiga1;
                nRigaFineImp2 = nRiga2;

                oRecordSet.MoveNext();
            }

            // The inventory recordset is closed here; the same variable is reused for the notes
            // query.
            oRecordSet.Close();

            // Detail formatting is applied once over the whole block instead of per row. On exWS
            // only the size, font name and wrapping are set, so the bold headings and subtotals
            // inside the block keep their weight. exWS1 and exWS2 also clear bold and set
            // alignments, since they contain article rows only.
            exWS.get_Range(exWS.Cells[nRigaIniziale_ini + 1, nCol_MIN_COL], exWS.Cells[nRigaFineImp, nCol_MAX_COL]).Font.Size = 8;
            exWS.get_Range(exWS.Cells[nRigaIniziale_ini + 1, nCol_MIN_COL], exWS.Cells[nRigaFineImp, nCol_MAX_COL]).Font.Name = "Arial";
            exWS.get_Range(exWS.Cells[nRigaIniziale_ini + 1, nCol_MIN_COL], exWS.Cells[nRigaFineImp, nCol_MAX_COL]).WrapText = false;

            exWS1.get_Range(exWS1.Cells[nRigaIniziale_ini1 + 1, nCol_MIN_COL], exWS1.Cells[nRigaFineImp1, nCol_MAX_COL]).Font.Size = 8;
            exWS1.get_Range(exWS1.Cells[nRigaIniziale_ini1 + 1, nCol_MIN_COL], exWS1.Cells[nRigaFineImp1, nCol_MAX_COL]).Font.Name = "Arial";
            exWS1.get_Range(exWS1.Cells[nRigaIniziale_ini1 + 1, nCol_MIN_COL], exWS1.Cells[nRigaFineImp1, nCol_MAX_COL]).Font.Bold = false;
            exWS1.get_Range(exWS1.Cells[nRigaIniziale_ini1 + 1, nCol_MIN_COL], exWS1.Cells[nRigaFineImp1, nCol_MAX_COL]).WrapText = false;
            exWS1.get_Range(exWS1.Cells[nRigaIniziale_ini1 + 1, nCol_MIN_COL], exWS1.Cells[nRigaFineImp1, nCol_MAX_COL]).VerticalAlignment = Excel.XlVAlign.xlVAlignDistributed;
            exWS1.get_Range(exWS1.Cells[nRigaIniziale_ini1 + 1, nCol_DESCRIZ], exWS1.Cells[nRigaFineImp1, nCol_DESCRIZ + 3]).HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft;
            exWS1.get_Range(exWS1.Cells[nRigaIniziale_ini1 + 1, nCol_UNITADM], exWS1.Cells[nRigaFineImp1, nCol_UNITADM]).HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter;
            exWS1.get_Range(exWS1.Cells[nRigaIniziale_ini1 + 1, nCol_QTA_INI], exWS1.Cells[nRigaFineImp1, nCol_MAX_COL]).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight;
            exWS1.get_Range(exWS1.Cells[nRigaIniziale_ini1 + 1, nCol_CODICEA], exWS1.Cells[nRigaFineImp1, nCol_CODICEA]).NumberFormat = "@";

            exWS2.get_Range(exWS2.Cells[nRigaIniziale_ini2 + 1, nCol_MIN_COL], exWS2.Cells[nRigaFineImp2, nCol_MAX_COL]).Font.Size = 8;
            exWS2.get_Range(exWS2.Cells[nRigaIniziale_ini2 + 1, nCol_MIN_COL], exWS2.Cells[nRigaFineImp2, nCol_MAX_COL]).Font.Name = "Arial";
            exWS2.get_Range(exWS2.Cells[nRigaIniziale_ini2 + 1, nCol_MIN_COL], exWS2.Cells[nRigaFineImp2, nCol_MAX_COL]).Font.Bold = false;
            exWS2.get_Range(exWS2.Cells[nRigaIniziale_ini2 + 1, nCol_MIN_COL], exWS2.Cells[nRigaFineImp2, nCol_MAX_COL]).WrapText = false;
            exWS2.get_Range(exWS2.Cells[nRigaIniziale_ini2 + 1, nCol_MIN_COL], exWS2.Cells[nRigaFineImp2, nCol_MAX_COL]).VerticalAlignment = Excel.XlVAlign.xlVAlignDistributed;
            exWS2.get_Range(exWS2.Cells[nRigaIniziale_ini2 + 1, nCol_DESCRIZ], exWS2.Cells[nRigaFineImp2, nCol_DESCRIZ + 3]).HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft;
            exWS2.get_Range(exWS2.Cells[nRigaIniziale_ini2 + 1, nCol_UNITADM], exWS2.Cells[nRigaFineImp2, nCol_UNITADM]).HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter;
            exWS2.get_Range(exWS2.Cells[nRigaIniziale_ini2 + 1, nCol_QTA_INI], exWS2.Cells[nRigaFineImp2, nCol_MAX_COL]).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight;
            // The currency format covers the unit-cost column through nCol_MAX_COL for every
            // article row of the cost sheet.
            exWS2.get_Range(exWS2.Cells[nRigaIniziale_ini2 + 1, nCol_UNITADM], exWS2.Cells[nRigaFineImp2, nCol_MAX_COL]).Cells.NumberFormat = cCurrencyFormat;
            exWS2.get_Range(exWS2.Cells[nRigaIniziale_ini2 + 1, nCol_CODICEA], exWS2.Cells[nRigaFineImp2, nCol_CODICEA]).NumberFormat = "@";

            if (lMacroCategorieAbilitate)
            {
                // The macro sheets hold one row per dictionary entry starting at row 7, so their
                // detail block ends at 6 plus the number of macro categories. With 3 macro
                // categories it spans rows 7 to 9, the same rows the totals loop writes after page
                // setup.
                int nRigaFineMacro = nRigaIniziale_ini2 + oDictTotMacroCat.Count;

                exWS3.get_Range(exWS3.Cells[nRigaIniziale_ini2 + 1, nCol_MIN_COL], exWS3.Cells[nRigaFineMacro, nCol_MAX_COL]).Font.Size = 8;
                exWS3.get_Range(exWS3.Cells[nRigaIniziale_ini2 + 1, nCol_MIN_COL], exWS3.Cells[nRigaFineMacro, nCol_MAX_COL]).Font.Name = "Arial";
                exWS3.get_Range(exWS3.Cells[nRigaIniziale_ini2 + 1, nCol_MIN_COL], exWS3.Cells[nRigaFineMacro, nCol_MAX_COL]).Font.Bold = false;
                exWS3.get_Range(exWS3.Cells[nRigaIniziale_ini2 + 1, nCol_MIN_COL], exWS3.Cells[nRigaFineMacro, nCol_MAX_COL]).WrapText = false;
                exWS3.get_Range(exWS3.Cells[nRigaIniziale_ini2 + 1, nCol_MIN_COL], exWS3.Cells[nRigaFineMacro, nCol_MAX_COL]).VerticalAlignment = Excel.XlVAlign.xlVAlignDistributed;
                exWS3.get_Range(exWS3.Cells[nRigaIniziale_ini2 + 1, nCol_DESCRIZ], exWS3.Cells[nRigaFineMacro, nCol_DESCRIZ + 3]).HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft;
                exWS3.get_Range(exWS3.Cells[nRigaIniziale_ini2 + 1, nCol_UNITADM], exWS3.Cells[nRigaFineMacro, nCol_UNITADM]).HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter;
                exWS3.get_Range(exWS3.Cells[nRigaIniziale_ini2 + 1, nCol_QTA_INI], exWS3.Cells[nRigaFineMacro, nCol_MAX_COL]).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight;
                exWS3.get_Range(exWS3.Cells[nRigaIniziale_ini2 + 1, nCol_UNITADM], exWS3.Cells[nRigaFineMacro, nCol_MAX_COL]).Cells.NumberFormat = cCurrencyFormat;
                exWS3.get_Range(exWS3.Cells[nRigaIniziale_ini2 + 1, nCol_CODICEA], exWS3.Cells[nRigaFineMacro, nCol_CODICEA]).NumberFormat = "@";

                // The gross macro sheet gets the same formatting over the same rows.
                exWS4.get_Range(exWS4.Cells[nRigaIniziale_ini2 + 1, nCol_MIN_COL], exWS4.Cells[nRigaFineMacro, nCol_MAX_COL]).Font.Size = 8;
                exWS4.get_Range(exWS4.Cells[nRigaIniziale_ini2 + 1, nCol_MIN_COL], exWS4.Cells[nRigaFineMacro, nCol_MAX_COL]).Font.Name = "Arial";
                exWS4.get_Range(exWS4.Cells[nRigaIniziale_ini2 + 1, nCol_MIN_COL], exWS4.Cells[nRigaFineMacro, nCol_MAX_COL]).Font.Bold = false;
                exWS4.get_Range(exWS4.Cells[nRigaIniziale_ini2 + 1, nCol_MIN_COL], exWS4.Cells[nRigaFineMacro, nCol_MAX_COL]).WrapText = false;
                exWS4.get_Range(exWS4.Cells[nRigaIniziale_ini2 + 1, nCol_MIN_COL], exWS4.Cells[nRigaFineMacro, nCol_MAX_COL]).VerticalAlignment = Excel.XlVAlign.xlVAlignDistributed;
                exWS4.get_Range(exWS4.Cells[nRigaIniziale_ini2 + 1, nCol_DESCRIZ], exWS4.Cells[nRigaFineMacro, nCol_DESCRIZ + 3]).HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft;
                exWS4.get_Range(exWS4.Cells[nRigaIniziale_ini2 + 1, nCol_UNITADM], exWS4.Cells[nRigaFineMacro, nCol_UNITADM]).HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter;
                exWS4.get_Range(exWS4.Cells[nRigaIniziale_ini2 + 1, nCol_QTA_INI], exWS4.Cells[nRigaFineMacro, nCol_MAX_COL]).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight;
                exWS4.get_Range(exWS4.Cells[nRigaIniziale_ini2 + 1, nCol_UNITADM], exWS4.Cells[nRigaFineMacro, nCol_MAX_COL]).Cells.NumberFormat = cCurrencyFormat;
                exWS4.get_Range(exWS4.Cells[nRigaIniziale_ini2 + 1, nCol_CODICEA], exWS4.Cells[nRigaFineMacro, nCol_CODICEA]).NumberFormat = "@";
            }

            oWaitMessage.Message = "Visualizzazione e Stampa. Totalizzazione...";
            System.Windows.Forms.Application.DoEvents();

            // After the loop the last category is still open, so its subtotal and frame are
            // written here with the same layout as inside the loop. If no record was read, the
            // test fails and nothing is written.
            if (cCategoriaPrecedente.Trim() != "")
            {
                #region Stampa Totale categoria precedente

                nRiga++;

                exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga, nCol_MAX_COL]).Font.Size = 8;
                exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga, nCol_MAX_COL]).Font.Name = "Arial";
                exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga, nCol_MAX_COL]).Font.Bold = true;
                exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga, nCol_MAX_COL]).WrapText = false;
                exWS.get_Range(exWS.Cells[nRiga, nCol_DESCRIZ], exWS.Cells[nRiga, nCol_DESCRIZ + 3]).Merge(misValue);
                exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga, nCol_MAX_COL]).VerticalAlignment = Excel.XlVAlign.xlVAlignDistributed;
                exWS.get_Range(exWS.Cells[nRiga, nCol_DESCRIZ], exWS.Cells[nRiga, nCol_DESCRIZ + 3]).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight;
                exWS.get_Range(exWS.Cells[nRiga, nCol_UNITADM], exWS.Cells[nRiga, nCol_UNITADM]).HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter;
                exWS.get_Range(exWS.Cells[nRiga, nCol_QTA_INI], exWS.Cells[nRiga, nCol_MAX_COL]).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight;
                exWS.get_Range(exWS.Cells[nRiga, nCol_UNITADM], exWS.Cells[nRiga, nCol_MAX_COL]).Cells.NumberFormat = cCurrencyFormat;
                exWS.Cells[nRiga, nCol_DESCRIZ] = "Netto " + cCategoriaPrecedente;
                exWS.Cells[nRiga, nCol_QTA_INI] = Math.Round(((decimal)oListTotaliCatPrece["costo_netto_iniziale"]), 2);

                exWS.Cells[nRiga, nCol_QTA_ENT] = Math.Round(((decimal)oListTotaliCatPrece["costo_netto_entrato"]), 2);
                exWS.Cells[nRiga, nCol_QTA_AUT] = Math.Round(((decimal)oListTotaliCatPrece["costo_netto_entrato_auto"]), 2);
                exWS.Cells[nRiga, nCol_QTA_RES] = Math.Round(((decimal)oListTotaliCatPrece["costo_netto_entrato_resi"]), 2);
                exWS.Cells[nRiga, nCol_QTA_VEN] = Math.Round(((decimal)oListTotaliCatPrece["costo_netto_consumato"]), 2);
                exWS.Cells[nRiga, nCol_QTA_DAN] = Math.Round(((decimal)oListTotaliCatPrece["costo_netto_deperito"]), 2);
                exWS.Cells[nRiga, nCol_QTA_TRA] = Math.Round(((decimal)oListTotaliCatPrece["costo_netto_trasferito"]), 2);
                exWS.Cells[nRiga, nCol_QTA_USC] = Math.Round(((decimal)oListTotaliCatPrece["costo_netto_uscito"]), 2);
                exWS.Cells[nRiga, nCol_QTA_ATT] = Math.Round(((decimal)oListTotaliCatPrece["costo_netto_atteso"]), 2);
                exWS.Cells[nRiga, nCol_QTA_CNT] = Math.Round(((decimal)oListTotaliCatPrece["costo_netto_contato"]), 2);
                exWS.Cells[nRiga, nCol_QTA_DFV] = Math.Round(((decimal)oListTotaliCatPrece["costo_netto_diff"]), 2);
                // Same zero-guarded ratio for the last category's net difference over its counted
                // value.
                decimal lPercDiff1 = decimal.Parse("0");
                if (((decimal)oListTotaliCatPrece["costo_netto_diff"]) != decimal.Parse("0") && ((decimal)oListTotaliCatPrece["costo_netto_contato"]) != decimal.Parse("0"))
                {
                    lPercDiff1 = ((decimal)oListTotaliCatPrece["costo_netto_diff"]) / ((decimal)oListTotaliCatPrece["costo_netto_contato"]);
                }
                exWS.get_Range(exWS.Cells[nRiga, nCol_QTA_DFP], exWS.Cells[nRiga, nCol_QTA_DFP]).Cells.NumberFormat = "% #0,00";
                exWS.Cells[nRiga, nCol_QTA_DFP] = lPercDiff1;
                exWS.get_Range(exWS.Cells[nRigaPartenzaImp, nCol_MIN_COL], exWS.Cells[nRiga, nCol_QTA_DFP])
                            .BorderAround(Excel.XlLineStyle.xlContinuous,
                            Excel.XlBorderWeight.xlThin,
                            Excel.XlColorIndex.xlColorIndexAutomatic, misValue);

                #endregion
            }

            #region stampa macro categoria
            // Closes the last macro category, with ContainsKey guarding the dictionary lookup. A
            // blank row follows it before the grand total.
            if (lMacroCategorieAbilitate && !string.IsNullOrEmpty(cCategoriaPrecPartenza) && oDictTotMacroCat.ContainsKey(cCategoriaPrecPartenza))
            {

                nRiga++;

                exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga, nCol_MAX_COL]).Font.Size = 8;
                exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga, nCol_MAX_COL]).Font.Name = "Arial";
                exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga, nCol_MAX_COL]).Font.Bold = true;
                exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga, nCol_MAX_COL]).WrapText = false;
                exWS.get_Range(exWS.Cells[nRiga, nCol_DESCRIZ], exWS.Cells[nRiga, nCol_DESCRIZ + 3]).Merge(misValue);
                exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga, nCol_MAX_COL]).VerticalAlignment = Excel.XlVAlign.xlVAlignDistributed;
                exWS.get_Range(exWS.Cells[nRiga, nCol_DESCRIZ], exWS.Cells[nRiga, nCol_DESCRIZ + 3]).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight;
                exWS.get_Range(exWS.Cells[nRiga, nCol_UNITADM], exWS.Cells[nRiga, nCol_UNITADM]).HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter;
                exWS.get_Range(exWS.Cells[nRiga, nCol_QTA_INI], exWS.Cells[nRiga, nCol_MAX_COL]).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight;
                exWS.get_Range(exWS.Cells[nRiga, nCol_UNITADM], exWS.Cells[nRiga, nCol_MAX_COL]).Cells.NumberFormat = cCurrencyFormat;
                exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga, nCol_MAX_COL]).Borders[Excel.XlBordersIndex.xlEdgeBottom].LineStyle = Excel.XlLineStyle.xlDouble;
                exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga, nCol_MAX_COL]).Borders[Excel.XlBordersIndex.xlEdgeBottom].ColorIndex = Excel.XlColorIndex.xlColorIndexAutomatic;
                exWS.Cells[nRiga, nCol_DESCRIZ] = "Netto " + cCategoriaPrecPartenza;
                exWS.Cells[nRiga, nCol_QTA_INI] = Math.Round(oDictTotMacroCat[cCategoriaPrecPartenza]["costo_netto_iniziale"], 2);

                exWS.Cells[nRiga, nCol_QTA_ENT] = Math.Round(oDictTotMacroCat[cCategoriaPrecPartenza]["costo_netto_entrato"], 2);
                exWS.Cells[nRiga, nCol_QTA_AUT] = Math.Round(oDictTotMacroCat[cCategoriaPrecPartenza]["costo_netto_entrato_auto"], 2);
                exWS.Cells[nRiga, nCol_QTA_RES] = Math.Round(oDictTotMacroCat[cCategoriaPrecPartenza]["costo_netto_entrato_resi"], 2);
                exWS.Cells[nRiga, nCol_QTA_VEN] = Math.Round(oDictTotMacroCat[cCategoriaPrecPartenza]["costo_netto_consumato"], 2);
                exWS.Cells[nRiga, nCol_QTA_DAN] = Math.Round(oDictTotMacroCat[cCategoriaPrecPartenza]["costo_netto_deperito"], 2);
                exWS.Cells[nRiga, nCol_QTA_TRA] = Math.Round(oDictTotMacroCat[cCategoriaPrecPartenza]["costo_netto_trasferito"], 2);
                exWS.Cells[nRiga, nCol_QTA_USC] = Math.Round(oDictTotMacroCat[cCategoriaPrecPartenza]["costo_netto_uscito"], 2);
                exWS.Cells[nRiga, nCol_QTA_ATT] = Math.Round(oDictTotMacroCat[cCategoriaPrecPartenza]["costo_netto_atteso"], 2);
                exWS.Cells[nRiga, nCol_QTA_CNT] = Math.Round(oDictTotMacroCat[cCategoriaPrecPartenza]["costo_netto_contato"], 2);
                exWS.Cells[nRiga, nCol_QTA_DFV] = Math.Round(oDictTotMacroCat[cCategoriaPrecPartenza]["costo_netto_diff"], 2);
                decimal lPercDiff12 = decimal.Parse("0");
                if (oDictTotMacroCat[cCategoriaPrecPartenza]["costo_netto_diff"] != decimal.Parse("0") && oDictTotMacroCat[cCategoriaPrecPartenza]["costo_netto_contato"] != decimal.Parse("0"))
                {
                    lPercDiff12 = oDictTotMacroCat[cCategoriaPrecPartenza]["costo_netto_diff"] / oDictTotMacroCat[cCategoriaPrecPartenza]["costo_netto_contato"];
                }
                exWS.get_Range(exWS.Cells[nRiga, nCol_QTA_DFP], exWS.Cells[nRiga, nCol_QTA_DFP]).Cells.NumberFormat = "% #0,00";
                exWS.Cells[nRiga, nCol_QTA_DFP] = lPercDiff12;

                nRiga++;
            }
            #endregion

            #region Stampa totali netti ordinario
            // Writes the grand net total row on exWS, labelled "Netto" and read from
            // oListTotaliCat. Without macro categories it directly follows the last category
            // subtotal.
            nRiga++;

            exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga, nCol_MAX_COL]).Font.Size = 8;
            exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga, nCol_MAX_COL]).Font.Name = "Arial";
            exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga, nCol_MAX_COL]).Font.Bold = true;
            exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga, nCol_MAX_COL]).WrapText = false;
            exWS.get_Range(exWS.Cells[nRiga, nCol_DESCRIZ], exWS.Cells[nRiga, nCol_DESCRIZ + 3]).Merge(misValue);
            exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga, nCol_MAX_COL]).VerticalAlignment = Excel.XlVAlign.xlVAlignDistributed;
            exWS.get_Range(exWS.Cells[nRiga, nCol_DESCRIZ], exWS.Cells[nRiga, nCol_DESCRIZ + 3]).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight;
            exWS.get_Range(exWS.Cells[nRiga, nCol_UNITADM], exWS.Cells[nRiga, nCol_UNITADM]).HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter;
            exWS.get_Range(exWS.Cells[nRiga, nCol_QTA_INI], exWS.Cells[nRiga, nCol_MAX_COL]).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight;
            exWS.get_Range(exWS.Cells[nRiga, nCol_UNITADM], exWS.Cells[nRiga, nCol_MAX_COL]).Cells.NumberFormat = cCurrencyFormat;
            exWS.Cells[nRiga, nCol_DESCRIZ] = "Netto";
            exWS.Cells[nRiga, nCol_QTA_INI] = Math.Round(((decimal)oListTotaliCat["costo_netto_iniziale"]), 2);
            exWS.Cells[nRiga, nCol_QTA_ENT] = Math.Round(((decimal)oListTotaliCat["costo_netto_entrato"]), 2);
            exWS.Cells[nRiga, nCol_QTA_AUT] = Math.Round(((decimal)oListTotaliCat["costo_netto_entrato_auto"]), 2);
            exWS.Cells[nRiga, nCol_QTA_RES] = Math.Round(((decimal)oListTotaliCat["costo_netto_entrato_resi"]), 2);
            exWS.Cells[nRiga, nCol_QTA_VEN] = Math.Round(((decimal)oListTotaliCat["costo_netto_consumato"]), 2);
            exWS.Cells[nRiga, nCol_QTA_DAN] = Math.Round(((decimal)oListTotaliCat["costo_netto_deperito"]), 2);
            exWS.Cells[nRiga, nCol_QTA_TRA] = Math.Round(((decimal)oListTotaliCat["costo_netto_trasferito"]), 2);
            exWS.Cells[nRiga, nCol_QTA_USC] = Math.Round(((decimal)oListTotaliCat["costo_netto_uscito"]), 2);
            exWS.Cells[nRiga, nCol_QTA_ATT] = Math.Round(((decimal)oListTotaliCat["costo_netto_atteso"]), 2);
            exWS.Cells[nRiga, nCol_QTA_CNT] = Math.Round(((decimal)oListTotaliCat["costo_netto_contato"]), 2);
            exWS.Cells[nRiga, nCol_QTA_DFV] = Math.Round(((decimal)oListTotaliCat["costo_netto_diff"]), 2);
            // The overall percentage divides the summed difference by the summed counted value; it
            // is not an average of row percentages. Rows of -10 over 100 and +5 over 50 give -5
            // over 150, about -0.0333.
            decimal lPercDiff10 = decimal.Parse("0");
            if (((decimal)oListTotaliCat["costo_netto_diff"]) != decimal.Parse("0") && ((decimal)oListTotaliCat["costo_netto_contato"]) != decimal.Parse("0"))
            {
                lPercDiff10 = ((decimal)oListTotaliCat["costo_netto_diff"]) / ((decimal)oListTotaliCat["costo_netto_contato"]);
            }
            exWS.get_Range(exWS.Cells[nRiga, nCol_QTA_DFP], exWS.Cells[nRiga, nCol_QTA_DFP]).Cells.NumberFormat = "% #0,00";
            exWS.Cells[nRiga, nCol_QTA_DFP] = lPercDiff10;


            // The quantity sheet's totals row comes right after its last article, with no blank
            // row, and is labelled "Totali".
            nRiga1++;
            exWS1.get_Range(exWS1.Cells[nRiga1, nCol_MIN_COL], exWS1.Cells[nRiga1, nCol_MAX_COL]).Font.Size = 8;
            exWS1.get_Range(exWS1.Cells[nRiga1, nCol_MIN_COL], exWS1.Cells[nRiga1, nCol_MAX_COL]).Font.Name = "Arial";
            exWS1.get_Range(exWS1.Cells[nRiga1, nCol_MIN_COL], exWS1.Cells[nRiga1, nCol_MAX_COL]).Font.Bold = true;
            exWS1.get_Range(exWS1.Cells[nRiga1, nCol_MIN_COL], exWS1.Cells[nRiga1, nCol_MAX_COL]).WrapText = false;
            exWS1.get_Range(exWS1.Cells[nRiga1, nCol_DESCRIZ], exWS1.Cells[nRiga1, nCol_DESCRIZ + 3]).Merge(misValue);
            exWS1.get_Range(exWS1.Cells[nRiga1, nCol_MIN_COL], exWS1.Cells[nRiga1, nCol_MAX_COL]).VerticalAlignment = Excel.XlVAlign.xlVAlignDistributed;
            exWS1.get_Range(exWS1.Cells[nRiga1, nCol_DESCRIZ], exWS1.Cells[nRiga1, nCol_DESCRIZ + 3]).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight;
            exWS1.get_Range(exWS1.Cells[nRiga1, nCol_UNITADM], exWS1.Cells[nRiga1, nCol_UNITADM]).HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter;
            exWS1.get_Range(exWS1.Cells[nRiga1, nCol_QTA_INI], exWS1.Cells[nRiga1, nCol_MAX_COL]).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight;
            exWS1.Cells[nRiga1, nCol_DESCRIZ] = "Totali";
            exWS1.Cells[nRiga1, nCol_QTA_INI] = Math.Round(((decimal)oListTotaliCat["qta_iniziale"]), 2);
            exWS1.Cells[nRiga1, nCol_QTA_ENT] = Math.Round(((decimal)oListTotaliCat["qta_entrato"]), 2);
            exWS1.Cells[nRiga1, nCol_QTA_AUT] = Math.Round(((decimal)oListTotaliCat["qta_entrato_auto"]), 2);
            exWS1.Cells[nRiga1, nCol_QTA_RES] = Math.Round(((decimal)oListTotaliCat["qta_entrato_resi"]), 2);
            exWS1.Cells[nRiga1, nCol_QTA_VEN] = Math.Round(((decimal)oListTotaliCat["qta_consumato"]), 2);
            exWS1.Cells[nRiga1, nCol_QTA_DAN] = Math.Round(((decimal)oListTotaliCat["qta_deperito"]), 2);
            exWS1.Cells[nRiga1, nCol_QTA_TRA] = Math.Round(((decimal)oListTotaliCat["qta_trasferito"]), 2);
            exWS1.Cells[nRiga1, nCol_QTA_USC] = Math.Round(((decimal)oListTotaliCat["qta_uscito"]), 2);

            exWS1.Cells[nRiga1, nCol_QTA_ATT] = Math.Round(((decimal)oListTotaliCat["qta_atteso"]), 2);
            exWS1.Cells[nRiga1, nCol_QTA_CNT] = Math.Round(((decimal)oListTotaliCat["qta_contato"]), 2);
            exWS1.Cells[nRiga1, nCol_QTA_DFV] = Math.Round(((decimal)oListTotaliCat["qta_diff"]), 2);
            // Same zero-guarded ratio, applied to the summed quantity difference and the summed
            // counted quantity.
            decimal lPercDiff20 = decimal.Parse("0");
            if (((decimal)oListTotaliCat["qta_diff"]) != decimal.Parse("0") && ((decimal)oListTotaliCat["qta_contato"]) != decimal.Parse("0"))
            {
                lPercDiff20 = ((decimal)oListTotaliCat["qta_diff"]) / ((decimal)oListTotaliCat["qta_contato"]);
            }
            exWS1.get_Range(exWS1.Cells[nRiga1, nCol_QTA_DFP], exWS1.Cells[nRiga1, nCol_QTA_DFP]).Cells.NumberFormat = "% #0,00";
            exWS1.Cells[nRiga1, nCol_QTA_DFP] = lPercDiff20;

            // stampa totali valori

            nRiga2++;
            // The cost sheet's totals row shows the same net grand totals as the exWS "Netto" row.
            exWS2.get_Range(exWS2.Cells[nRiga2, nCol_MIN_COL], exWS2.Cells[nRiga2, nCol_MAX_COL]).Font.Size = 8;
            exWS2.get_Range(exWS2.Cells[nRiga2, nCol_MIN_COL], exWS2.Cells[nRiga2, nCol_MAX_COL]).Font.Name = "Arial";
            exWS2.get_Range(exWS2.Cells[nRiga2, nCol_MIN_COL], exWS2.Cells[nRiga2, nCol_MAX_COL]).Font.Bold = true;
            exWS2.get_Range(exWS2.Cells[nRiga2, nCol_MIN_COL], exWS2.Cells[nRiga2, nCol_MAX_COL]).WrapText = false;
            exWS2.get_Range(exWS2.Cells[nRiga2, nCol_DESCRIZ], exWS2.Cells[nRiga2, nCol_DESCRIZ + 3]).Merge(misValue);
            exWS2.get_Range(exWS2.Cells[nRiga2, nCol_MIN_COL], exWS2.Cells[nRiga2, nCol_MAX_COL]).VerticalAlignment = Excel.XlVAlign.xlVAlignDistributed;
            exWS2.get_Range(exWS2.Cells[nRiga2, nCol_DESCRIZ], exWS2.Cells[nRiga2, nCol_DESCRIZ + 3]).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight;
            exWS2.get_Range(exWS2.Cells[nRiga2, nCol_UNITADM], exWS2.Cells[nRiga2, nCol_UNITADM]).HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter;
            exWS2.get_Range(exWS2.Cells[nRiga2, nCol_QTA_INI], exWS2.Cells[nRiga2, nCol_MAX_COL]).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight;
            exWS2.get_Range(exWS2.Cells[nRiga2, nCol_UNITADM], exWS2.Cells[nRiga2, nCol_MAX_COL]).Cells.NumberFormat = cCurrencyFormat;
            exWS2.Cells[nRiga2, nCol_DESCRIZ] = "Totali";
            exWS2.Cells[nRiga2, nCol_QTA_INI] = Math.Round(((decimal)oListTotaliCat["costo_netto_iniziale"]), 2);

            exWS2.Cells[nRiga2, nCol_QTA_ENT] = Math.Round(((decimal)oListTotaliCat["costo_netto_entrato"]), 2);
            exWS2.Cells[nRiga2, nCol_QTA_AUT] = Math.Round(((decimal)oListTotaliCat["costo_netto_entrato_auto"]), 2);
            exWS2.Cells[nRiga2, nCol_QTA_RES] = Math.Round(((decimal)oListTotaliCat["costo_netto_entrato_resi"]), 2);
            exWS2.Cells[nRiga2, nCol_QTA_VEN] = Math.Round(((decimal)oListTotaliCat["costo_netto_consumato"]), 2);
            exWS2.Cells[nRiga2, nCol_QTA_DAN] = Math.Round(((decimal)oListTotaliCat["costo_netto_deperito"]), 2);
            exWS2.Cells[nRiga2, nCol_QTA_TRA] = Math.Round(((decimal)oListTotaliCat["costo_netto_trasferito"]), 2);
            exWS2.Cells[nRiga2, nCol_QTA_USC] = Math.Round(((decimal)oListTotaliCat["costo_netto_uscito"]), 2);
            exWS2.Cells[nRiga2, nCol_QTA_ATT] = Math.Round(((decimal)oListTotaliCat["costo_netto_atteso"]), 2);
            exWS2.Cells[nRiga2, nCol_QTA_CNT] = Math.Round(((decimal)oListTotaliCat["costo_netto_contato"]), 2);
            exWS2.Cells[nRiga2, nCol_QTA_DFV] = Math.Round(((decimal)oListTotaliCat["costo_netto_diff"]), 2);
            decimal lPercDiff30 = decimal.Parse("0");
            if (((decimal)oListTotaliCat["costo_netto_diff"]) != decimal.Parse("0") && ((decimal)oListTotaliCat["costo_netto_contato"]) != decimal.Parse("0"))
            {
                lPercDiff30 = ((decimal)oListTotaliCat["costo_netto_diff"]) / ((decimal)oListTotaliCat["costo_netto_contato"]);
            }
            exWS2.get_Range(exWS2.Cells[nRiga2, nCol_QTA_DFP], exWS2.Cells[nRiga2, nCol_QTA_DFP]).Cells.NumberFormat = "% #0,00";
            exWS2.Cells[nRiga2, nCol_QTA_DFP] = lPercDiff30;

            #endregion

            // Leaves one blank row, then writes the notes heading. nRigaPartenzaNote is the first
            // note row and the top of the frame drawn after the notes.
            nRiga += 2;
            int nRigaPartenzaNote = nRiga + 1;

            exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga, nCol_MAX_COL]).Font.Name = "Arial";
            exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga, nCol_MAX_COL]).HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft;
            exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga, nCol_MAX_COL]).Merge(misValue);
            exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga, nCol_MAX_COL]).Borders.LineStyle = Excel.XlLineStyle.xlContinuous;
            exWS.Cells[nRiga, nCol_MIN_COL] = "Note:";

            // Reads the document's notes in NUM_RIGA order and writes each on its own merged
            // full-width row. A note with a null value still takes a row but stays blank.
            oRecordSet = (IRecordSet)oConnection.ExecuteQuery("select NOTE from NOTE_DOCUMENTI where IDDOC = :pIDDOC order by NUM_RIGA", new Priradex.Data.clsParameters(":pIDDOC", nIdDoc));

            if (!oRecordSet.EOF)
            {
                while (!oRecordSet.EOF)
                {
                    nRiga++;

                    exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga, nCol_MAX_COL]).Font.Name = "Arial";
                    exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga, nCol_MAX_COL]).Merge(misValue);
                    exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga, nCol_MAX_COL]).HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft;
                    if (!oRecordSet.Fields("note").IsNull)
                        exWS.Cells[nRiga, nCol_MIN_COL] = oRecordSet.Fields("note").Value.ToString();
                    oRecordSet.MoveNext();
                }
                // Frames all note rows together. When there are no notes, a single bordered
                // "Nessuna Nota" row is written instead.
                exWS.get_Range(exWS.Cells[nRigaPartenzaNote, nCol_MIN_COL], exWS.Cells[nRiga, nCol_MAX_COL]).BorderAround(Excel.XlLineStyle.xlContinuous,
                     Excel.XlBorderWeight.xlThin,
                     Excel.XlColorIndex.xlColorIndexAutomatic, misValue);
            }
            else
            {
                nRiga++;

                exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga, nCol_MAX_COL]).Font.Name = "Arial";
                exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga, nCol_MAX_COL]).Merge(misValue);
                exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga, nCol_MAX_COL]).HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft;
                exWS.Cells[nRiga, nCol_MIN_COL] = "Nessuna Nota";
                exWS.get_Range(exWS.Cells[nRiga, nCol_MIN_COL], exWS.Cells[nRiga, nCol_MAX_COL]).Borders.LineStyle = Excel.XlLineStyle.xlContinuous;
            }

            oRecordSet.Close();

            // ImpostaTotali receives the combined sheet, the grand totals, the current row and the
            // wait window, and returns through out the row it reached. That row defines the print
            // area and the locked range below.
            ImpostaTotali(exWS, oListTotaliCat, nRiga, out nRiga, oWaitMessage);

            // The combined sheet is printed in landscape on A3 with a narrow left margin. The
            // print area runs from A1 to column R (column 18, nCol_MAX_COL) down to the last
            // written row, and rows 1–6 repeat on every page. If any setter inside the try throws,
            // the empty catch skips the remaining ones and the report continues.
            exWS.PageSetup.Orientation = Excel.XlPageOrientation.xlLandscape;
            exWS.PageSetup.LeftMargin = 10;
            try
            {
                exWS.PageSetup.PaperSize = Excel.XlPaperSize.xlPaperA3;
                exWS.PageSetup.PrintArea = "A1:R" + nRiga.ToString().Trim();
                exWS.PageSetup.PrintTitleRows = "$" + nRigaIniziale.ToString().Trim() + ":$" + nRigaFineTitolo.ToString().Trim() ?? "";
            }
            catch
            { }

            // Same page setup for the quantity sheet, bounded by its own last row nRiga1.
            exWS1.PageSetup.Orientation = Excel.XlPageOrientation.xlLandscape;
            exWS1.PageSetup.LeftMargin = 10;
            try
            {
                exWS1.PageSetup.PaperSize = Excel.XlPaperSize.xlPaperA3;
                exWS1.PageSetup.PrintArea = "A1:R" + nRiga1.ToString().Trim();
                exWS1.PageSetup.PrintTitleRows = "$" + nRigaIniziale1.ToString().Trim() + ":$" + nRigaFineTitolo1.ToString().Trim() ?? "";
            }
            catch
            { }

            // Same page setup for the cost sheet, bounded by nRiga2. The macro sheets get no page
            // setup.
            exWS2.PageSetup.Orientation = Excel.XlPageOrientation.xlLandscape;
            exWS2.PageSetup.LeftMargin = 10;
            try
            {
                exWS2.PageSetup.PaperSize = Excel.XlPaperSize.xlPaperA3;
                exWS2.PageSetup.PrintArea = "A1:R" + nRiga2.ToString().Trim();
                exWS2.PageSetup.PrintTitleRows = "$" + nRigaIniziale2.ToString().Trim() + ":$" + nRigaFineTitolo2.ToString().Trim() ?? "";
            }
            catch
            { }

            // stampa totali macro categorie
            if (lMacroCategorieAbilitate)
            {
                // Macro totals start at row 7, right below header rows 5–6, with one row per macro
                // category in the dictionary's enumeration order. exWS3 shows net values and exWS4
                // gross values.
                int nRigaTotalemacro = 6;

                foreach (KeyValuePair<string, System.Collections.Generic.Dictionary<string, decimal>> keyvalues in oDictTotMacroCat)
                {
                    nRigaTotalemacro++;


                    exWS3.get_Range(exWS3.Cells[nRigaTotalemacro, nCol_MIN_COL], exWS3.Cells[nRigaTotalemacro, nCol_MAX_COL]).Font.Size = 8;
                    exWS3.get_Range(exWS3.Cells[nRigaTotalemacro, nCol_MIN_COL], exWS3.Cells[nRigaTotalemacro, nCol_MAX_COL]).Font.Name = "Arial";
                    exWS3.get_Range(exWS3.Cells[nRigaTotalemacro, nCol_MIN_COL], exWS3.Cells[nRigaTotalemacro, nCol_MAX_COL]).Font.Bold = true;
                    exWS3.get_Range(exWS3.Cells[nRigaTotalemacro, nCol_MIN_COL], exWS3.Cells[nRigaTotalemacro, nCol_MAX_COL]).WrapText = false;
                    exWS3.get_Range(exWS3.Cells[nRigaTotalemacro, nCol_DESCRIZ], exWS3.Cells[nRigaTotalemacro, nCol_DESCRIZ + 3]).Merge(misValue);
                    exWS3.get_Range(exWS3.Cells[nRigaTotalemacro, nCol_MIN_COL], exWS3.Cells[nRigaTotalemacro, nCol_MAX_COL]).VerticalAlignment = Excel.XlVAlign.xlVAlignDistributed;
                    exWS3.get_Range(exWS3.Cells[nRigaTotalemacro, nCol_DESCRIZ], exWS3.Cells[nRigaTotalemacro, nCol_DESCRIZ + 3]).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight;
                    exWS3.get_Range(exWS3.Cells[nRigaTotalemacro, nCol_UNITADM], exWS3.Cells[nRigaTotalemacro, nCol_UNITADM]).HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter;
                    exWS3.get_Range(exWS3.Cells[nRigaTotalemacro, nCol_QTA_INI], exWS3.Cells[nRigaTotalemacro, nCol_MAX_COL]).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight;
                    exWS3.get_Range(exWS3.Cells[nRigaTotalemacro, nCol_UNITADM], exWS3.Cells[nRigaTotalemacro, nCol_MAX_COL]).Cells.NumberFormat = cCurrencyFormat;
                    exWS3.get_Range(exWS3.Cells[nRigaTotalemacro, nCol_CODICEA], exWS3.Cells[nRigaTotalemacro, nCol_CODICEA]).HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft;
                    exWS3.get_Range(exWS3.Cells[nRigaTotalemacro, nCol_DESCRIZ], exWS3.Cells[nRigaTotalemacro, nCol_DESCRIZ]).HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft;

                    // The macro name fills both the code and the description cells, both
                    // left-aligned.
                    exWS3.Cells[nRigaTotalemacro, nCol_CODICEA] = keyvalues.Key;
                    exWS3.Cells[nRigaTotalemacro, nCol_DESCRIZ] = keyvalues.Key;
                    exWS3.Cells[nRigaTotalemacro, nCol_QTA_INI] = Math.Round(keyvalues.Value["costo_netto_iniziale"], 2);

                    exWS3.Cells[nRigaTotalemacro, nCol_QTA_ENT] = Math.Round(keyvalues.Value["costo_netto_entrato"], 2);
                    exWS3.Cells[nRigaTotalemacro, nCol_QTA_AUT] = Math.Round(keyvalues.Value["costo_netto_entrato_auto"], 2);
                    exWS3.Cells[nRigaTotalemacro, nCol_QTA_RES] = Math.Round(keyvalues.Value["costo_netto_entrato_resi"], 2);
                    exWS3.Cells[nRigaTotalemacro, nCol_QTA_VEN] = Math.Round(keyvalues.Value["costo_netto_consumato"], 2);
                    exWS3.Cells[nRigaTotalemacro, nCol_QTA_DAN] = Math.Round(keyvalues.Value["costo_netto_deperito"], 2);
                    exWS3.Cells[nRigaTotalemacro, nCol_QTA_TRA] = Math.Round(keyvalues.Value["costo_netto_trasferito"], 2);
                    exWS3.Cells[nRigaTotalemacro, nCol_QTA_USC] = Math.Round(keyvalues.Value["costo_netto_uscito"], 2);
                    exWS3.Cells[nRigaTotalemacro, nCol_QTA_ATT] = Math.Round(keyvalues.Value["costo_netto_atteso"], 2);
                    exWS3.Cells[nRigaTotalemacro, nCol_QTA_CNT] = Math.Round(keyvalues.Value["costo_netto_contato"], 2);
                    exWS3.Cells[nRigaTotalemacro, nCol_QTA_DFV] = Math.Round(keyvalues.Value["costo_netto_diff"], 2);

                    // Net ratio for the macro category; it stays zero when the difference or the
                    // counted value is zero.
                    decimal lPerc = decimal.Parse("0");
                    if (keyvalues.Value["costo_netto_diff"] != decimal.Parse("0") && keyvalues.Value["costo_netto_contato"] != decimal.Parse("0"))
                    {
                        lPerc = keyvalues.Value["costo_netto_diff"] / keyvalues.Value["costo_netto_contato"];
                    }
                    exWS3.get_Range(exWS3.Cells[nRigaTotalemacro, nCol_QTA_DFP], exWS3.Cells[nRigaTotalemacro, nCol_QTA_DFP]).Cells.NumberFormat = "% #0,00";
                    exWS3.Cells[nRigaTotalemacro, nCol_QTA_DFP] = lPerc;
                    // Each macro row gets its own thin frame rather than one frame around the
                    // whole block.
                    exWS3.get_Range(exWS3.Cells[nRigaTotalemacro, nCol_MIN_COL], exWS3.Cells[nRigaTotalemacro, nCol_QTA_DFP]).BorderAround(Excel.XlLineStyle.xlContinuous,
                         Excel.XlBorderWeight.xlThin,
                         Excel.XlColorIndex.xlColorIndexAutomatic, misValue);


                    exWS4.get_Range(exWS4.Cells[nRigaTotalemacro, nCol_MIN_COL], exWS4.Cells[nRigaTotalemacro, nCol_MAX_COL]).Font.Size = 8;
                    exWS4.get_Range(exWS4.Cells[nRigaTotalemacro, nCol_MIN_COL], exWS4.Cells[nRigaTotalemacro, nCol_MAX_COL]).Font.Name = "Arial";
                    exWS4.get_Range(exWS4.Cells[nRigaTotalemacro, nCol_MIN_COL], exWS4.Cells[nRigaTotalemacro, nCol_MAX_COL]).Font.Bold = true;
                    exWS4.get_Range(exWS4.Cells[nRigaTotalemacro, nCol_MIN_COL], exWS4.Cells[nRigaTotalemacro, nCol_MAX_COL]).WrapText = false;
                    exWS4.get_Range(exWS4.Cells[nRigaTotalemacro, nCol_DESCRIZ], exWS4.Cells[nRigaTotalemacro, nCol_DESCRIZ + 3]).Merge(misValue);
                    exWS4.get_Range(exWS4.Cells[nRigaTotalemacro, nCol_MIN_COL], exWS4.Cells[nRigaTotalemacro, nCol_MAX_COL]).VerticalAlignment = Excel.XlVAlign.xlVAlignDistributed;
                    exWS4.get_Range(exWS4.Cells[nRigaTotalemacro, nCol_DESCRIZ], exWS4.Cells[nRigaTotalemacro, nCol_DESCRIZ + 3]).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight;
                    exWS4.get_Range(exWS4.Cells[nRigaTotalemacro, nCol_UNITADM], exWS4.Cells[nRigaTotalemacro, nCol_UNITADM]).HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter;
                    exWS4.get_Range(exWS4.Cells[nRigaTotalemacro, nCol_QTA_INI], exWS4.Cells[nRigaTotalemacro, nCol_MAX_COL]).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight;
                    exWS4.get_Range(exWS4.Cells[nRigaTotalemacro, nCol_UNITADM], exWS4.Cells[nRigaTotalemacro, nCol_MAX_COL]).Cells.NumberFormat = cCurrencyFormat;
                    exWS4.get_Range(exWS4.Cells[nRigaTotalemacro, nCol_CODICEA], exWS4.Cells[nRigaTotalemacro, nCol_CODICEA]).HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft;
                    exWS4.get_Range(exWS4.Cells[nRigaTotalemacro, nCol_DESCRIZ], exWS4.Cells[nRigaTotalemacro, nCol_DESCRIZ]).HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft;

                    exWS4.Cells[nRigaTotalemacro, nCol_CODICEA] = keyvalues.Key;
                    exWS4.Cells[nRigaTotalemacro, nCol_DESCRIZ] = keyvalues.Key;
                    // The gross sheet reads the costo_lordo_* totals from the same dictionary
                    // entry.
                    exWS4.Cells[nRigaTotalemacro, nCol_QTA_INI] = Math.Round(keyvalues.Value["costo_lordo_iniziale"], 2);

                    exWS4.Cells[nRigaTotalemacro, nCol_QTA_ENT] = Math.Round(keyvalues.Value["costo_lordo_entrato"], 2);
                    exWS4.Cells[nRigaTotalemacro, nCol_QTA_AUT] = Math.Round(keyvalues.Value["costo_lordo_entrato_auto"], 2);
                    exWS4.Cells[nRigaTotalemacro, nCol_QTA_RES] = Math.Round(keyvalues.Value["costo_lordo_entrato_resi"], 2);
                    exWS4.Cells[nRigaTotalemacro, nCol_QTA_VEN] = Math.Round(keyvalues.Value["costo_lordo_consumato"], 2);
                    exWS4.Cells[nRigaTotalemacro, nCol_QTA_DAN] = Math.Round(keyvalues.Value["costo_lordo_deperito"], 2);
                    exWS4.Cells[nRigaTotalemacro, nCol_QTA_TRA] = Math.Round(keyvalues.Value["costo_lordo_trasferito"], 2);
                    exWS4.Cells[nRigaTotalemacro, nCol_QTA_USC] = Math.Round(keyvalues.Value["costo_lordo_uscito"], 2);
                    exWS4.Cells[nRigaTotalemacro, nCol_QTA_ATT] = Math.Round(keyvalues.Value["costo_lordo_atteso"], 2);
                    exWS4.Cells[nRigaTotalemacro, nCol_QTA_CNT] = Math.Round(keyvalues.Value["costo_lordo_contato"], 2);
                    exWS4.Cells[nRigaTotalemacro, nCol_QTA_DFV] = Math.Round(keyvalues.Value["costo_lordo_diff"], 2);

                    // Gross ratio: the gross difference over the gross counted value, with the
                    // same zero guard.
                    lPerc = decimal.Parse("0");
                    if (keyvalues.Value["costo_lordo_diff"] != decimal.Parse("0") && keyvalues.Value["costo_lordo_contato"] != decimal.Parse("0"))
                    {
                        lPerc = keyvalues.Value["costo_lordo_diff"] / keyvalues.Value["costo_lordo_contato"];
                    }
                    exWS4.get_Range(exWS4.Cells[nRigaTotalemacro, nCol_QTA_DFP], exWS4.Cells[nRigaTotalemacro, nCol_QTA_DFP]).Cells.NumberFormat = "% #0,00";
                    exWS4.Cells[nRigaTotalemacro, nCol_QTA_DFP] = lPerc;
                    exWS4.get_Range(exWS4.Cells[nRigaTotalemacro, nCol_MIN_COL], exWS4.Cells[nRigaTotalemacro, nCol_QTA_DFP]).BorderAround(Excel.XlLineStyle.xlContinuous,
                         Excel.XlBorderWeight.xlThin,
                         Excel.XlColorIndex.xlColorIndexAutomatic, misValue);
                }
            }

            oWaitMessage.Message = "Visualizzazione e Stampa. Avvia anteprima di stampa...";
            System.Windows.Forms.Application.DoEvents();

            // Locks the combined sheet from row 1 to ten rows below its last row and protects it
            // with a document-specific password. Drawing objects, contents and scenarios are
            // protected and every Allow option is off. Locking only has an effect once protection
            // is on, and only exWS is protected.
            exWS.get_Range(exWS.Cells[1, 1], exWS.Cells[nRiga + 10, nCol_MAX_COL]).Locked = true;
            exWS.Protect("INVENTARIO" + nIdDoc.ToString().Trim(), true, true, true, false, false, false, false, false, false, false, false, false, false, false, false);

            // Saves to cResult in the legacy .xls (xlWorkbookNormal) format with exclusive access.
            // With alerts off, an existing file at that path is replaced without asking. A failure
            // to save jumps to the catch block.
            exWB.SaveAs(cResult, Excel.XlFileFormat.xlWorkbookNormal, misValue,
                misValue, misValue, misValue, Excel.XlSaveAsAccessMode.xlExclusive,
                misValue, misValue, misValue, misValue, misValue);

            ((Excel.Worksheet)exApp.Workbooks[1].Sheets[1]).Select(misValue);
            // The wait window is hidden so it does not cover the print dialog. It is shown again
            // after Excel is released.
            oWaitMessage.Hide();
            System.Windows.Forms.Application.DoEvents();
            // The WinForms PrintDialog only collects a printer choice; Excel does the printing
            // itself.
            System.Windows.Forms.PrintDialog printDialog1 = new System.Windows.Forms.PrintDialog();

            if (printDialog1.ShowDialog() == System.Windows.Forms.DialogResult.OK)
            {
                // Excel is made visible and sent through the minimized and maximized states, which
                // brings its window to the front for the print preview.
                exApp.ScreenUpdating = true;
                exApp.Visible = true;
                exApp.WindowState = Excel.XlWindowState.xlMinimized;
                exApp.WindowState = Excel.XlWindowState.xlMaximized;

                // PrintOut handles pages 1 to 100 of exWS, one copy, with Preview set to true, so
                // Excel's preview opens first. When the printer name is empty, Excel's current
                // printer is used. Only the combined sheet is printed; the other sheets stay in
                // the saved file.
                if (printDialog1.PrinterSettings.PrinterName.Trim() != "")
                {
                    exWS.PrintOut(1, 100, 1, true, printDialog1.PrinterSettings.PrinterName, false, misValue, misValue);
                }
                else
                {
                    exWS.PrintOut(1, 100, 1, true, misValue, false, misValue, misValue);
                }
                exApp.Visible = false;
            }
            else
            {
                // On cancel, Excel is shown and hidden again without printing; the workbook file
                // has already been saved.
                exApp.ScreenUpdating = true;
                exApp.Visible = true;
                exApp.WindowState = Excel.XlWindowState.xlMinimized;
                exApp.WindowState = Excel.XlWindowState.xlMaximized;
                exApp.Visible = false;
            }

            // Collecting and waiting for finalizers, both before and after closing, lets the
            // runtime wrappers of the COM objects be finalized so the Excel process can exit.
            GC.Collect();
            GC.WaitForPendingFinalizers();

            // Close(true) writes any change made since SaveAs back to the same file before Excel
            // quits.
            exWB.Close(true, misValue, misValue);
            exApp.Quit();

            // The sheet, the workbook and the application are passed to
            // clsExcelStandard.releaseObject in child-to-parent order.
            clsExcelStandard.releaseObject(exWS);
            clsExcelStandard.releaseObject(exWB);
            clsExcelStandard.releaseObject(exApp);

            GC.Collect();
            GC.WaitForPendingFinalizers();

            // Shows the wait window again just before it is closed and disposed after the
            // try/catch.
            oWaitMessage.Show();
        }
        catch (Exception ex)
        {
            // Any failure while building, saving or printing shows the full exception text. The
            // workbook is then closed without saving and Excel is told to quit.
            System.Windows.Forms.MessageBox.Show("Errore nella stampa dell'inventario\r\n" + ex.ToString(), "Errore");

            // Errors during this cleanup are swallowed so that the wait window is still closed
            // below.
            try
            {
                if (exWB != null)
                {
                    exWB.Close(false, misValue, misValue);
                    clsExcelStandard.releaseObject(exWB);
                }
                if (exApp != null)
                {
                    exApp.Quit();
                    clsExcelStandard.releaseObject(exApp);
                }
                GC.Collect();
                GC.WaitForPendingFinalizers();
            }
            catch
            { }
        }

        // Runs on both paths: the wait window is closed and disposed, then DoEvents lets the UI
        // process the close.
        oWaitMessage.Close();
        oWaitMessage.Dispose();
        System.Windows.Forms.Application.DoEvents();
    }
}
