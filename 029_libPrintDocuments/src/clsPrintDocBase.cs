/*
 * Renders a clsDocumento to PDF files with iTextSharp, in an A4 layout or in a receipt layout half
 * an A4 page wide. The static helpers create an instance and write the file beside the running
 * executable. They then either return its FileInfo, or read it into memory or a base64 string and
 * delete it. Construction calls Init, which reads the currency rounding, a shared translation
 * table and the body and footer column layouts from the document's connection. It removes price
 * columns when currency values are hidden. The receipt print builds header and footer tables once
 * per copy, then adds body rows one at a time and starts a new page whenever the next row would
 * not fit between header and footers.
 */
using ClassiArticolo.ClassiArticoli;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data.Odbc;
using System.Drawing;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using Priradex.Data;

namespace libPrintDocuments
{
    public partial class clsPrintDocBase
    {

        #region Attribute/Properties 

        /// <summary>
        /// The document being printed. The constructor sets it once, and Init and every table
        /// builder read it.
        /// </summary>
        private clsDocumento oDocumento = null;
        /// <summary>
        /// A new PDF wrapper is created on each receipt print. RemovePartialPdf closes whichever
        /// instance is held here when printing fails.
        /// </summary>
        private clsPdfDocument oPdfDoc = null;
        /// <summary>
        /// Page counter. It is reset to 0 at the start of each copy and incremented each time a
        /// page of that copy is emitted.
        /// </summary>
        private int nPageNumber = 0;
        /// <summary>
        /// Set by Init from the document type: the sender's anagrafica id, the recipient's, or 1
        /// for every other type.
        /// </summary>
        private long IdAnagraficaArticoli = 0;
        /// <summary>
        /// When true, Init strips price, discount and VAT columns. The receipt print also drops the
        /// VAT/conditions footer, the payments footer and the document-discount footer.
        /// </summary>
        private bool HideCurrencyValues = false;

        /// <summary>
        /// Public, so callers can assign it after construction. GetFileInfoPdfFATTURA sets it
        /// before printing.
        /// </summary>
        public Dictionary<long, Dictionary<string, object>> ListReferenceFatturaElettronica = null;
        #endregion

        #region New()

        /// <summary>
        /// Forwards with lHideCurrencyValues false, so every configured currency column is kept.
        /// </summary>
        public clsPrintDocBase(clsDocumento Documento) : this(Documento, false)
        {

        }
        /// <summary>
        /// Static, so the oTranslatePrintDocument map it reads is shared by all instances. Init
        /// fills that map. A blank message is returned unchanged without a lookup, and so is any
        /// message with no entry. For example, "Totale" with no entry comes back as "Totale".
        /// </summary>
        private static string GetTranslatePrintDocument(string cMessage)
        {
            if (cMessage.Trim() != "")
            {
                if (oTranslatePrintDocument.ContainsKey(cMessage))
                {
                    return oTranslatePrintDocument[cMessage];
                }
            }
            return cMessage;
        }

        /// <summary>
        /// HideCurrencyValues must be stored before Init runs, because Init reads it to decide
        /// which columns to delete.
        /// </summary>
        public clsPrintDocBase(clsDocumento Documento, bool lHideCurrencyValues)
        {
            this.oDocumento = Documento;
            this.HideCurrencyValues = lHideCurrencyValues;

            this.Init();

        }

        /// <summary>
        /// The returned FileInfo is created even when printing fails. Failed prints delete their
        /// partial file, so callers must test Exists. With IdDoc 123 and tipoScontrino false, the
        /// path is "&lt;exe dir&gt;\FAXSIMILE_A4_123.PDF".
        /// </summary>
        public static FileInfo GetFileInfoPdfFATTURA(clsDocumento documento, Dictionary<long, Dictionary<string, object>> oListReferenceFatturaElettronica, bool tipoScontrino, bool Silent)
        {
            clsPrintDocBase pd = new clsPrintDocBase(documento);
            pd.ListReferenceFatturaElettronica = oListReferenceFatturaElettronica;

            // The output goes to the folder of the entry assembly, not to a system temp folder, so
            // that folder must be writable.
            FileInfo filetemp = new FileInfo(Assembly.GetEntryAssembly().Location);
            string TempPath = filetemp.DirectoryName;

            // The name depends only on the layout and IdDoc. Two calls for the same document and
            // layout therefore target the same file.
            string cPathPrintFile = TempPath + @"\FAXSIMILE_" + (tipoScontrino ? "SMALL_" : "A4_") + documento.IdDoc.ToString() + ".PDF";
            // An existing file is removed first, so a stale PDF from an earlier run is not
            // returned as if it had just been printed. Delete errors are ignored.
            if (File.Exists(cPathPrintFile))
            {
                try { File.Delete(cPathPrintFile); }
                catch(Exception ex) { }
            }

            // tipoScontrino selects the half-width receipt layout. Otherwise the A4 PrintToFile
            // overload is used, with blank copy captions.
            if (!tipoScontrino)
            {
                pd.PrintToFile(cPathPrintFile, "", "", Silent);
            }
            else
            {
                pd.PrintToFile_ModelloScontrino(cPathPrintFile, "", "", Silent);
            }

            return new FileInfo(cPathPrintFile);
        }

        /// <summary>
        /// Returns null when no file was produced. After the Write the stream position sits at the
        /// end of the data, so a reader must rewind it before reading. ToArray, as used by
        /// GetStringBase64Pdf_FATTURA, ignores the position.
        /// </summary>
        public static MemoryStream GetStreamPdf_FATTURA(clsDocumento documento, Dictionary<long, Dictionary<string, object>> oListReferenceFatturaElettronica, bool tipoScontrino, bool Silent)
        {
            MemoryStream MemStr = null;

            FileInfo fileTrovato = GetFileInfoPdfFATTURA(documento, oListReferenceFatturaElettronica, tipoScontrino, Silent);
            if (fileTrovato.Exists)
            {
                FileStream fStream = new FileStream(fileTrovato.FullName, FileMode.Open, FileAccess.Read);
                MemStr = new MemoryStream();
                // The whole file is copied through one buffer the size of the file, cast to int,
                // so this path assumes the PDF is smaller than 2 GB.
                byte[] pdfBytes = new byte[fStream.Length];
                fStream.Read(pdfBytes, 0, (int)fStream.Length);
                MemStr.Write(pdfBytes, 0, (int)fStream.Length);
                fStream.Close(); fStream.Dispose();
                // The file is deleted once its bytes are in memory. If the delete fails, the next
                // call for the same document removes it before printing.
                try { File.Delete(fileTrovato.FullName); }
                catch(Exception ex) { }
            }

            return MemStr;
        }

        /// <summary>
        /// Returns "" when no PDF was produced or the conversion throws. Otherwise it returns the
        /// whole PDF encoded as base64. The intermediate stream is disposed here in both of those
        /// cases.
        /// </summary>
        public static string GetStringBase64Pdf_FATTURA(clsDocumento documento, Dictionary<long, Dictionary<string, object>> oListReferenceFatturaElettronica, bool tipoScontrino, bool Silent)
        {
            string cRet = "";
            MemoryStream MemStr = GetStreamPdf_FATTURA(documento, oListReferenceFatturaElettronica, tipoScontrino, Silent);
            if (MemStr != null)
            {
                try
                {
                    cRet = Convert.ToBase64String(MemStr.ToArray());
                }
                catch (Exception ex) { cRet = ""; }
                MemStr.Close(); MemStr.Dispose();
            }

            return cRet;
        }
        //
        private string EmptyChar = ((char)0).ToString();
        /// <summary>
        /// Two decimals by default. Init replaces this from the price-list rounding when that value
        /// is present. The default stays if the query returns no row.
        /// </summary>
        private string FormatCurrencty = "#,##0.00";

        /// <summary>
        /// Caption of the copy being printed now. The receipt print sets it to DescCopia1 or
        /// DescCopia2 on each pass.
        /// </summary>
        private string DescCopia = "";
        /// <summary>
        /// First-copy caption. When it is blank, the receipt print produces a single copy.
        /// </summary>
        private string DescCopia1 = "";
        /// <summary>
        /// Second-copy caption, used only when DescCopia1 is not blank.
        /// </summary>
        private string DescCopia2 = "";


        /// <summary>
        /// The empty defaults remain in place when Init's guard fails, so later code always has a
        /// non-null layout object.
        /// </summary>
        private clsItemConfigColumns oConfigBodyColumns = new clsItemConfigColumns();
        private clsItemConfigColumns oConfigFooterColumns = new clsItemConfigColumns();

        /// <summary>
        /// Public and reset at the start of each receipt print, so entries from an earlier print
        /// are not carried over.
        /// </summary>
        public Dictionary<string, string> listLegendaIVA = new Dictionary<string, string>();

        /// <summary>
        /// Does nothing unless the document, its type and its connection are all set. In that case
        /// the currency format and column layouts keep their field defaults.
        /// </summary>
        private void Init()
        {
            if ((oDocumento != null) && (oDocumento.TipoDocumento != null) && (oDocumento.Connection != null))
            {
                //Formatta la valuta
                long IdTipoListino = 0;
                // Documents whose type id is in this list read their rounding from price-list row
                // 1. All other types query row 0.
                if (
                     (oDocumento.TipoDocumento.IdTipoDocumento == 22) || (oDocumento.TipoDocumento.IdTipoDocumento == 32) || (oDocumento.TipoDocumento.IdTipoDocumento == 20) || (oDocumento.TipoDocumento.IdTipoDocumento == 34)
                     || (oDocumento.TipoDocumento.IdTipoDocumento == 30) || (oDocumento.TipoDocumento.IdTipoDocumento == 38)
                   )
                {
                    IdTipoListino = 1;
                }
                // The first list takes the sender's anagrafica, the second takes the recipient's,
                // and any other type falls back to 1. Types 30 and 38 also appear in the
                // price-list test above, so both choices apply to them.
                if ((oDocumento.TipoDocumento.IdTipoDocumento == 22) || (oDocumento.TipoDocumento.IdTipoDocumento == 32) || (oDocumento.TipoDocumento.IdTipoDocumento == 2) || (oDocumento.TipoDocumento.IdTipoDocumento == 20)
                     || (oDocumento.TipoDocumento.IdTipoDocumento == 34) || (oDocumento.TipoDocumento.IdTipoDocumento == 16) || (oDocumento.TipoDocumento.IdTipoDocumento == 28) || (oDocumento.TipoDocumento.IdTipoDocumento == 24)
                     || (oDocumento.TipoDocumento.IdTipoDocumento == 18) || (oDocumento.TipoDocumento.IdTipoDocumento == 10) || (oDocumento.TipoDocumento.IdTipoDocumento == 12) || (oDocumento.TipoDocumento.IdTipoDocumento == 30))
                {
                    IdAnagraficaArticoli = oDocumento.Mittente.IdAnagrafica;
                }
                else if ((oDocumento.TipoDocumento.IdTipoDocumento == 38) || (oDocumento.TipoDocumento.IdTipoDocumento == 14))
                {
                    IdAnagraficaArticoli = oDocumento.Destinatario.IdAnagrafica;
                }
                else
                {
                    IdAnagraficaArticoli = 1;
                }
                // NVL turns a null rounding into 2. A missing row leaves FormatCurrencty at its
                // default.
                IRecordSet rstArrotondamento = (IRecordSet)oDocumento.Connection.ExecuteQuery("SELECT NVL(ARROTONDAMENTO, 2) AS ARROTONDAMENTO FROM TIPO_LISTINO WHERE IDTIPO_LISTINO = :pIDTIPO_LISTINO", new clsParameters(":pIDTIPO_LISTINO", IdTipoListino));
                if (!rstArrotondamento.EOF)
                {
                    if (!rstArrotondamento.Fields("arrotondamento").IsNull)
                    {
                        // int.Parse throws if the field is not numeric. Nothing in Init catches
                        // that.
                        int nArrotondamento = int.Parse(rstArrotondamento.Fields("arrotondamento").Value.ToString());
                        if (nArrotondamento > 0)
                        {
                            // PadRight on "0" pads to a total length of nArrotondamento. For
                            // example, 3 gives "000" and "#,##0.000", and 1 gives "#,##0.0".
                            FormatCurrencty = "#,##0." + "0".PadRight(nArrotondamento, '0');
                        }
                        else
                        {
                            // A rounding of zero or less prints whole amounts with thousands
                            // separators only.
                            FormatCurrencty = "#,##0";
                        }
                    }
                }
                rstArrotondamento.Close();
                //
                if (oTranslatePrintDocument.Count == 0)
                {
                    try
                    {
                        // The recordset variable is reused for this second query after the
                        // rounding query has closed it.
                        rstArrotondamento = (IRecordSet)oDocumento.Connection.ExecuteQuery("SELECT DESCR, TRANSLATE_DESCR FROM LAYOUT_PRINT_TRANSLATE");
                        while (!rstArrotondamento.EOF)
                        {
                            // When DESCR appears more than once, the first translation read is
                            // kept. Any error stops loading and is ignored, leaving whatever
                            // entries were already added.
                            if (!oTranslatePrintDocument.ContainsKey(rstArrotondamento.Fields("DESCR").Value.ToString()))
                            {
                                oTranslatePrintDocument.Add(rstArrotondamento.Fields("DESCR").Value.ToString(), rstArrotondamento.Fields("TRANSLATE_DESCR").Value.ToString());
                            }
                            rstArrotondamento.MoveNext();
                        }
                        rstArrotondamento.Close();
                    }
                    catch { }
                }
                // The same constructor is called with false for the body layout and true for the
                // footer layout.
                oConfigBodyColumns = new clsItemConfigColumns(oDocumento.TipoDocumento.IdTipoDocumento, false, oDocumento.Connection);
                oConfigFooterColumns = new clsItemConfigColumns(oDocumento.TipoDocumento.IdTipoDocumento, true, oDocumento.Connection);

                // Keys are collected in a first pass and removed in a second. Removing from Items
                // while enumerating it would invalidate the enumerator.
                if (this.HideCurrencyValues)
                {
                    List<string> ItemToDelete = new List<string>();
                    ItemToDelete.Add("PREZZO_LORDO");
                    ItemToDelete.Add("PREZZO_NETTO");
                    ItemToDelete.Add("DESC_IVA");
                    ItemToDelete.Add("SCONTI");
                    ItemToDelete.Add("PRC_SCONTO1");
                    ItemToDelete.Add("PRC_SCONTO2");

                    ItemToDelete.Add("TOT_LORDO");
                    ItemToDelete.Add("TOT_LORDO_SCONTATO");
                    ItemToDelete.Add("TOT_NETTO");
                    ItemToDelete.Add("TOT_NETTO_SCONTATO");
                    ItemToDelete.Add("TOT_SCONTO_NETTO");
                    ItemToDelete.Add("IVA_SCONTATA");

                    List<int> ListKeyInd = new List<int>();
                    foreach (DictionaryEntry de in oConfigBodyColumns.Items)
                    {
                        clsItemConfigCell oItem = (clsItemConfigCell)de.Value;
                        // Field codes are trimmed and upper-cased before matching, so "
                        // prezzo_netto" also matches PREZZO_NETTO. The keys of Items are cast to
                        // int, so they must be boxed ints.
                        if (ItemToDelete.Contains(oItem.CodiceCampo.Trim().ToUpper()) && !ListKeyInd.Contains((int)de.Key))
                        {
                            ListKeyInd.Add((int)de.Key);
                        }
                    }
                    foreach (int nInd in ListKeyInd)
                    {
                        oConfigBodyColumns.Items.Remove(nInd);
                    }
                    ListKeyInd = new List<int>();
                    foreach (DictionaryEntry de in oConfigFooterColumns.Items)
                    {
                        clsItemConfigCell oItem = (clsItemConfigCell)de.Value;
                        if (ItemToDelete.Contains(oItem.CodiceCampo.Trim().ToUpper()) && !ListKeyInd.Contains((int)de.Key))
                        {
                            ListKeyInd.Add((int)de.Key);
                        }
                    }
                    foreach (int nInd in ListKeyInd)
                    {
                        oConfigFooterColumns.Items.Remove(nInd);
                    }
                }
            }
        }
        #endregion

        #region Methods

        //Metodo custom per la stampa Scontrino, è come la stampa normale ma la pagina del PDF è larga metà di un A4
        public void PrintToFile_ModelloScontrino(string FilePdf)
        {
            // Non-silent print with blank captions, so the wait form is shown and one copy is
            // produced.
            this.PrintToFile_ModelloScontrino(FilePdf, "", "", false);
        }
        public void PrintToFile_ModelloScontrino(string FilePdf, string cDescCopia1, string cDescCopia2)
        {
            // Non-silent print with the given captions. A blank first caption still yields a
            // single copy.
            this.PrintToFile_ModelloScontrino(FilePdf, cDescCopia1, cDescCopia2, false);
        }
        /// <summary>
        /// Copy captions must be set before anything else, because the blank test on DescCopia
        /// decides the copy count. That count sets both the progress-bar range and the loop bound.
        /// When Silent is false, a wait form shows progress and is always closed in the finally
        /// block.
        /// </summary>
        public void PrintToFile_ModelloScontrino(string FilePdf, string cDescCopia1, string cDescCopia2, bool Silent)
        {
            this.DescCopia = cDescCopia1;
            this.DescCopia1 = cDescCopia1;
            this.DescCopia2 = cDescCopia2;
            this.listLegendaIVA = new Dictionary<string, string>();
            frmPrintWait frmWait = null;
            if (!Silent)
            {
                frmWait = new frmPrintWait();
            }
            if (frmWait != null)
            {
                frmWait.UpdatePgBar(0, 0, 100);
                frmWait.Show();
            }
            try
            {
                int nCounter = 0;
                //Righe del Documento
                if (frmWait != null)
                {
                    // The progress maximum is the number of rows times the number of copies. The
                    // counter advances once per copy and once per row.
                    frmWait.UpdatePgBar(nCounter, 0, oDocumento.Righe.Count * (DescCopia.Trim() == "" ? 1 : 2));
                }
                // The same 2-point margins are used for SetMargins and as the x origin of every
                // table. bm is also added to the footer height.
                float lm = 2f, rm = 2f, tm = 2f, bm = 2f;

                oPdfDoc = new clsPdfDocument(FilePdf);
                //------------------ Ridimensiona il PDF ------------------
                iTextSharp.text.Rectangle pageSize = new iTextSharp.text.Rectangle(iTextSharp.text.PageSize.A4.Width / 2, iTextSharp.text.PageSize.A4.Height);
                // The page size must be set before Open so that the first page already has the
                // half-A4 width.
                oPdfDoc.DocPdf.SetPageSize(pageSize);
                //---------------------------------------------------------
                oPdfDoc.DocPdf.SetMargins(lm, tm, rm, bm);
                oPdfDoc.DocPdf.Open();

                // The loop bound reads DescCopia, which the first pass sets to DescCopia1. A blank
                // first caption therefore ends the loop after one pass.
                for (int nCopia = 1; (nCopia <= (DescCopia.Trim() == "" ? 1 : 2)); nCopia++)
                {
                    if (nCopia == 1)
                        this.DescCopia = DescCopia1;
                    else
                        DescCopia = DescCopia2;

                    // Numbering restarts for each copy, so both copies are numbered from page 1.
                    nPageNumber = 0;
                    // Header and body tables are built once per copy. Their TotalHeight is used
                    // for the page arithmetic below.
                    iTextSharp.text.pdf.PdfPTable tabAnagraficaHeader = GetHeaderAnagrafica_Scontrino();
                    iTextSharp.text.pdf.PdfPTable tabHeaderDocumento = GetHeaderDocumento_Scontrino();
                    iTextSharp.text.pdf.PdfPTable tabHeaderBodyIntegrativo = GetHeaderBodyIntegrativo_Scontrino();
                    iTextSharp.text.pdf.PdfPTable tabHeaderBody = GetHeaderBody_Scontrino();

                    iTextSharp.text.pdf.PdfPTable tabBody = GetTabBody_Scontrino();

                    iTextSharp.text.pdf.PdfPTable tabFooterScontoDoc = null;
                    // Footers are built here mainly to measure their height. Several are rebuilt
                    // before the last page is written.
                    iTextSharp.text.pdf.PdfPTable tabFooterBody = GetFooterBody_Scontrino(true);
                    iTextSharp.text.pdf.PdfPTable tabFooterIvaCondPag = null;
                    iTextSharp.text.pdf.PdfPTable tabFooterTrasporto = null;
                    iTextSharp.text.pdf.PdfPTable tabFooterPagamenti = null;
                    iTextSharp.text.pdf.PdfPTable tabFooterNote = null;
                    // The true variant is measured and written on the last page. Intermediate
                    // pages write the false variant.
                    iTextSharp.text.pdf.PdfPTable tabFooterPage = this.GetFooterPage_Scontrino(true);
                    //
                    bool lIvaCondPag = (oDocumento.TipoDocumento.IdTipoDocumento == 2) || (oDocumento.TipoDocumento.IdTipoDocumento == 18) || (oDocumento.TipoDocumento.IdTipoDocumento == 10) || (oDocumento.TipoDocumento.IdTipoDocumento == 12);
                    bool lTrasporto = (oDocumento.TipoDocumento.IdTipoDocumento == 22) || (oDocumento.TipoDocumento.IdTipoDocumento == 14) || (oDocumento.TipoDocumento.IdTipoDocumento == 26) || (oDocumento.TipoDocumento.IdTipoDocumento == 32);
                    //
                    bool lPagamenti = (oDocumento.TipoDocumento.IdTipoDocumento == 2) || (oDocumento.TipoDocumento.IdTipoDocumento == 10) || (oDocumento.TipoDocumento.IdTipoDocumento == 18) || (oDocumento.TipoDocumento.IdTipoDocumento == 12);

                    // Hiding currency values suppresses the VAT and payment footers, and skips
                    // building the document-discount footer.
                    if (HideCurrencyValues)
                    {
                        lIvaCondPag = false;
                        lPagamenti = false;
                    }
                    else
                    {
                        tabFooterScontoDoc = GetFooterScontoDoc_Scontrino();
                    }

                    //
                    if (lIvaCondPag)
                    {
                        tabFooterIvaCondPag = GetFooterIVACondPag_Scontrino(true);
                    }
                    if (lTrasporto)
                    {
                        tabFooterTrasporto = GetFooterTrasporto_Scontrino(true);
                    }
                    if (lPagamenti)
                    {
                        tabFooterPagamenti = GetFooterPagamenti_Scontrino(true);
                    }
                    // A notes footer is added when Note is set or at least one card is attached.
                    if ((oDocumento.Note != null) || (oDocumento.Cards != null && oDocumento.Cards.List != null && oDocumento.Cards.List.Count > 0))
                    {
                        tabFooterNote = GetFooterNote_Scontrino(true);
                    }
                    //
                    nCounter++;
                    if (frmWait != null)
                    {
                        frmWait.UpdatePgBar(nCounter);
                    }

                    // iText places tables by their top edge, and y grows upward. The headers are
                    // therefore stacked downward starting from the top of the printable height.
                    float nHeightPW = GetHeightPrintArea();
                    float nHeaderHeight = tabAnagraficaHeader.TotalHeight + tabHeaderDocumento.TotalHeight + tabHeaderBody.TotalHeight + (tabHeaderBodyIntegrativo != null ? tabHeaderBodyIntegrativo.TotalHeight : 0);
                    float nFooterHeight = ((tabFooterBody != null) ? tabFooterBody.TotalHeight : 0);
                    if (tabFooterScontoDoc != null)
                    {
                        nFooterHeight += tabFooterScontoDoc.TotalHeight;
                    }
                    if (tabFooterIvaCondPag != null)
                    {
                        nFooterHeight += tabFooterIvaCondPag.TotalHeight;
                    }
                    if (tabFooterTrasporto != null)
                    {
                        nFooterHeight += tabFooterTrasporto.TotalHeight;
                    }
                    if (tabFooterPagamenti != null)
                    {
                        nFooterHeight += tabFooterPagamenti.TotalHeight;
                    }
                    if (tabFooterNote != null)
                    {
                        nFooterHeight += tabFooterNote.TotalHeight;
                    }
                    if (tabFooterPage != null)
                    {
                        nFooterHeight += tabFooterPage.TotalHeight;
                    }
                    nFooterHeight += bm;
                    //fare l'assegnazione dell'altezza finale
                    float nFinalHeightPrintDocument = nHeightPW - nHeaderHeight - nFooterHeight - 5;
                    // Rows from RigaCorrente_Iniziale up to but not including RigaCorrente_Finale
                    // form the current page's slice of tabBody. nHeightDoc is the height of that
                    // slice.
                    int RigaCorrente_Iniziale = 0;
                    int RigaCorrente_Finale = 0;
                    float nHeightDoc = 0;
                    foreach (clsRigaDocumento oRow in oDocumento.Righe)
                    {
                        nCounter++;
                        if (frmWait != null)
                        {
                            frmWait.UpdatePgBar(nCounter);
                        }
                        float nRowsHeight = 0;
                        // The row is appended first so its rendered height can be measured. It
                        // stays in tabBody and is written on this page or the next one.
                        AddRowBody_Scontrino(tabBody, oRow);
                        nRowsHeight = tabBody.GetRowHeight(tabBody.Rows.Count - 1);

                        // The new row would overflow, so the page is flushed with the rows
                        // accumulated before it. The new row starts the next page's range.
                        if ((nHeightDoc + nRowsHeight) > nFinalHeightPrintDocument)
                        {
                            // The page counter is advanced before the footers are built, so they
                            // can show the current number.
                            if (RigaCorrente_Finale != oDocumento.Righe.Count)
                            {
                                nPageNumber++;
                            }

                            tabAnagraficaHeader.WriteSelectedRows(0, -1, lm, nHeightPW, oPdfDoc.Writer.DirectContent);
                            tabHeaderDocumento.WriteSelectedRows(0, -1, lm, nHeightPW - tabAnagraficaHeader.TotalHeight, oPdfDoc.Writer.DirectContent);
                            if (tabHeaderBodyIntegrativo != null)
                            {
                                tabHeaderBodyIntegrativo.WriteSelectedRows(0, -1, lm, nHeightPW - tabAnagraficaHeader.TotalHeight - tabHeaderDocumento.TotalHeight - 0, oPdfDoc.Writer.DirectContent);
                            }
                            tabHeaderBody.WriteSelectedRows(0, -1, lm, nHeightPW - tabAnagraficaHeader.TotalHeight - tabHeaderDocumento.TotalHeight - (tabHeaderBodyIntegrativo != null ? tabHeaderBodyIntegrativo.TotalHeight : 0), oPdfDoc.Writer.DirectContent);
                            // The body slice is placed directly under the combined header height.
                            tabBody.WriteSelectedRows(RigaCorrente_Iniziale, RigaCorrente_Finale, lm, nHeightPW - (nHeaderHeight) - 0, oPdfDoc.Writer.DirectContent);

                            // Footers are stacked from the bottom of the written rows, not from
                            // the bottom of the page. Each footer lowers nFinalHeight by its own
                            // height.
                            float nFinalHeight = nHeightPW - nHeaderHeight - nHeightDoc - 0;
                            if (tabFooterBody != null)
                            {
                                tabFooterBody.WriteSelectedRows(0, -1, lm, nFinalHeight, oPdfDoc.Writer.DirectContent);
                            }
                            nFinalHeight -= (tabFooterBody != null ? tabFooterBody.TotalHeight : 0);

                            if (lIvaCondPag)
                            {
                                if (tabFooterIvaCondPag != null)
                                {
                                    tabFooterIvaCondPag.WriteSelectedRows(0, -1, lm, nFinalHeight, oPdfDoc.Writer.DirectContent);
                                    nFinalHeight -= tabFooterIvaCondPag.TotalHeight;
                                }
                            }
                            if (lPagamenti)
                            {
                                if (tabFooterPagamenti != null)
                                {
                                    tabFooterPagamenti.WriteSelectedRows(0, -1, lm, nFinalHeight, oPdfDoc.Writer.DirectContent);
                                    nFinalHeight -= tabFooterPagamenti.TotalHeight;
                                }
                            }
                            if (lTrasporto)
                            {
                                if (tabFooterTrasporto != null)
                                {
                                    tabFooterTrasporto.WriteSelectedRows(0, -1, lm, nFinalHeight, oPdfDoc.Writer.DirectContent);
                                    nFinalHeight -= tabFooterTrasporto.TotalHeight;
                                }
                            }

                            if (tabFooterNote != null)
                            {
                                tabFooterNote.WriteSelectedRows(0, -1, lm, nFinalHeight, oPdfDoc.Writer.DirectContent);
                                nFinalHeight -= tabFooterNote.TotalHeight;
                            }
                            if (tabFooterPage != null)
                            {
                                // Intermediate pages get the false variant of the page footer. The
                                // true variant is reserved for the last page.
                                tabFooterPage = GetFooterPage_Scontrino(false);
                                tabFooterPage.WriteSelectedRows(0, -1, lm, nFinalHeight, oPdfDoc.Writer.DirectContent);
                            }

                            // Cancelled documents are stamped with overlay text on every page.
                            if (oDocumento.StatoDocumento == clsDocumento.DefStatoDocumento.StatoDocumentiAnnullato)
                            {
                                AddTextOver("Annullato", 100, 45, nHeaderHeight);
                            }
                            // The next page starts empty, beginning at the first row not yet
                            // written.
                            nHeightDoc = 0;
                            RigaCorrente_Iniziale = RigaCorrente_Finale;

                            oPdfDoc.DocPdf.NewPage();
                        }

                        // Last real row: it is counted and the final page is written. If the
                        // document-discount footer still fits, empty rows pad the body so the
                        // footers sit near the bottom.
                        if (RigaCorrente_Finale == (oDocumento.Righe.Count - 1))
                        {
                            RigaCorrente_Finale++;
                            nHeightDoc += nRowsHeight;

                            nPageNumber++;

                            //Header
                            tabAnagraficaHeader.WriteSelectedRows(0, -1, lm, nHeightPW, oPdfDoc.Writer.DirectContent);
                            tabHeaderDocumento.WriteSelectedRows(0, -1, lm, nHeightPW - tabAnagraficaHeader.TotalHeight, oPdfDoc.Writer.DirectContent);
                            //
                            if (tabHeaderBodyIntegrativo != null)
                            {
                                tabHeaderBodyIntegrativo.WriteSelectedRows(0, -1, lm, nHeightPW - tabAnagraficaHeader.TotalHeight - tabHeaderDocumento.TotalHeight - 0, oPdfDoc.Writer.DirectContent);
                            }
                            tabHeaderBody.WriteSelectedRows(0, -1, lm, nHeightPW - tabAnagraficaHeader.TotalHeight - tabHeaderDocumento.TotalHeight - (tabHeaderBodyIntegrativo != null ? tabHeaderBodyIntegrativo.TotalHeight : 0), oPdfDoc.Writer.DirectContent);
                            // Padding happens only when the body plus the discount footer leave
                            // room below the limit.
                            if ((nHeightDoc + (tabFooterScontoDoc != null ? tabFooterScontoDoc.TotalHeight : 0)) < nFinalHeightPrintDocument)
                            {
                                AddRowBody_Scontrino(tabBody, null);
                                nRowsHeight = tabBody.GetRowHeight(tabBody.Rows.Count - 1);
                                if ((nHeightDoc + (tabFooterScontoDoc != null ? tabFooterScontoDoc.TotalHeight : 0) + nRowsHeight) <= nFinalHeightPrintDocument)
                                {
                                    // Example: with a limit of 445, a body of 300, a discount
                                    // footer of 40 and empty rows of 20, rows are added while
                                    // 340+20 stays under 445. nHeightDoc ends at 400.
                                    while ((nHeightDoc + (tabFooterScontoDoc != null ? tabFooterScontoDoc.TotalHeight : 0) + nRowsHeight) < nFinalHeightPrintDocument)
                                    {
                                        RigaCorrente_Finale++;
                                        nHeightDoc += nRowsHeight;
                                        AddRowBody_Scontrino(tabBody, null);
                                        nRowsHeight = tabBody.GetRowHeight(tabBody.Rows.Count - 1);
                                    }
                                }

                                if (((nFinalHeightPrintDocument - (nHeightDoc + (tabFooterScontoDoc != null ? tabFooterScontoDoc.TotalHeight : 0))) > 0))
                                {
                                    // The last empty row added is capped to the gap still left
                                    // under the limit. In the example above that is 445-440 = 5.
                                    tabBody.Rows[tabBody.Rows.Count - 1].MaxHeights = nFinalHeightPrintDocument - (nHeightDoc + (tabFooterScontoDoc != null ? tabFooterScontoDoc.TotalHeight : 0));
                                }
                            }

                            tabBody.WriteSelectedRows(RigaCorrente_Iniziale, RigaCorrente_Finale, lm, nHeightPW - (nHeaderHeight) - 0, oPdfDoc.Writer.DirectContent);
                            float nFinalHeight = nHeightPW - nHeaderHeight - nHeightDoc - 0;

                            if (tabFooterScontoDoc != null)
                            {
                                tabFooterScontoDoc.WriteSelectedRows(0, -1, lm, nFinalHeight, oPdfDoc.Writer.DirectContent);
                                nFinalHeight -= tabFooterScontoDoc.TotalHeight;
                            }
                            // The footers are rebuilt right before being written on the last page.
                            // Their heights were measured on the tables built at the start of the
                            // copy.
                            tabFooterBody = GetFooterBody_Scontrino(true);
                            if (tabFooterBody != null)
                            {
                                tabFooterBody.WriteSelectedRows(0, -1, lm, nFinalHeight, oPdfDoc.Writer.DirectContent);
                            }
                            // Every footer on the last page follows the padded body, so its y
                            // position depends on the padding done above.
                            nFinalHeight -= (tabFooterBody != null ? tabFooterBody.TotalHeight : 0);

                            if (lIvaCondPag)
                            {
                                if (tabFooterIvaCondPag != null)
                                {
                                    tabFooterIvaCondPag = GetFooterIVACondPag_Scontrino(true);
                                    tabFooterIvaCondPag.WriteSelectedRows(0, -1, lm, nFinalHeight, oPdfDoc.Writer.DirectContent);
                                    nFinalHeight -= tabFooterIvaCondPag.TotalHeight;
                                }
                            }
                            if (lPagamenti)
                            {
                                if (tabFooterPagamenti != null)
                                {
                                    tabFooterPagamenti = GetFooterPagamenti_Scontrino(true);
                                    tabFooterPagamenti.WriteSelectedRows(0, -1, lm, nFinalHeight, oPdfDoc.Writer.DirectContent);
                                    nFinalHeight -= tabFooterPagamenti.TotalHeight;
                                }
                            }
                            if (lTrasporto)
                            {
                                if (tabFooterTrasporto != null)
                                {
                                    tabFooterTrasporto = GetFooterTrasporto_Scontrino(true);
                                    tabFooterTrasporto.WriteSelectedRows(0, -1, lm, nFinalHeight, oPdfDoc.Writer.DirectContent);
                                    nFinalHeight -= tabFooterTrasporto.TotalHeight;
                                }
                            }
                            if (tabFooterNote != null)
                            {
                                tabFooterNote = GetFooterNote_Scontrino(true);
                                tabFooterNote.WriteSelectedRows(0, -1, lm, nFinalHeight, oPdfDoc.Writer.DirectContent);
                                nFinalHeight -= tabFooterNote.TotalHeight;

                            }
                            if (tabFooterPage != null)
                            {
                                tabFooterPage = GetFooterPage_Scontrino(true);
                                tabFooterPage.WriteSelectedRows(0, -1, lm, nFinalHeight, oPdfDoc.Writer.DirectContent);

                            }
                            if (oDocumento.StatoDocumento == clsDocumento.DefStatoDocumento.StatoDocumentiAnnullato)
                            {
                                AddTextOver("Annullato", 100, 45, nHeaderHeight);
                            }
                            // A page break is started only when the final layout overflows the
                            // limit.
                            if ((nHeightDoc + (tabFooterScontoDoc == null ? 0 : tabFooterScontoDoc.TotalHeight) + nRowsHeight) > nFinalHeightPrintDocument)
                            {
                                nHeightDoc = 0;
                                RigaCorrente_Iniziale = RigaCorrente_Finale;
                                oPdfDoc.DocPdf.NewPage();
                            }
                        }
                        else
                        {
                            // The row fits, so it joins the current page's range.
                            nHeightDoc += nRowsHeight;
                            RigaCorrente_Finale++;
                        }
                    }
                }
                // Close writes out the PDF. Without it the file is incomplete.
                oPdfDoc.DocPdf.Close();
                oPdfDoc.DocPdf.Dispose();

            }
            catch (Exception Err)
            {
                // Exceptions are not rethrown. The partial file is removed, so callers detect
                // failure through a missing file.
                Err.ToString();
                RemovePartialPdf(FilePdf);
            }
            finally
            {
                // The wait form is closed and disposed on both success and failure.
                if(frmWait != null)
                {
                    frmWait.Close();
                    frmWait.Dispose();
                }
            }
        }

        /// <summary>
        /// After a failed print: closes the document if it was opened and deletes the partial file.
        /// </summary>
        private void RemovePartialPdf(string FilePdf)
        {
            // Each step has its own guard, so the file is still deleted when closing the document
            // throws.
            try { if (oPdfDoc != null) oPdfDoc.DocPdf.Close(); }
            catch { }
            try { File.Delete(FilePdf); }
            catch { }
        }

        public void PrintToFile(string FilePdf)
        {
            // Forwards with blank copy captions.
            PrintToFile(FilePdf, "", "");
        }
        public void PrintToFile(string FilePdf, string cDescCopia1, string cDescCopia2)
        {
            // Forwards with Silent set to false.
            PrintToFile(FilePdf, cDescCopia1, cDescCopia2, false);         
        }
        //
        #endregion
    }
}
