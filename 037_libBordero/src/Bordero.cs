/*
 * Turns bordero DataSets into landscape A4 PDF documents built with iTextSharp.
 * MultiBorderoDataSet splits one DataSet into filtered copies: one per combination of rows from
 * the named filter tables, optionally split again by day. MultiBorderoStream renders each
 * non-empty copy through GetBorderoPdfStream, and the bytes, Base64 and file methods wrap that
 * same renderer. GetBorderoPdfStream groups the data rows by CHIAVE_BORDERO. It then runs two
 * passes: the first only measures and counts pages, and the second draws every table at absolute
 * coordinates. Pass two reads the page counts that pass one stored on each group, so the two
 * passes must run in that order on the same group objects. Header builders such as GetHeaderPage
 * and GetHeaderTitolareOrganizzatore return fixed-width tables, and their heights drive the whole
 * layout.
 */
using iTextSharp.text;
using iTextSharp.text.pdf;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Xml.Serialization;
using Priradex.Data;
using libPrintDocuments;
using Color = System.Drawing.Color;
using Font = iTextSharp.text.Font;
using Point = System.Drawing.Point;

namespace libBordero
{
    public partial class Bordero
    {
        #region Bordero
        /// <summary>
        /// Splits one bordero DataSet into filtered copies, each wrapped in a clsInfoDataSet that
        /// also records a description of every filter applied to it. FilterTable is a
        /// comma-separated list of table names, and every row of each named table acts as one
        /// filter. Successive tables multiply the copies, and BORDERO_FILT_GIORNI is always applied
        /// last, splitting each copy once more by day. When the named tables yield no copy at all,
        /// the split is by day alone on the original data, which then needs the BORDERO_FILT_GIORNI
        /// table to be present.
        /// </summary>
        public static List<clsInfoDataSet> MultiBorderoDataSet(string FilterTable, DataSet DataSetBorderoOriginal)
        {
            // _lst is the returned list. _lstFilter holds the copies built so far by the non-day
            // filters and is replaced after each table.
            var _lst = new List<clsInfoDataSet>();

            //--
            clsFilterBordero clsFilterBordero = null;
            // The day table is kept out of the cross product below, so it is applied only after
            // all the other filters, whatever its position in FilterTable.
            string cFiltroGiorno = "BORDERO_FILT_GIORNI";
            var _lstFilter = new List<clsInfoDataSet>();
            //--

            if (FilterTable != null && !string.IsNullOrEmpty(FilterTable) && FilterTable.Trim() != "")
            {
                // After a comma is appended, Split yields the name plus an empty string, and the
                // blank test in the loop discards the empty entry.
                if (!FilterTable.Contains(","))
                { FilterTable += ","; }

                // Stays true until the first usable table is processed. That table filters the
                // original DataSet, and every later table filters the copies already made.
                bool cCicloPrimaVolta = true;

                foreach (string cFilterTable in FilterTable.Split(','))
                {
                    // A name is looked up exactly as written, without trimming, so a name with
                    // surrounding spaces passes the blank test but matches only a table with those
                    // spaces. Names that match no table in the DataSet are ignored.
                    if (cFilterTable.Trim() != "" && DataSetBorderoOriginal.Tables.Contains(cFilterTable) && cFilterTable != cFiltroGiorno)
                    {
                        #region FILTRO
                        if (cCicloPrimaVolta)
                        {
                            cCicloPrimaVolta = false; //INIZIALIZZO DATASET

                            // For each row, the whole original DataSet is copied and
                            // FilterDatiBordero is applied to the copy with that row as its only
                            // filter, so the original is never modified.
                            foreach (DataRow drTable in DataSetBorderoOriginal.Tables[cFilterTable].Rows)
                            {
                                var row = drTable.ItemArray;
                                clsFilterBordero = new clsFilterBordero(cFilterTable, drTable.ItemArray);

                                //CREO NUOVO DATASET
                                var _dsNew = DataSetBorderoOriginal.Copy();
                                FilterDatiBordero(ref _dsNew, new List<clsFilterBordero>() { clsFilterBordero });

                                //--
                                clsInfoDataSet _clsInfoDataSet = new clsInfoDataSet(_dsNew);
                                // InfoFiltri is keyed by the filter kind, and its value is the
                                // description GetDescrizioneFiltro builds from the row.
                                _clsInfoDataSet.InfoFiltri.Add(clsFilterBordero.TipoFiltro, clsInfoDataSet.GetDescrizioneFiltro(clsFilterBordero.TipoFiltro, drTable));
                                _lstFilter.Add(_clsInfoDataSet);
                                //--
                            }
                        }
                        else //GIA INSERITO PRIMA TABELLA; IDENTIFICO DATASET DA CLONARE
                        {
                            // Cross-product step: each copy made so far is split again by the rows
                            // of this table. Example: table A with 2 rows gives 2 copies; if table
                            // B then has 3 rows in the first copy and 1 in the second, the list
                            // becomes 4 copies.
                            List<clsInfoDataSet> lstClone = new List<clsInfoDataSet>();
                            foreach (clsInfoDataSet drClone in _lstFilter)
                            {
                                // Rows are read from the copy rather than the original, so how
                                // many new copies appear depends on what that copy still holds in
                                // this table.
                                foreach (DataRow drTable in drClone.Dataset.Tables[cFilterTable].Rows)
                                {
                                    var row = drTable.ItemArray;
                                    clsFilterBordero = new clsFilterBordero(cFilterTable, drTable.ItemArray);

                                    //CREO NUOVO DATASET
                                    var _dsNew = drClone.Dataset.Copy();
                                    FilterDatiBordero(ref _dsNew, new List<clsFilterBordero>() { clsFilterBordero });

                                    //--
                                    clsInfoDataSet _clsInfoDataSet = new clsInfoDataSet(_dsNew);

                                    // Each new copy inherits its parent's filter descriptions
                                    // before adding its own, so InfoFiltri lists every filter
                                    // along its path.
                                    foreach (var info in drClone.InfoFiltri)
                                    { _clsInfoDataSet.InfoFiltri.Add(info.Key, info.Value); }
                                    _clsInfoDataSet.InfoFiltri.Add(clsFilterBordero.TipoFiltro, clsInfoDataSet.GetDescrizioneFiltro(clsFilterBordero.TipoFiltro, drTable)); ;

                                    lstClone.Add(_clsInfoDataSet);
                                    //--
                                }
                            }
                            // The parent copies are dropped here. A parent whose table has no rows
                            // produces no child, so it disappears from the result.
                            _lstFilter = new List<clsInfoDataSet>(lstClone);
                        }
                        #endregion
                    }
                }

                if (_lstFilter.Count > 0)
                {
                    // The day split runs when BORDERO_FILT_GIORNI appears anywhere in the raw
                    // FilterTable string. Each filtered copy then reads its own day table, so the
                    // days depend on that copy's contents.
                    if (FilterTable.Contains("BORDERO_FILT_GIORNI"))
                    {
                        foreach (clsInfoDataSet DsCloneFilter in _lstFilter)
                        {
                            foreach (DataRow drTable in DsCloneFilter.Dataset.Tables[cFiltroGiorno].Rows)
                            {
                                var row = drTable.ItemArray;
                                clsFilterBordero = new clsFilterBordero(cFiltroGiorno, drTable.ItemArray);

                                //CREO NUOVO DATASET
                                var _dsNew = DsCloneFilter.Dataset.Copy();
                                FilterDatiBordero(ref _dsNew, new List<clsFilterBordero>() { clsFilterBordero });

                                //--
                                clsInfoDataSet _clsInfoDataSet = new clsInfoDataSet(_dsNew, (DateTime)drTable["GIORNO_COMPETENZA"]);

                                foreach (var info in DsCloneFilter.InfoFiltri)
                                { _clsInfoDataSet.InfoFiltri.Add(info.Key, info.Value); }
                                _clsInfoDataSet.InfoFiltri.Add(clsFilterBordero.TipoFiltro, clsInfoDataSet.GetDescrizioneFiltro(clsFilterBordero.TipoFiltro, drTable));

                                _lst.Add(_clsInfoDataSet);
                            }
                        }
                    }
                    else
                    {
                        // Without the day filter, the cross-product copies are returned unchanged.
                        foreach (clsInfoDataSet DsCloneFilter in _lstFilter)
                        { _lst.Add(DsCloneFilter); }

                    }
                }
            }

            // Reached when FilterTable is blank, names no usable table, or its tables produced no
            // copies. Each day row then filters a fresh copy of the original DataSet.
            if (_lstFilter.Count == 0) //MONO GIORNI
            {
                foreach (DataRow drTable in DataSetBorderoOriginal.Tables[cFiltroGiorno].Rows)
                {
                    var row = drTable.ItemArray;
                    clsFilterBordero = new clsFilterBordero(cFiltroGiorno, drTable.ItemArray);

                    //CREO NUOVO DATASET
                    var _dsNew = DataSetBorderoOriginal.Copy();
                    FilterDatiBordero(ref _dsNew, new List<clsFilterBordero>() { clsFilterBordero });

                    //--
                    clsInfoDataSet _clsInfoDataSet = new clsInfoDataSet(_dsNew, (DateTime)drTable["GIORNO_COMPETENZA"]);
                    _clsInfoDataSet.InfoFiltri.Add(clsFilterBordero.TipoFiltro, clsInfoDataSet.GetDescrizioneFiltro(clsFilterBordero.TipoFiltro, drTable));
                    _lst.Add(_clsInfoDataSet);
                    //--
                }
            }

            // The list can be empty, for example when every filter table or the day table has no
            // rows.
            return _lst;
        }

        /// <summary>
        /// Produces one PDF per filtered dataset. FilterTable must not be null, because it is
        /// trimmed before any check. A blank value yields a single PDF of the whole dataset,
        /// labelled with the requested period. A sheet that fails to render keeps a null StreamPdf.
        /// </summary>
        public static List<clsInfoDataSet> MultiBorderoStream(string FilterTable, DateTime dDataOraInizio, DateTime dDataOraFine,DataSet DataSetBorderoOriginal, string FontPath)
        {
            List<clsInfoDataSet> _lstB = new List<clsInfoDataSet>();

            if(FilterTable.Trim() == "") //NO FILTRI
            {
                // In the unfiltered branch the original DataSet is wrapped as it is, with no copy
                // and no FilterDatiBordero call.
                clsInfoDataSet cloneInfoDs0 = new clsInfoDataSet(DataSetBorderoOriginal);
                // The filter descriptions are replaced, so PERIODO is the only entry.
                cloneInfoDs0.InfoFiltri = new Dictionary<string, string>();
                // ToLongDateString follows the current culture, so the wording of the period label
                // depends on the thread's culture settings.
                cloneInfoDs0.InfoFiltri.Add("PERIODO", string.Format("Dal {0} - Al {1}", dDataOraInizio.ToLongDateString(), dDataOraFine.ToLongDateString()));
                try { cloneInfoDs0.StreamPdf = GetBorderoPdfStream(cloneInfoDs0.Dataset, FontPath); }
                catch { }
                _lstB.Add(cloneInfoDs0);
            }
            else
            {
                // In the filtered branch, MultiBorderoDataSet builds the copies and each copy is
                // rendered separately.
                var _lstCloneInfoDs = MultiBorderoDataSet(FilterTable, DataSetBorderoOriginal);

                foreach (var cloneInfoDs in _lstCloneInfoDs)
                {
                    // Copies whose BORDERO_DATI table is missing or empty are dropped without
                    // rendering. The result can therefore hold fewer entries than
                    // MultiBorderoDataSet returned, or none at all.
                    if (cloneInfoDs.Dataset.Tables.Contains("BORDERO_DATI") && cloneInfoDs.Dataset.Tables["BORDERO_DATI"].Rows != null && cloneInfoDs.Dataset.Tables["BORDERO_DATI"].Rows.Count > 0)
                    {
                        // An exception in one copy does not stop the others, and the failed copy
                        // still goes into the list.
                        try { cloneInfoDs.StreamPdf = GetBorderoPdfStream(cloneInfoDs.Dataset, FontPath); }
                        catch { }
                        _lstB.Add(cloneInfoDs);
                    }
                }
            }
            // The order follows MultiBorderoDataSet's order, minus the dropped empty copies.
            return _lstB;
        }

        /// <summary>
        /// MemoryStream.ToArray copies every byte of the rendered PDF, whatever the stream's
        /// current position. Rendering exceptions reach the caller.
        /// </summary>
        public static byte[] GetBorderoPdfBytes(DataSet oDataSet, string cFontPath)
        {
            return GetBorderoPdfStream(oDataSet, cFontPath).ToArray();
        }

        /// <summary>
        /// Base64 encoding of the bytes from GetBorderoPdfBytes, so the whole PDF is held in memory
        /// twice while it is converted.
        /// </summary>
        public static string GetBorderoPdfStringBase64(DataSet oDataSet, string cFontPath)
        {
            return Convert.ToBase64String(GetBorderoPdfBytes(oDataSet, cFontPath));
        }

        public static FileInfo GetBorderoPdfFileInfo(DataSet oDataSet, string cFontPath, string FileName)
        {
            var oBytes = GetBorderoPdfBytes(oDataSet, cFontPath);
            // File.WriteAllBytes creates or overwrites FileName. Rendering finishes in memory
            // first, so if rendering fails, an existing file is left as it was.
            File.WriteAllBytes(FileName, oBytes);
            return new FileInfo(FileName);
        }

        /// <summary>
        /// Renders the sheet. BORDERO_DATI rows are grouped by summary key, and each group becomes
        /// its own run of pages. Pages are laid out in two passes: the first only counts pages so
        /// the "Pagina x di y" header knows the total, and the second draws them. Any exception
        /// is passed on to the caller.
        /// </summary>
        public static MemoryStream GetBorderoPdfStream(DataSet oDataSet, string cFontPath)
        {
            MemoryStream _Stream = null;
            DataTable dtBordero = null;
            DataTable dtQuoteBordero = null;

            try
            {
                // Both BORDERO_DATI and BORDERO_QUOTE must exist, because the schemas of both are
                // copied for every group below.
                dtBordero = oDataSet.Tables["BORDERO_DATI"];
                dtQuoteBordero = oDataSet.Tables["BORDERO_QUOTE"];

                // Grouping key columns. A row's key is the concatenation of their values in this
                // order, with no separator between them.
                string[] _keyTable = new string[] { "CHIAVE_BORDERO" };

                // One clsItemBordero per distinct key, in the order each key first appears in
                // BORDERO_DATI. Each group becomes its own run of pages.
                List<clsItemBordero> _items = new List<clsItemBordero>();

                //--
                DataTable _dtBordero = null;
                DataTable _dtQuoteBordero = null;

                foreach (DataRow row in dtBordero.Rows)
                {
                    string _chiave = "";
                    foreach (string _keyName in _keyTable) { _chiave += row[_keyName].ToString(); }

                    clsItemBordero _existingItem = null;
                    // Linear search over the groups found so far, so the grouping cost grows with
                    // the number of rows times the number of groups.
                    foreach (clsItemBordero _item in _items)
                    {
                        if (_item.Chiave == _chiave)
                        {
                            _existingItem = _item;
                            break;
                        }
                    }

                    if (_existingItem == null) //CREO ITEM
                    {
                        // A new group gets empty tables that copy only column names and types from
                        // the source tables, which lets rows be added through ItemArray.
                        _dtBordero = new DataTable();
                        foreach (DataColumn _dc in dtBordero.Columns)
                        {
                            DataColumn _tmpDc = new DataColumn(_dc.ColumnName, _dc.DataType);
                            _dtBordero.Columns.Add(_tmpDc);
                        }

                        _dtQuoteBordero = new DataTable();
                        foreach (DataColumn _dc in dtQuoteBordero.Columns)
                        {
                            DataColumn _tmpDc = new DataColumn(_dc.ColumnName, _dc.DataType);
                            _dtQuoteBordero.Columns.Add(_tmpDc);
                        }

                        _items.Add(new clsItemBordero(_dtBordero, _dtQuoteBordero, _chiave));
                        // The first row goes into the table just handed to the new item. Later
                        // rows with the same key go in through that item's Dati.
                        _dtBordero.Rows.Add(row.ItemArray);
                    }
                    else //AGGIUNGO RIGHE
                    {
                        _existingItem.Dati.Rows.Add(row.ItemArray);
                    }
                }

                foreach (var _item in _items)
                {
                    // The whole quote table is scanned once for every group. Quote rows whose key
                    // matches no BORDERO_DATI group belong to no group and are never drawn.
                    foreach (DataRow row in dtQuoteBordero.Rows)
                    {
                        string _chiave = "";
                        foreach (string _keyName in _keyTable) { _chiave += row[_keyName].ToString(); }

                        if (_chiave == _item.Chiave)
                        {
                            _item.Quote.Rows.Add(row.ItemArray);
                        }
                    }
                }

                //--------------

                float MarginLeft = 10f;
                // Margins are in points. Because every table is placed at absolute coordinates,
                // MarginTop and MarginBottom are also subtracted by hand when the body height is
                // computed.
                float MarginRight = 10f;
                float MarginTop = 5f;
                float MarginBottom = 10f;

                clsPdfDocument _pdf = new clsPdfDocument(cFontPath);
                // A4 rotated to landscape is 842 by 595 points, so the page height used for layout
                // below is 595.
                _pdf.DocPdf.SetPageSize(PageSize.A4.Rotate());
                _pdf.DocPdf.SetMargins(MarginLeft, MarginRight, MarginTop, MarginBottom);
                // Opening the document creates the first page, and the first group draws on it
                // without calling NewPage.
                _pdf.DocPdf.Open();

                //--------------
                int nCurPage = 0;
                // nMaxPage is the page count of the whole PDF. Pass one totals it, so every
                // "Pagina x di y" header drawn in pass two already shows the final figure.
                int nMaxPage = 0;

                //CALCOLO NUMERO PAGINE TOTALE
                int nPageOrder = 0;
                // Pass one: each group starts with one page, and each overflow of the body area
                // adds one page both to the group's NumeroPagine and to nMaxPage.
                foreach (var _item in _items)
                {
                    nMaxPage++;
                    DataTable oRowsBordero = _item.Dati;
                    DataTable oRowsQuoteBordero = _item.Quote;

                    float fPrintableArea = GetHeightPrintArea(_pdf);
                    // Layout is measured from the full page height, and the margins are subtracted
                    // in the body height below.
                    fPrintableArea = _pdf.DocPdf.PageSize.Height;

                    // These tables are built here only for their heights; nothing from pass one is
                    // drawn on the page.
                    PdfPTable oHeaderPage = GetHeaderPage(_pdf, nCurPage, nMaxPage);
                    PdfPTable oTableHeaderTitolareOrganizzatore = GetHeaderTitolareOrganizzatore(oRowsBordero, _pdf);
                    PdfPTable oTableHeaderSistemaSalaTipoEvento = GetHeaderSistemaSalaTipoEvento(oRowsBordero, _pdf);
                    PdfPTable oTableHeaderComuneProvinciaFilm = GetHeaderComuneProvinciaFilm(oRowsBordero, _pdf);
                    PdfPTable oTableHeaderTitoloOrariEventi = GetHeaderTitoloOrariEventi(oRowsBordero, _pdf);
                    PdfPTable oTableHeaderBody = GetHeaderBody(oRowsBordero, _pdf);
                    PdfPTable oTableQuadroC = GetQuadroC(oRowsBordero, _pdf);
                    PdfPTable oTableQuadroD = GetQuadroD(oRowsQuoteBordero, _pdf);
                    PdfPTable oTableFooterBody = GetFooterBody(oRowsBordero, _pdf);
                    PdfPTable oTableFooterBaseDEM = GetFooterBaseDEM(oRowsBordero, _pdf);
                    PdfPTable oTableFooterDEMNetto = GetFooterDEMNettissimo(oRowsBordero, _pdf, _item);
                    PdfPTable oTableFooterPageBordero = GetFooterPageBordero(oRowsBordero, _pdf, nPageOrder, _item.NumeroPagine);

                    // Combined height of the five header bands above the body header.
                    float fHeightAfter = oHeaderPage.TotalHeight + oTableHeaderTitolareOrganizzatore.TotalHeight + oTableHeaderSistemaSalaTipoEvento.TotalHeight +
                                           oTableHeaderComuneProvinciaFilm.TotalHeight + oTableHeaderTitoloOrariEventi.TotalHeight;

                    // Footer height is the body footer, plus the taller of the two DEM footers
                    // (which share one band), plus the page footer.
                    float fHeightFoter = oTableFooterBody.TotalHeight + Math.Max(oTableFooterBaseDEM.TotalHeight, oTableFooterDEMNetto.TotalHeight) +
                                           oTableFooterPageBordero.TotalHeight;


                    // Height left for data rows on each page. Example: page height 595, headers
                    // 80, body header 20 and footers 60, with margins 5 and 10, leave 595 - 80 -
                    // 20 - 60 - 5 - 10 = 420 points.
                    float fHeightBody = fPrintableArea - fHeightAfter - oTableHeaderBody.TotalHeight - fHeightFoter - MarginTop - MarginBottom;

                    float fHeighTotal = 0;
                    int nSeqRow = 0;
                    // bSumIVA is true only for rows whose TITOLO_IVA_PREASSOLTA is exactly "N".
                    // Any other value, including empty, counts as the other kind.
                    bool bSumIVA = (oRowsBordero.Rows.Count > 0 && oRowsBordero.Rows[0]["TITOLO_IVA_PREASSOLTA"].ToString() == "N");

                    // Pass one adds rows to a real body table so that GetRowHeight reports the
                    // height each row takes at the table's width.
                    PdfPTable oTableBordero = GetTabBody(oRowsBordero, _pdf, fHeightBody);

                    foreach (DataRow row in oRowsBordero.Rows)
                    {
                        bSumIVA = (oRowsBordero.Rows[nSeqRow]["TITOLO_IVA_PREASSOLTA"].ToString() == "N");

                        float fHeightCurrRow = 0;

                        AddBody(row, _pdf, oTableBordero);

                        // GetRowHeight on the last row gives the height just added. Subtotal
                        // heights are added to it, so a row and its subtotal are tested against
                        // the page as one block.
                        fHeightCurrRow = oTableBordero.GetRowHeight(oTableBordero.Rows.Count - 1);

                        // Subtotal rows appear only when the group has both kinds of rows. An
                        // AddBodyIvaDaAssolvere row follows each "N" row whose next row is not
                        // "N". An AddBodyIvaPreAssolta row follows the final row when it is not
                        // "N". Example: flags N, N, S give one subtotal after the second row and
                        // another after the third.
                        if (_item.TotIVADaAssolvere > 0 && _item.TotIVAPreAssolta > 0)
                        {
                            if (bSumIVA && nSeqRow < oRowsBordero.Rows.Count - 1)
                            {
                                if (oRowsBordero.Rows[nSeqRow + 1]["TITOLO_IVA_PREASSOLTA"].ToString() != "N")
                                {
                                    AddBodyIvaDaAssolvere(row, _pdf, oTableBordero);
                                    fHeightCurrRow += oTableBordero.GetRowHeight(oTableBordero.Rows.Count - 1);
                                }
                            }
                            else if (bSumIVA == false && nSeqRow == oRowsBordero.Rows.Count - 1)
                            {
                                AddBodyIvaPreAssolta(row, _pdf, oTableBordero);
                                fHeightCurrRow += oTableBordero.GetRowHeight(oTableBordero.Rows.Count - 1);
                            }
                        }

                        // On overflow, the row and its subtotal begin a new page, and the running
                        // total restarts from that block's height.
                        if ((fHeighTotal + fHeightCurrRow) > fHeightBody)
                        {
                            // NumeroPagine stays on the group object, and pass two reads it to
                            // choose filled or empty quadri and to label the page footer.
                            _item.NumeroPagine++;
                            nMaxPage++;
                            oTableBordero = GetTabBody(oRowsBordero, _pdf, fHeightBody);
                            fHeighTotal = 0;
                        }

                        fHeighTotal += fHeightCurrRow;
                        nSeqRow++;
                    }
                }


                //SECONDA: crezione bordero
                bool bFirstPage = true;
                // Pass two: nCurPage numbers pages across the whole PDF, and nPageOrder numbers
                // them within the current group starting at 1.
                nCurPage = 1;
                foreach (var _item in _items)
                {
                    DataTable oRowsBordero = _item.Dati;
                    DataTable oRowsQuoteBordero = _item.Quote;

                    nPageOrder = 1;

                    // Every group after the first starts on a fresh page, while the first group
                    // uses the page that Open created.
                    if (!bFirstPage)
                    {
                        nCurPage++;
                        _pdf.DocPdf.NewPage();
                    }

                    bFirstPage = false;

                    float yPos = GetHeightPrintArea(_pdf) + MarginTop + MarginBottom;
                    // PDF coordinates rise from the bottom edge, so drawing starts at the full
                    // page height and works downward.
                    yPos = _pdf.DocPdf.PageSize.Height;

                    PdfPTable oHeaderPage = GetHeaderPage(_pdf, nCurPage, nMaxPage);
                    PdfPTable oTableHeaderTitolareOrganizzatore = GetHeaderTitolareOrganizzatore(oRowsBordero, _pdf);
                    PdfPTable oTableHeaderSistemaSalaTipoEvento = GetHeaderSistemaSalaTipoEvento(oRowsBordero, _pdf);
                    PdfPTable oTableHeaderComuneProvinciaFilm = GetHeaderComuneProvinciaFilm(oRowsBordero, _pdf);
                    PdfPTable oTableHeaderTitoloOrariEventi = GetHeaderTitoloOrariEventi(oRowsBordero, _pdf);
                    PdfPTable oTableHeaderBody = GetHeaderBody(oRowsBordero, _pdf);
                    PdfPTable oTableQuadroC = GetQuadroC(oRowsBordero, _pdf);
                    PdfPTable oTableQuadroD = GetQuadroD(oRowsQuoteBordero, _pdf);
                    // GetFooterQuadroD writes its total into the group's TotaleQuadroD before
                    // GetFooterDEMNettissimo receives the same group object.
                    PdfPTable oTotaliQuadroD = GetFooterQuadroD(oRowsQuoteBordero, _pdf, out _item.TotaleQuadroD);
                    PdfPTable oTableFooterBody = GetFooterBody(oRowsBordero, _pdf);
                    PdfPTable oTableFooterBaseDEM = GetFooterBaseDEM(oRowsBordero, _pdf);
                    PdfPTable oTableFooterDEMNetto = GetFooterDEMNettissimo(oRowsBordero, _pdf, _item);
                    PdfPTable oTableFooterPageBordero = GetFooterPageBordero(oRowsBordero, _pdf, nPageOrder, _item.NumeroPagine);

                    float fHeightAfter = oHeaderPage.TotalHeight + oTableHeaderTitolareOrganizzatore.TotalHeight + oTableHeaderSistemaSalaTipoEvento.TotalHeight +
                                           oTableHeaderComuneProvinciaFilm.TotalHeight + oTableHeaderTitoloOrariEventi.TotalHeight;

                    float fHeightFoter = oTableFooterBody.TotalHeight + Math.Max(oTableFooterBaseDEM.TotalHeight,
                                           oTableFooterDEMNetto.TotalHeight) +
                                           oTableFooterPageBordero.TotalHeight;

                    float fHeightBody = yPos - fHeightAfter - oTableHeaderBody.TotalHeight - fHeightFoter - MarginTop - MarginBottom;

                    //HOLD GENERALE
                    float fHoldY = MarginTop;

                    // fHoldY is the distance from the top edge to the next band. WriteSelectedRows
                    // places a table's top-left corner at the given point, and fHoldY then grows
                    // by that table's height.
                    oHeaderPage.WriteSelectedRows(0, -1, MarginLeft, yPos - fHoldY, _pdf.Writer.DirectContent);
                    fHoldY += oHeaderPage.TotalHeight;
                    oTableHeaderTitolareOrganizzatore.WriteSelectedRows(0, -1, MarginLeft, yPos - fHoldY, _pdf.Writer.DirectContent);
                    fHoldY += oTableHeaderTitolareOrganizzatore.TotalHeight;
                    oTableHeaderSistemaSalaTipoEvento.WriteSelectedRows(0, -1, MarginLeft, yPos - fHoldY, _pdf.Writer.DirectContent);
                    fHoldY += oTableHeaderSistemaSalaTipoEvento.TotalHeight;
                    oTableHeaderComuneProvinciaFilm.WriteSelectedRows(0, -1, MarginLeft, yPos - fHoldY, _pdf.Writer.DirectContent);
                    fHoldY += oTableHeaderComuneProvinciaFilm.TotalHeight;
                    oTableHeaderTitoloOrariEventi.WriteSelectedRows(0, -1, MarginLeft, yPos - fHoldY, _pdf.Writer.DirectContent);
                    fHoldY += oTableHeaderTitoloOrariEventi.TotalHeight;

                    
                    // While nPageOrder is below the group's page count, Quadro C, Quadro D and the
                    // DEM footers are built from null data. The versions built from the group's
                    // rows appear only on its last page.
                    if (_item.NumeroPagine > nPageOrder)
                    {
                        // Quadro C sits to the right of the body header, 3 points past its width,
                        // with the same top edge.
                        GetQuadroC(null, _pdf).WriteSelectedRows(0, -1, MarginLeft + oTableHeaderBody.TotalWidth + 3f, yPos - fHoldY, _pdf.Writer.DirectContent);
                    }
                    else
                    {
                        oTableQuadroC.WriteSelectedRows(0, -1, MarginLeft + oTableHeaderBody.TotalWidth + 3f, yPos - fHoldY, _pdf.Writer.DirectContent);
                    }
                    oTableHeaderBody.WriteSelectedRows(0, -1, MarginLeft, yPos - fHoldY, _pdf.Writer.DirectContent);
                    // fHoldY advances by Quadro C's height rather than the body header's, because
                    // Quadro D is stacked directly under Quadro C.
                    fHoldY += oTableQuadroC.TotalHeight;


                    if (_item.NumeroPagine > nPageOrder)
                    {
                        PdfPTable oTableQuadroD_new = GetQuadroD(null, _pdf);
                        // The target height of Quadro D comes from the body area: fHeightBody,
                        // minus Quadro C's height, plus 3 points.
                        FillTableHeight(_pdf, oTableQuadroD_new, fHeightBody - oTableQuadroC.TotalHeight + 3f, true);
                        oTableQuadroD_new.WriteSelectedRows(0, -1, MarginLeft + oTableHeaderBody.TotalWidth + 3f, yPos - fHoldY - 3f, _pdf.Writer.DirectContent);

                        // The footer top is placed below the header bands, the body header and one
                        // full body area. With fHeightBody as computed above, this edge lands
                        // fHeightFoter + MarginTop + MarginBottom, that is fHeightFoter + 15,
                        // points above the page bottom.
                        GetFooterBody(null, _pdf).WriteSelectedRows(0, -1, MarginLeft, yPos - oHeaderPage.TotalHeight - oTableHeaderTitolareOrganizzatore.TotalHeight - oTableHeaderSistemaSalaTipoEvento.TotalHeight - oTableHeaderComuneProvinciaFilm.TotalHeight - oTableHeaderTitoloOrariEventi.TotalHeight - oTableHeaderBody.TotalHeight - fHeightBody, _pdf.Writer.DirectContent);
                        // The base DEM footer and the DEM netto footer share the same top,
                        // directly under the body footer.
                        GetFooterBaseDEM(null, _pdf).WriteSelectedRows(0, -1, MarginLeft, yPos - oHeaderPage.TotalHeight - oTableHeaderTitolareOrganizzatore.TotalHeight - oTableHeaderSistemaSalaTipoEvento.TotalHeight - oTableHeaderComuneProvinciaFilm.TotalHeight - oTableHeaderTitoloOrariEventi.TotalHeight - oTableHeaderBody.TotalHeight - fHeightBody - oTableFooterBody.TotalHeight, _pdf.Writer.DirectContent);
                        GetFooterDEMNettissimo(null, _pdf, null).WriteSelectedRows(0, -1, MarginLeft, yPos - oHeaderPage.TotalHeight - oTableHeaderTitolareOrganizzatore.TotalHeight - oTableHeaderSistemaSalaTipoEvento.TotalHeight - oTableHeaderComuneProvinciaFilm.TotalHeight - oTableHeaderTitoloOrariEventi.TotalHeight - oTableHeaderBody.TotalHeight - fHeightBody - oTableFooterBody.TotalHeight, _pdf.Writer.DirectContent);
                    }
                    else
                    {
                        FillTableHeight(_pdf, oTableQuadroD, fHeightBody - oTableQuadroC.TotalHeight + 3f, true);
                        oTableQuadroD.WriteSelectedRows(0, -1, MarginLeft + oTableHeaderBody.TotalWidth + 3f, yPos - fHoldY - 3f, _pdf.Writer.DirectContent);
                        // The Quadro D totals go directly under Quadro D, so Quadro D must already
                        // be filled to its height when this offset is read.
                        oTotaliQuadroD.WriteSelectedRows(0, -1, MarginLeft + oTableHeaderBody.TotalWidth + 3f, yPos - fHoldY - 3f - oTableQuadroD.TotalHeight, _pdf.Writer.DirectContent);

                        oTableFooterBody.WriteSelectedRows(0, -1, MarginLeft, yPos - oHeaderPage.TotalHeight - oTableHeaderTitolareOrganizzatore.TotalHeight - oTableHeaderSistemaSalaTipoEvento.TotalHeight - oTableHeaderComuneProvinciaFilm.TotalHeight - oTableHeaderTitoloOrariEventi.TotalHeight - oTableHeaderBody.TotalHeight - fHeightBody, _pdf.Writer.DirectContent);
                        oTableFooterBaseDEM.WriteSelectedRows(0, -1, MarginLeft, yPos - oHeaderPage.TotalHeight - oTableHeaderTitolareOrganizzatore.TotalHeight - oTableHeaderSistemaSalaTipoEvento.TotalHeight - oTableHeaderComuneProvinciaFilm.TotalHeight - oTableHeaderTitoloOrariEventi.TotalHeight - oTableHeaderBody.TotalHeight - fHeightBody - oTableFooterBody.TotalHeight, _pdf.Writer.DirectContent);
                        oTableFooterDEMNetto.WriteSelectedRows(0, -1, MarginLeft, yPos - oHeaderPage.TotalHeight - oTableHeaderTitolareOrganizzatore.TotalHeight - oTableHeaderSistemaSalaTipoEvento.TotalHeight - oTableHeaderComuneProvinciaFilm.TotalHeight - oTableHeaderTitoloOrariEventi.TotalHeight - oTableHeaderBody.TotalHeight - fHeightBody - oTableFooterBody.TotalHeight, _pdf.Writer.DirectContent);
                    }
                    // The page footer sits below the taller of the two DEM footers, so it overlaps
                    // neither of them.
                    oTableFooterPageBordero.WriteSelectedRows(0, -1, MarginLeft, yPos - oHeaderPage.TotalHeight - oTableHeaderTitolareOrganizzatore.TotalHeight - oTableHeaderSistemaSalaTipoEvento.TotalHeight - oTableHeaderComuneProvinciaFilm.TotalHeight - oTableHeaderTitoloOrariEventi.TotalHeight - oTableHeaderBody.TotalHeight - fHeightBody - oTableFooterBody.TotalHeight - Math.Max(oTableFooterDEMNetto.TotalHeight, oTableFooterBaseDEM.TotalHeight), _pdf.Writer.DirectContent);


                    float fHeighTotal = 0;
                    int nSeqRow = 0;
                    bool bSumIVA = (oRowsBordero.Rows.Count > 0 && oRowsBordero.Rows[0]["TITOLO_IVA_PREASSOLTA"].ToString() == "N");
                    // Records whether the pre-assolta subtotal was already added for the final
                    // row, so the check after the loop does not add it a second time.
                    bool bPreassolutaMaxAdd = false;
                    // oTableBordero collects the rows of the current page and is written only when
                    // the page fills or the group ends.
                    PdfPTable oTableBordero = GetTabBody(oRowsBordero, _pdf, fHeightBody);
                    DataRow _rowCurr = null;
                    foreach (DataRow row in oRowsBordero.Rows)
                    {
                        bSumIVA = (oRowsBordero.Rows[nSeqRow]["TITOLO_IVA_PREASSOLTA"].ToString() == "N");

                        float fHeightCurrRow = 0;
                        // Each row is first measured in a throwaway table, so the real page table
                        // stays untouched when the row turns out not to fit.
                        PdfPTable oTableBordCurRow = GetTabBody(oRowsBordero, _pdf, fHeightBody);
                        AddBody(row, _pdf, oTableBordCurRow);
                        fHeightCurrRow = oTableBordCurRow.GetRowHeight(oTableBordCurRow.Rows.Count - 1);

                        // Same subtotal rule as in pass one, so page breaks fall where pass one
                        // counted them and the header total matches the pages actually drawn.
                        if (_item.TotIVADaAssolvere > 0 && _item.TotIVAPreAssolta > 0)
                        {
                            if (bSumIVA && nSeqRow < oRowsBordero.Rows.Count - 1)
                            {
                                if (oRowsBordero.Rows[nSeqRow + 1]["TITOLO_IVA_PREASSOLTA"].ToString() != "N")
                                {
                                    AddBodyIvaDaAssolvere(row, _pdf, oTableBordCurRow);
                                    fHeightCurrRow += oTableBordCurRow.GetRowHeight(oTableBordCurRow.Rows.Count - 1);
                                }
                            }
                            else if (bSumIVA == false && nSeqRow == oRowsBordero.Rows.Count - 1)
                            {
                                AddBodyIvaPreAssolta(row, _pdf, oTableBordCurRow);
                                fHeightCurrRow += oTableBordCurRow.GetRowHeight(oTableBordCurRow.Rows.Count - 1);
                            }
                        }

                        if (fHeighTotal + fHeightCurrRow > fHeightBody)
                        {
                            // The full page table is padded to fHeightBody before it is written,
                            // so the body runs down to where the footers begin.
                            FillTableHeight(_pdf, oTableBordero, fHeightBody, false);
                            oTableBordero.WriteSelectedRows(0, -1, MarginLeft, yPos - fHeightAfter - oTableHeaderBody.TotalHeight, _pdf.Writer.DirectContent);
                            oTableBordero = GetTabBody(oRowsBordero, _pdf, fHeightBody);
                            fHeighTotal = 0;
                            // NewPage comes after the old table is written, so everything drawn
                            // from here on lands on the new page.
                            _pdf.DocPdf.NewPage();

                            //RIPETO HEADER
                            fHoldY = MarginTop;
                            // nCurPage feeds the "Pagina x di y" header. nPageOrder feeds the
                            // group's page footer and the choice between empty and filled quadri.
                            nCurPage++;
                            nPageOrder++;
                            // Only the page header is rebuilt for the new number. The other header
                            // tables are reused because they depend only on the group's rows.
                            oHeaderPage = GetHeaderPage(_pdf, nCurPage, nMaxPage);
                            oHeaderPage.WriteSelectedRows(0, -1, MarginLeft, yPos - fHoldY, _pdf.Writer.DirectContent);
                            fHoldY += oHeaderPage.TotalHeight;
                            oTableHeaderTitolareOrganizzatore.WriteSelectedRows(0, -1, MarginLeft, yPos - fHoldY, _pdf.Writer.DirectContent);
                            fHoldY += oTableHeaderTitolareOrganizzatore.TotalHeight;
                            oTableHeaderSistemaSalaTipoEvento.WriteSelectedRows(0, -1, MarginLeft, yPos - fHoldY, _pdf.Writer.DirectContent);
                            fHoldY += oTableHeaderSistemaSalaTipoEvento.TotalHeight;
                            oTableHeaderComuneProvinciaFilm.WriteSelectedRows(0, -1, MarginLeft, yPos - fHoldY, _pdf.Writer.DirectContent);
                            fHoldY += oTableHeaderComuneProvinciaFilm.TotalHeight;
                            oTableHeaderTitoloOrariEventi.WriteSelectedRows(0, -1, MarginLeft, yPos - fHoldY, _pdf.Writer.DirectContent);
                            fHoldY += oTableHeaderTitoloOrariEventi.TotalHeight;

                            // Same rule as on the group's first page: the filled Quadro C, Quadro
                            // D and footers appear only once nPageOrder reaches NumeroPagine.
                            if (_item.NumeroPagine > nPageOrder)
                            {
                                GetQuadroC(null, _pdf).WriteSelectedRows(0, -1, MarginLeft + oTableHeaderBody.TotalWidth + 3f, yPos - fHoldY, _pdf.Writer.DirectContent);
                            }
                            else
                            {
                                oTableQuadroC.WriteSelectedRows(0, -1, MarginLeft + oTableHeaderBody.TotalWidth + 3f, yPos - fHoldY, _pdf.Writer.DirectContent);
                            }
                            oTableHeaderBody.WriteSelectedRows(0, -1, MarginLeft, yPos - fHoldY, _pdf.Writer.DirectContent);
                            fHoldY += oTableQuadroC.TotalHeight;

                            //FOOTER 
                            if (_item.NumeroPagine > nPageOrder)
                            {
                                PdfPTable oTableQuadroD_new = GetQuadroD(null, _pdf);
                                FillTableHeight(_pdf, oTableQuadroD_new, fHeightBody - oTableQuadroC.TotalHeight + 3f, true);
                                oTableQuadroD_new.WriteSelectedRows(0, -1, MarginLeft + oTableHeaderBody.TotalWidth + 3f, yPos - fHoldY - 3f, _pdf.Writer.DirectContent);

                                GetFooterBody(null, _pdf).WriteSelectedRows(0, -1, MarginLeft, yPos - oHeaderPage.TotalHeight - oTableHeaderTitolareOrganizzatore.TotalHeight - oTableHeaderSistemaSalaTipoEvento.TotalHeight - oTableHeaderComuneProvinciaFilm.TotalHeight - oTableHeaderTitoloOrariEventi.TotalHeight - oTableHeaderBody.TotalHeight - fHeightBody, _pdf.Writer.DirectContent);
                                GetFooterBaseDEM(null, _pdf).WriteSelectedRows(0, -1, MarginLeft, yPos - oHeaderPage.TotalHeight - oTableHeaderTitolareOrganizzatore.TotalHeight - oTableHeaderSistemaSalaTipoEvento.TotalHeight - oTableHeaderComuneProvinciaFilm.TotalHeight - oTableHeaderTitoloOrariEventi.TotalHeight - oTableHeaderBody.TotalHeight - fHeightBody - oTableFooterBody.TotalHeight, _pdf.Writer.DirectContent);
                                GetFooterDEMNettissimo(null, _pdf, null).WriteSelectedRows(0, -1, MarginLeft, yPos - oHeaderPage.TotalHeight - oTableHeaderTitolareOrganizzatore.TotalHeight - oTableHeaderSistemaSalaTipoEvento.TotalHeight - oTableHeaderComuneProvinciaFilm.TotalHeight - oTableHeaderTitoloOrariEventi.TotalHeight - oTableHeaderBody.TotalHeight - fHeightBody - oTableFooterBody.TotalHeight, _pdf.Writer.DirectContent);
                            }
                            else
                            {
                                FillTableHeight(_pdf, oTableQuadroD, fHeightBody - oTableQuadroC.TotalHeight + 3f, true);
                                oTableQuadroD.WriteSelectedRows(0, -1, MarginLeft + oTableHeaderBody.TotalWidth + 3f, yPos - fHoldY - 3f, _pdf.Writer.DirectContent);
                                oTotaliQuadroD.WriteSelectedRows(0, -1, MarginLeft + oTableHeaderBody.TotalWidth + 3f, yPos - fHoldY - 3f - oTableQuadroD.TotalHeight, _pdf.Writer.DirectContent);

                                oTableFooterBody.WriteSelectedRows(0, -1, MarginLeft, yPos - oHeaderPage.TotalHeight - oTableHeaderTitolareOrganizzatore.TotalHeight - oTableHeaderSistemaSalaTipoEvento.TotalHeight - oTableHeaderComuneProvinciaFilm.TotalHeight - oTableHeaderTitoloOrariEventi.TotalHeight - oTableHeaderBody.TotalHeight - fHeightBody, _pdf.Writer.DirectContent);
                                oTableFooterBaseDEM.WriteSelectedRows(0, -1, MarginLeft, yPos - oHeaderPage.TotalHeight - oTableHeaderTitolareOrganizzatore.TotalHeight - oTableHeaderSistemaSalaTipoEvento.TotalHeight - oTableHeaderComuneProvinciaFilm.TotalHeight - oTableHeaderTitoloOrariEventi.TotalHeight - oTableHeaderBody.TotalHeight - fHeightBody - oTableFooterBody.TotalHeight, _pdf.Writer.DirectContent);
                                oTableFooterDEMNetto.WriteSelectedRows(0, -1, MarginLeft, yPos - oHeaderPage.TotalHeight - oTableHeaderTitolareOrganizzatore.TotalHeight - oTableHeaderSistemaSalaTipoEvento.TotalHeight - oTableHeaderComuneProvinciaFilm.TotalHeight - oTableHeaderTitoloOrariEventi.TotalHeight - oTableHeaderBody.TotalHeight - fHeightBody - oTableFooterBody.TotalHeight, _pdf.Writer.DirectContent);
                            }
                            // The page footer is rebuilt with the advanced nPageOrder before it is
                            // drawn on the new page.
                            oTableFooterPageBordero = GetFooterPageBordero(oRowsBordero, _pdf, nPageOrder, _item.NumeroPagine);
                            oTableFooterPageBordero.WriteSelectedRows(0, -1, MarginLeft, yPos - oHeaderPage.TotalHeight - oTableHeaderTitolareOrganizzatore.TotalHeight - oTableHeaderSistemaSalaTipoEvento.TotalHeight - oTableHeaderComuneProvinciaFilm.TotalHeight - oTableHeaderTitoloOrariEventi.TotalHeight - oTableHeaderBody.TotalHeight - fHeightBody - oTableFooterBody.TotalHeight - Math.Max(oTableFooterDEMNetto.TotalHeight, oTableFooterBaseDEM.TotalHeight), _pdf.Writer.DirectContent);
                        }

                        // The row and its subtotal now go into the real page table, which is on
                        // the new page if a break just happened.
                        AddBody(row, _pdf, oTableBordero);
                        fHeightCurrRow = oTableBordero.GetRowHeight(oTableBordero.Rows.Count - 1);

                        if (_item.TotIVADaAssolvere > 0 && _item.TotIVAPreAssolta > 0)
                        {
                            if (bSumIVA && nSeqRow < oRowsBordero.Rows.Count - 1)
                            {
                                if (oRowsBordero.Rows[nSeqRow + 1]["TITOLO_IVA_PREASSOLTA"].ToString() != "N")
                                {
                                    AddBodyIvaDaAssolvere(row, _pdf, oTableBordero);
                                    fHeightCurrRow += oTableBordero.GetRowHeight(oTableBordero.Rows.Count - 1);
                                }
                            }
                            else if (bSumIVA == false && nSeqRow == oRowsBordero.Rows.Count - 1)
                            {
                                bPreassolutaMaxAdd = true;
                                AddBodyIvaPreAssolta(row, _pdf, oTableBordero);
                                fHeightCurrRow += oTableBordero.GetRowHeight(oTableBordero.Rows.Count - 1);
                            }
                        }
                        // The running total includes subtotal heights, matching the measurement
                        // made in the throwaway table.
                        fHeighTotal += fHeightCurrRow;
                        nSeqRow++;
                        // Kept so that the check after the loop knows which row was last.
                        _rowCurr = row;
                    }


                    // Writes the group's last page. A table left with no rows is not written.
                    if (oTableBordero.Rows.Count > 0)
                    {
                        // Adds the pre-assolta subtotal for the final row only when both VAT
                        // totals are positive, the final row is not "N", and the loop did not add
                        // it already.
                        if (_item.TotIVADaAssolvere > 0 && _item.TotIVAPreAssolta > 0 && bSumIVA == false && _rowCurr != null && bPreassolutaMaxAdd == false)
                        {
                            AddBodyIvaPreAssolta(_rowCurr, _pdf, oTableBordero);
                        }

                        // Padded to the body height like the earlier pages, so the last page of a
                        // group reaches the footer too.
                        FillTableHeight(_pdf, oTableBordero, fHeightBody);
                        oTableBordero.WriteSelectedRows(0, -1, MarginLeft, yPos - fHeightAfter - oTableHeaderBody.TotalHeight, _pdf.Writer.DirectContent);
                    }
                }
                //--
                _pdf.DocPdf.Close();

                // The stream is taken after Close has finished the PDF and before the document is
                // disposed.
                _Stream = _pdf.GetStream();
                _pdf.DocPdf.Dispose();
                //--
            }
            catch (Exception ex) { ex.ToString(); throw; }

            return _Stream;
        }

        /// <summary>
        /// Builds the one-cell band with the page number and total, right-aligned. TotalWidth is
        /// set to the printable width because WriteSelectedRows places tables at an absolute width.
        /// </summary>
        private static PdfPTable GetHeaderPage(clsPdfDocument oPdfDocument, int nCurrentPage, int nMaxPage)
        {
            PdfPTable oTable = new PdfPTable(1);
            oTable.WidthPercentage = 100;
            oTable.TotalWidth = GetWidthPrintArea(oPdfDocument);
            // DefaultCell settings apply only to cells created from text or phrases. The cell
            // added below comes from GetDeafultCell, so its own settings apply.
            oTable.DefaultCell.BorderColor = new BaseColor(Color.Black);
            oTable.DefaultCell.BorderWidth = 1.0F;
            Paragraph oPhrase;
            PdfPCell oCell;
            Font oFont = oPdfDocument.GetFont(FontStyle.Regular, BorderoFontSize);
            //--

            oCell = GetDeafultCell(false);
            oPhrase = new Paragraph(string.Format("Pagina {0} di {1}",nCurrentPage,nMaxPage), oFont);
            oPhrase.Alignment = Element.ALIGN_RIGHT;
            oCell.AddElement(oPhrase);
            oTable.AddCell(oCell);

            return oTable;
        }

        /// <summary>
        /// Builds two rows of four cells from the first data row, one row for the titolare and one
        /// for the organizzatore: a label, a bold name, a right-aligned label and a bold fiscal
        /// code. The table needs at least one row. GetBorderoPdfStream calls this only for groups,
        /// and every group holds at least one row.
        /// </summary>
        private static PdfPTable GetHeaderTitolareOrganizzatore(DataTable oTable, clsPdfDocument oPdfDocument)
        {
            // The relative widths 15, 40, 15 and 30 add up to 100, so each is a percentage of the
            // printable width.
            PdfPTable oTableHeader = new PdfPTable(new float[] { 15f, 40f, 15f, 30f });
            oTableHeader.WidthPercentage = 100;
            oTableHeader.TotalWidth = GetWidthPrintArea(oPdfDocument);
            oTableHeader.DefaultCell.BorderColor = new BaseColor(Color.Black);
            oTableHeader.DefaultCell.BorderWidth = 1.0F;
            Paragraph oPhrase;
            PdfPCell oCell;
            Font oFont = oPdfDocument.GetFont(FontStyle.Regular, BorderoFontSize);
            Font oFontB = oPdfDocument.GetFont(FontStyle.Bold, BorderoFontSize);
            //--

            oCell = GetDeafultCell(false);
            oCell.AddElement(new Paragraph("Titolare Sistema di Emissione:", oFont));
            oTableHeader.AddCell(oCell);

            oCell = GetDeafultCell(false);
            // Only row 0 is read, so different values in later rows of the same group never appear
            // in this header.
            oCell.AddElement(new Paragraph(oTable.Rows[0]["DENOMINAZIONE_TITOLARE"].ToString(), oFontB));
            oTableHeader.AddCell(oCell);

            oCell = GetDeafultCell(false);
            oPhrase = new Paragraph("CF:", oFont);
            oPhrase.Alignment = Element.ALIGN_RIGHT;
            oPhrase.Trim();
            oCell.AddElement(oPhrase);
            oTableHeader.AddCell(oCell);

            oCell = GetDeafultCell(false);
            oCell.AddElement(new Paragraph(oTable.Rows[0]["CODICE_FISCALE_TITOLARE"].ToString(), oFontB));
            oTableHeader.AddCell(oCell);

            oCell = GetDeafultCell(false);
            oCell.AddElement(new Paragraph("Organizzatore dell'evento:", oFont));
            oTableHeader.AddCell(oCell);

            oCell = GetDeafultCell(false);
            oCell.AddElement(new Paragraph(oTable.Rows[0]["DENOMINAZIONE_ORGANIZZATORE"].ToString(), oFontB));
            oTableHeader.AddCell(oCell);

            oCell = GetDeafultCell(false);
            oPhrase = new Paragraph(oTable.Rows[0]["DENOMINAZIONE_ORGANIZZATORE"].ToString() + ":", oFont);
            oPhrase.Alignment = Element.ALIGN_RIGHT;
            oCell.AddElement(oPhrase);
            oTableHeader.AddCell(oCell);

            oCell = GetDeafultCell(false);
            oCell.AddElement(new Paragraph(oTable.Rows[0]["CODICE_FISCALE_ORGANIZZATORE"].ToString(), oFontB));
            oTableHeader.AddCell(oCell);
            return oTableHeader;
        }
        #endregion
    }
}
