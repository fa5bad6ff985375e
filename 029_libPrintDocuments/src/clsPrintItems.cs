/*
 * Turns an in-memory layout of pages, rows and items into a PDF file through iTextSharp. Callers
 * fill Pages and then call PrintToFile. PrintToFile reads margin and page-size settings from
 * COMMAND items, opens the document, and walks every page, row and item in dictionary order. Each
 * row becomes a one-row PdfPTable whose column widths come from the items' box widths. That table
 * is written at an absolute position, which moves down by the height of the rows already placed on
 * the page. COMMAND items met during the walk change font size, style, alignment and borders for
 * all later items, and GetFirstItemByType, GetItemByType and ItemsCount search or count the same
 * three-level structure.
 */
using System;
using System.Drawing;

namespace libPrintDocuments
{
    /// <summary>
    /// Holds the pages to print and the PDF being built; the PDF object exists only from the start
    /// of PrintToFile, so the print-area helpers can be used only during that call.
    /// </summary>
    public class clsPrintItems
    {

        #region Variables
        /// <summary>
        /// Created by PrintToFile for the target file; GetWidthPrintArea and GetHeightPrintArea
        /// read its page size and margins, so they need PrintToFile to have set it first.
        /// </summary>
        clsPdfDocument oPdfDoc;
        int nPageNumber;
        string EmptyChar = ((char)0).ToString();
        /// <summary>
        /// Pages to print, each holding rows of items; PrintToFile and the search methods enumerate
        /// this dictionary directly and never sort its keys.
        /// </summary>
        System.Collections.Generic.Dictionary<int,clsPrintAtomPage> oPages = new System.Collections.Generic.Dictionary<int, clsPrintAtomPage>();
        #endregion

        #region Constructors
        public clsPrintItems()
        {

        }
        #endregion

        #region Propertys
        /// <summary>
        /// Returns the dictionary itself, not a copy, so callers add pages to it directly before
        /// calling PrintToFile.
        /// </summary>
        public System.Collections.Generic.Dictionary<int,clsPrintAtomPage> Pages
        {
            get
            {
                return oPages;
            }
        }
        #endregion

        #region ClassMethods
        /// <summary>
        /// Usable width between the side margins; for example A4 portrait, 595 points wide, with
        /// margins of 10 gives 575.
        /// </summary>
        float GetWidthPrintArea()
        {
            return oPdfDoc.DocPdf.PageSize.Width - 
                    oPdfDoc.DocPdf.LeftMargin - 
                    oPdfDoc.DocPdf.RightMargin;
        }
        /// <summary>
        /// Usable height between top and bottom margins; A4 portrait, 842 points high, with margins
        /// of 10 gives 822. PrintToFile uses this as the baseline for each row's top, so it must be
        /// read after SetMargins.
        /// </summary>
        float GetHeightPrintArea()
        {
            return oPdfDoc.DocPdf.PageSize.Height - 
                    oPdfDoc.DocPdf.TopMargin - 
                    oPdfDoc.DocPdf.BottomMargin;
        }
        /// <summary>
        /// Empty cell with or without a full border; because the content is empty no paragraph is
        /// added, so the null font is never used.
        /// </summary>
        iTextSharp.text.pdf.PdfPCell GetDeafultCell(bool Borders)
        {
            return GetDeafultCell(Borders, "", null, 0);
        }
        /// <summary>
        /// Content cell with alignment 0, which is left in iTextSharp's element alignments.
        /// </summary>
        iTextSharp.text.pdf.PdfPCell GetDefaultCell(bool Borders, string cContent, iTextSharp.text.Font oFont)
        {
            return GetDeafultCell(Borders, cContent, oFont, 0);
        }
        /// <summary>
        /// Passes the same four arguments straight to GetDeafultCell.
        /// </summary>
        iTextSharp.text.pdf.PdfPCell GetDefaultCell(bool Borders, string cContent, iTextSharp.text.Font oFont, int nAlign)
        {
            return GetDeafultCell(Borders, cContent, oFont, nAlign);
        }
        /// <summary>
        /// Builds every cell PrintToFile places: left and middle alignment, 3 points of bottom
        /// padding and, when cContent has non-blank text, one paragraph in oFont aligned by nAlign.
        /// cContent must not be null, since Trim is called on it.
        /// </summary>
        iTextSharp.text.pdf.PdfPCell GetDeafultCell(bool Borders, string cContent, iTextSharp.text.Font oFont, int nAlign)
        {
            iTextSharp.text.pdf.PdfPCell oCell = new iTextSharp.text.pdf.PdfPCell();

            if (Borders)
            {
                // These four flags add up to iTextSharp's BOX value, 15, which draws all four
                // sides.
                oCell.Border = iTextSharp.text.Rectangle.BOTTOM_BORDER + iTextSharp.text.Rectangle.TOP_BORDER + iTextSharp.text.Rectangle.LEFT_BORDER + iTextSharp.text.Rectangle.RIGHT_BORDER;
            }
            else
            {
                oCell.Border = iTextSharp.text.Rectangle.NO_BORDER;
            }
            // Cell alignment applies to text added directly to the cell; content added with
            // AddElement, as below, follows the paragraph's own alignment from nAlign instead.
            oCell.HorizontalAlignment = iTextSharp.text.pdf.PdfPCell.ALIGN_LEFT;
            oCell.VerticalAlignment = iTextSharp.text.pdf.PdfPCell.ALIGN_MIDDLE;
            oCell.PaddingBottom = 3;

            // Blank or whitespace-only content leaves the cell empty; the trimmed string is used
            // only for this test.
            if (cContent.Trim() != "")
            {
                iTextSharp.text.Paragraph Par = new iTextSharp.text.Paragraph(cContent ,oFont);
                // nAlign is 0, 1 or 2 as set by the ALIGN command in PrintToFile, matching
                // iTextSharp's left, center and right element alignments.
                Par.Alignment = nAlign;
                Par.Trim();
                oCell.AddElement(Par);
                oCell.Normalize();
            }
            return oCell;
        }
        /// <summary>
        /// Walks pages, rows and items in enumeration order and returns the first item whose
        /// ItemType and ItemTypeValue both equal the arguments, or null when none does. PrintToFile
        /// uses it for page-wide settings such as MARGIN_LEFT, so a setting given twice takes its
        /// first occurrence.
        /// </summary>
        public clsPrintAtomItem GetFirstItemByType(string cItemType, string cItemTypeValue)
        {
            clsPrintAtomItem oItem = null;
            foreach (System.Collections.Generic.KeyValuePair<int, clsPrintAtomPage> oPage in oPages)
            {
                foreach (System.Collections.Generic.KeyValuePair<int, clsPrintAtomRow> oRow in oPage.Value.Rows)
                {
                    foreach (System.Collections.Generic.KeyValuePair<int, clsPrintAtomItem> oItemx in oRow.Value.Items)
                    {
                        // String == compares ordinally and case-sensitively, so "command" or "
                        // COMMAND" does not match "COMMAND".
                        if (oItemx.Value.ItemType == cItemType && oItemx.Value.ItemTypeValue == cItemTypeValue)
                            oItem = oItemx.Value;

                        // A match ends the item loop here and then the row and page loops below,
                        // so later items are never examined.
                        if (oItem != null)
                            break;
                    }
                    if (oItem != null)
                        break;
                }
                if (oItem != null)
                    break;
            }
            return oItem;
        }
        /// <summary>
        /// Collects every item matching both type and value, in walk order, into a new dictionary
        /// keyed 0, 1, 2 and so on. Each entry is a new clsPrintAtomItem built from the match, and
        /// with no match the dictionary is empty rather than null.
        /// </summary>
        public System.Collections.Generic.Dictionary<int, clsPrintAtomItem> GetItemByType(string cItemType, string cItemTypeValue)
        {
            System.Collections.Generic.Dictionary<int, clsPrintAtomItem> oItem = new System.Collections.Generic.Dictionary<int, clsPrintAtomItem>();
            foreach (System.Collections.Generic.KeyValuePair<int, clsPrintAtomPage> oPage in oPages)
            {
                foreach (System.Collections.Generic.KeyValuePair<int, clsPrintAtomRow> oRow in oPage.Value.Rows)
                {
                    foreach (System.Collections.Generic.KeyValuePair<int, clsPrintAtomItem> oItemx in oRow.Value.Items)
                    {
                        if (oItemx.Value.ItemType == cItemType && oItemx.Value.ItemTypeValue == cItemTypeValue)
                            oItem.Add(oItem.Count, new clsPrintAtomItem(oItemx.Value));
                    }
                }
            }
            return oItem;
        }
        /// <summary>
        /// Counts every item across all pages and rows, COMMAND items included, and walks the whole
        /// structure on each read. PrintToFile uses it as the progress bar's maximum because it
        /// also advances the bar once per item of any type.
        /// </summary>
        public int ItemsCount
        {
            get
            {
                int nTotal = 0;
                foreach (System.Collections.Generic.KeyValuePair<int, clsPrintAtomPage> oPage in oPages)
                {
                    foreach (System.Collections.Generic.KeyValuePair<int, clsPrintAtomRow> oRow in oPage.Value.Rows)
                    {
                        foreach (System.Collections.Generic.KeyValuePair<int, clsPrintAtomItem> oItemx in oRow.Value.Items)
                        {
                            nTotal++;
                        }
                    }
                }
                return nTotal;
            }
        }
        #endregion

        #region PrintMethods

        /// <summary>
        /// Builds the PDF in FilePdf while a progress window is shown. Any exception goes on to the
        /// caller, and the window is always closed.
        /// </summary>
        public void PrintToFile(string FilePdf, bool Landscape)
        {
            // The progress window is shown before any work, and the finally block below closes it
            // however the method ends.
            frmPrintWait frmW = new frmPrintWait();
            frmW.Show();
            try
            {
                // Resets the bar to zero and sets its range to the total item count; later calls
                // pass only the running count.
                frmW.UpdatePgBar(0, 0, ItemsCount);
                // Margins default to 10 points each when no matching COMMAND item exists or its
                // value is blank.
                float nMarginLeft = 10, nMarginTop = 10, nMarginRight = 10, nMarginBottom = 10;
                // Created before the settings are read so that the chosen page size can be applied
                // to its document.
                oPdfDoc = new clsPdfDocument(FilePdf);

                // Each lookup walks the whole structure, and the first matching item anywhere in
                // the pages wins.
                clsPrintAtomItem oMarginLeft = GetFirstItemByType("COMMAND", "MARGIN_LEFT");
                // float.Parse reads the value with the current culture's separators; text it
                // cannot parse throws, and the exception goes on to the caller.
                nMarginLeft = (oMarginLeft != null && oMarginLeft.ItemValue.Trim() != "" ? float.Parse(oMarginLeft.ItemValue) : nMarginLeft);
                clsPrintAtomItem oMarginTop = GetFirstItemByType("COMMAND", "MARGIN_TOP");
                nMarginTop = (oMarginTop != null && oMarginTop.ItemValue.Trim() != "" ? float.Parse(oMarginTop.ItemValue) : nMarginTop);
                clsPrintAtomItem oMarginRight = GetFirstItemByType("COMMAND", "MARGIN_RIGHT");
                nMarginRight = (oMarginRight != null && oMarginRight.ItemValue.Trim() != "" ? float.Parse(oMarginRight.ItemValue) : nMarginRight);
                clsPrintAtomItem oMarginBottom = GetFirstItemByType("COMMAND", "MARGIN_BOTTOM");
                nMarginBottom = (oMarginBottom != null && oMarginBottom.ItemValue.Trim() != "" ? float.Parse(oMarginBottom.ItemValue) : nMarginBottom);

                // PAGE_SIZE names one of iTextSharp's predefined sizes. The value is matched
                // exactly, without trimming or case folding, and a name not listed below makes no
                // SetPageSize call.
                clsPrintAtomItem oPageSize = GetFirstItemByType("COMMAND", "PAGE_SIZE");

                if (oPageSize != null && oPageSize.ItemValue != null && oPageSize.ItemValue.Trim() != "")
                {
                    // Portrait: each name maps to the size exactly as iTextSharp defines it.
                    if (!Landscape)
                    {
                        switch (oPageSize.ItemValue)
                        {
                            case "_11X17":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize._11X17);
                                break;
                            case "A0":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.A0);
                                break;
                            case "A1":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.A1);
                                break;
                            case "A10":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.A10);
                                break;
                            case "A2":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.A2);
                                break;
                            case "A3":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.A3);
                                break;
                            case "A4":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.A4);
                                break;
                            case "A5":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.A5);
                                break;
                            case "A6":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.A6);
                                break;
                            case "A7":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.A7);
                                break;
                            case "A8":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.A8);
                                break;
                            case "A9":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.A9);
                                break;
                            case "ARCH_A":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.ArchA);
                                break;
                            case "ARCH_B":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.ArchB);
                                break;
                            case "ARCH_C":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.ArchC);
                                break;
                            case "ARCH_D":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.ArchD);
                                break;
                            case "ARCH_E":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.ArchE);
                                break;
                            case "B0":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.B0);
                                break;
                            case "B1":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.B1);
                                break;
                            case "B10":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.B10);
                                break;
                            case "B2":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.B2);
                                break;
                            case "B3":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.B3);
                                break;
                            case "B4":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.B4);
                                break;
                            case "B5":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.B5);
                                break;
                            case "B6":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.B6);
                                break;
                            case "B7":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.B7);
                                break;
                            case "B8":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.B8);
                                break;
                            case "B9":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.B9);
                                break;
                            case "CROWN_OCTAVO":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.CrownOctavo);
                                break;
                            case "CROWN_QUARTO":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.CrownQuarto);
                                break;
                            case "DEMY_OCTAVO":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.DemyOctavo);
                                break;
                            case "DEMY_QUARTO":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.DemyQuarto);
                                break;
                            case "EXECUTIVE":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.Executive);
                                break;
                            case "FLSA":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.Flsa);
                                break;
                            case "FLSE":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.Flse);
                                break;
                            case "HALFLETTER":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.Halfletter);
                                break;
                            case "ID_1":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.Id1);
                                break;
                            case "ID_2":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.Id2);
                                break;
                            case "ID_3":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.Id3);
                                break;
                            case "LARGE_CROWN_OCTAVO":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.LargeCrownOctavo);
                                break;
                            case "LARGE_CROWN_QUARTO":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.LargeCrownQuarto);
                                break;
                            case "LEDGER":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.Ledger);
                                break;
                            case "LEGAL":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.Legal);
                                break;
                            case "LETTER":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.Letter);
                                break;
                            case "NOTE":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.Note);
                                break;
                            case "PENGUIN_LARGE_PAPERBACK":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.PenguinLargePaperback);
                                break;
                            case "PENGUIN_SMALL_PAPERBACK":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.PenguinSmallPaperback);
                                break;
                            case "POSTCARD":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.Postcard);
                                break;
                            case "ROYAL_OCTAVO":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.RoyalOctavo);
                                break;
                            case "ROYAL_QUARTO":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.RoyalQuarto);
                                break;
                            case "SMALL_PAPERBACK":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.SmallPaperback);
                                break;
                            case "TABLOID":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.Tabloid);
                                break;
                        }
                    }
                    else
                    {
                        // Landscape: the same names, with Rotate() swapping width and height, so
                        // A4 becomes 842 by 595 points.
                        switch (oPageSize.ItemValue)
                        {
                            case "_11X17":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize._11X17.Rotate());
                                break;
                            case "A0":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.A0.Rotate());
                                break;
                            case "A1":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.A1.Rotate());
                                break;
                            case "A10":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.A10.Rotate());
                                break;
                            case "A2":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.A2.Rotate());
                                break;
                            case "A3":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.A3.Rotate());
                                break;
                            case "A4":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.A4.Rotate());
                                break;
                            case "A5":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.A5.Rotate());
                                break;
                            case "A6":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.A6.Rotate());
                                break;
                            case "A7":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.A7.Rotate());
                                break;
                            case "A8":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.A8.Rotate());
                                break;
                            case "A9":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.A9.Rotate());
                                break;
                            case "ARCH_A":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.ArchA.Rotate());
                                break;
                            case "ARCH_B":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.ArchB.Rotate());
                                break;
                            case "ARCH_C":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.ArchC.Rotate());
                                break;
                            case "ARCH_D":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.ArchD.Rotate());
                                break;
                            case "ARCH_E":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.ArchE.Rotate());
                                break;
                            case "B0":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.B0.Rotate());
                                break;
                            case "B1":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.B1.Rotate());
                                break;
                            case "B10":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.B10.Rotate());
                                break;
                            case "B2":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.B2.Rotate());
                                break;
                            case "B3":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.B3.Rotate());
                                break;
                            case "B4":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.B4.Rotate());
                                break;
                            case "B5":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.B5.Rotate());
                                break;
                            case "B6":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.B6.Rotate());
                                break;
                            case "B7":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.B7.Rotate());
                                break;
                            case "B8":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.B8.Rotate());
                                break;
                            case "B9":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.B9.Rotate());
                                break;
                            case "CROWN_OCTAVO":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.CrownOctavo.Rotate());
                                break;
                            case "CROWN_QUARTO":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.CrownQuarto.Rotate());
                                break;
                            case "DEMY_OCTAVO":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.DemyOctavo.Rotate());
                                break;
                            case "DEMY_QUARTO":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.DemyQuarto.Rotate());
                                break;
                            case "EXECUTIVE":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.Executive.Rotate());
                                break;
                            case "FLSA":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.Flsa.Rotate());
                                break;
                            case "FLSE":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.Flse.Rotate());
                                break;
                            case "HALFLETTER":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.Halfletter.Rotate());
                                break;
                            case "ID_1":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.Id1.Rotate());
                                break;
                            case "ID_2":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.Id2.Rotate());
                                break;
                            case "ID_3":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.Id3.Rotate());
                                break;
                            case "LARGE_CROWN_OCTAVO":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.LargeCrownOctavo.Rotate());
                                break;
                            case "LARGE_CROWN_QUARTO":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.LargeCrownQuarto.Rotate());
                                break;
                            case "LEDGER":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.Ledger.Rotate());
                                break;
                            case "LEGAL":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.Legal.Rotate());
                                break;
                            case "LETTER":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.Letter.Rotate());
                                break;
                            case "NOTE":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.Note.Rotate());
                                break;
                            case "PENGUIN_LARGE_PAPERBACK":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.PenguinLargePaperback.Rotate());
                                break;
                            case "PENGUIN_SMALL_PAPERBACK":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.PenguinSmallPaperback.Rotate());
                                break;
                            case "POSTCARD":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.Postcard.Rotate());
                                break;
                            case "ROYAL_OCTAVO":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.RoyalOctavo.Rotate());
                                break;
                            case "ROYAL_QUARTO":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.RoyalQuarto.Rotate());
                                break;
                            case "SMALL_PAPERBACK":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.SmallPaperback.Rotate());
                                break;
                            case "TABLOID":
                                oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.Tabloid.Rotate());
                                break;
                        }
                    }
                }
                else
                {
                    // With no PAGE_SIZE item, or a blank one, A4 is used, rotated when Landscape
                    // is true.
                    if (Landscape)
                        oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.A4.Rotate());
                    else
                        oPdfDoc.DocPdf.SetPageSize(iTextSharp.text.PageSize.A4);
                }
                // Page size and margins are set before Open so the first page already uses them;
                // iTextSharp takes the margins in the order left, right, top, bottom.
                oPdfDoc.DocPdf.SetMargins(nMarginLeft, nMarginRight, nMarginTop, nMarginBottom);
                oPdfDoc.DocPdf.Open();
                // Every page shares one size and one set of margins, so this height is computed
                // once for the whole run.
                float nMaxHeight = GetHeightPrintArea();
                nPageNumber = 0;
                iTextSharp.text.pdf.PdfPTable oTableInRow;
                // Running height of the rows already written on the current page; each new row's
                // top is placed this far below the first row's top.
                float nAcumTableHeight = 0;
                // True until the first page starts, so NewPage is called only between pages and
                // never before the first.
                bool FirtsRow = true;
                int nRow = 0;
                // Formatting state for TEXT and BARCODE cells starts as alignment 0 (left), size
                // 8, regular style and no borders. COMMAND items change it as they are met, and it
                // is never reset, so a setting made on one page carries to all later pages.
                int nAlign = 0;
                int nFontSize = 8;
                System.Drawing.FontStyle oFontStyle = System.Drawing.FontStyle.Regular;
                iTextSharp.text.Font oFont = oPdfDoc.GetFont(oFontStyle, nFontSize);
                bool FormCellBorder = false;
                // Each entry of oPages starts a new PDF page; nothing here compares the
                // accumulated height with nMaxHeight, so page breaks come only from the entries in
                // oPages.
                foreach (System.Collections.Generic.KeyValuePair<int, clsPrintAtomPage> oPage in oPages)
                {
                    if (!FirtsRow)
                        oPdfDoc.DocPdf.NewPage();
                    else
                        FirtsRow = false;

                    // Rows on each page start again at the top of the print area.
                    nAcumTableHeight = 0;
                    foreach (System.Collections.Generic.KeyValuePair<int, clsPrintAtomRow> oRow in oPage.Value.Rows)
                    {
                        // First pass over the row counts the visible items and sums their box
                        // widths; COMMAND items take no column.
                        float nCountWidthItem = 0;
                        int nTotalItems = 0;

                        foreach (System.Collections.Generic.KeyValuePair<int, clsPrintAtomItem> oItem in oRow.Value.Items)
                        {
                            if (oItem.Value.ItemType != "COMMAND")
                            {
                                nTotalItems++;
                                nCountWidthItem = nCountWidthItem + oItem.Value.BoxSize.Width;
                            }
                        }

                        // Second pass turns each visible item's width into a percentage of the row
                        // total, in the same order in which cells are added later.
                        float[] oItemSizes = new float[nTotalItems];
                        int nItemNum = 0;
                        foreach (System.Collections.Generic.KeyValuePair<int, clsPrintAtomItem> oItem in oRow.Value.Items)
                        {
                            if (oItem.Value.ItemType != "COMMAND")
                            {

                                // Example: widths 100 and 300 give 25 and 75. When all widths are
                                // zero, each of n items gets (W / n) * 100 / W, which is 100 / n,
                                // so 4 items get 25 each.
                                if (nCountWidthItem > 0)
                                    oItemSizes[nItemNum] = oItem.Value.BoxSize.Width * 100 / nCountWidthItem;
                                else
                                    oItemSizes[nItemNum] = (GetWidthPrintArea() / nTotalItems) * 100 / GetWidthPrintArea();

                                nItemNum++;
                            }
                        }

                        // A row made only of COMMAND items gives an empty width array, which
                        // PdfPTable rejects, so it gets a table of one column and no cells that
                        // writes nothing and takes no height.
                        oTableInRow = new iTextSharp.text.pdf.PdfPTable(nTotalItems > 0 ? oItemSizes : new float[] { 100 });
                        // A row whose items have widths gets exactly their sum in points, so
                        // widths 100 and 300 make a 400-point table whatever the print area.
                        if (nCountWidthItem > 0)
                            oTableInRow.TotalWidth = nCountWidthItem;
                        else
                        {
                            // With no widths, the table spans the whole print area, 575 points on
                            // A4 portrait with margins of 10.
                            oTableInRow.WidthPercentage = 100;
                            oTableInRow.TotalWidth = GetWidthPrintArea();
                        }
                        oTableInRow.DefaultCell.BorderColor = new iTextSharp.text.BaseColor(System.Drawing.Color.Black);
                        oTableInRow.DefaultCell.BorderWidth = 1;

                        // Third pass runs in item order, so a COMMAND item affects only the cells
                        // after it, in this row and in all later ones.
                        foreach (System.Collections.Generic.KeyValuePair<int, clsPrintAtomItem> oItem in oRow.Value.Items)
                        {
                            // Counts every item, COMMAND ones included, in step with ItemsCount,
                            // so the bar ends at its maximum.
                            nRow++;
                            frmW.UpdatePgBar(nRow);

                            // COMMAND items change the formatting state and add no cell.
                            if (oItem.Value.ItemType == "COMMAND")
                            {
                                if (oItem.Value.ItemTypeValue == "FONTSIZE")
                                {
                                    // int.Parse throws on a blank or fractional size, which ends
                                    // the run; otherwise the font is rebuilt at once with the
                                    // current style.
                                    nFontSize = int.Parse(oItem.Value.ItemValue);
                                    oFont = oPdfDoc.GetFont(oFontStyle, nFontSize);
                                }
                                else if (oItem.Value.ItemTypeValue == "FONTSTYLE")
                                {
                                    // Only these five exact uppercase names are recognised; any
                                    // other value keeps the previous style, though the font is
                                    // still rebuilt below.
                                    if (oItem.Value.ItemValue == "REGULAR")
                                    {
                                        oFontStyle = System.Drawing.FontStyle.Regular;
                                    }
                                    else if (oItem.Value.ItemValue == "BOLD")
                                    {
                                        oFontStyle = System.Drawing.FontStyle.Bold;
                                    }
                                    else if (oItem.Value.ItemValue == "ITALIC")
                                    {
                                        oFontStyle = System.Drawing.FontStyle.Italic;
                                    }
                                    else if (oItem.Value.ItemValue == "STRIKEOUT")
                                    {
                                        oFontStyle = System.Drawing.FontStyle.Strikeout;
                                    }
                                    else if (oItem.Value.ItemValue == "UNDERLINE")
                                    {
                                        oFontStyle = System.Drawing.FontStyle.Underline;
                                    }
                                    oFont = oPdfDoc.GetFont(oFontStyle, nFontSize);
                                }
                                else if (oItem.Value.ItemTypeValue == "ALIGN")
                                {
                                    // Maps to iTextSharp paragraph alignments: left 0, center 1,
                                    // right 2; any other value keeps the previous alignment.
                                    if (oItem.Value.ItemValue == "LEFT")
                                    {
                                        nAlign = 0;
                                    }
                                    else if (oItem.Value.ItemValue == "RIGHT")
                                    {
                                        nAlign = 2;
                                    }
                                    else if (oItem.Value.ItemValue == "CENTER")
                                    {
                                        nAlign = 1;
                                    }
                                }
                                else if (oItem.Value.ItemTypeValue == "BORDER")
                                {
                                    // Any value other than true, ignoring case and surrounding
                                    // spaces, turns borders off for the following cells.
                                    FormCellBorder = (oItem.Value.ItemValue.Trim().ToUpper() == "TRUE");
                                }
                            }
                            else
                            {
                                iTextSharp.text.Image oImg = null;
                                iTextSharp.text.pdf.PdfPCell oCell;

                                // Item types other than TEXT and BARCODE add no cell, but they
                                // still took a column width in the passes above.
                                if (oItem.Value.ItemType == "TEXT")
                                {
                                    // TEXT cells carry the item's value as a paragraph in the
                                    // current font and alignment.
                                    oCell = GetDeafultCell(FormCellBorder,oItem.Value.ItemValue, oFont, nAlign);

                                    // A positive box height fixes the cell height; zero or less
                                    // lets the content decide.
                                    if (oItem.Value.BoxSize.Height > 0)
                                        oCell.FixedHeight = oItem.Value.BoxSize.Height;

                                    oTableInRow.AddCell(oCell);

                                }
                                else if (oItem.Value.ItemType == "BARCODE")
                                {
                                    // BARCODE cells start with no text and hold one image made by
                                    // clsPdfDocument.GetBarcode from the item's value and its
                                    // ItemTypeValue.
                                    oCell = GetDeafultCell(FormCellBorder, "", oFont, nAlign);
                                    oImg = clsPdfDocument.GetBarcode(oPdfDoc.Writer, oItem.Value.ItemValue, oItem.Value.ItemTypeValue, 0);
                                    oCell.AddElement(oImg);
                                    if (oItem.Value.BoxSize.Height > 0)
                                        oCell.FixedHeight = oItem.Value.BoxSize.Height;

                                    oTableInRow.AddCell(oCell);
                                }
                            }
                        }
                        // Writes row 0 of the table straight onto the page content at x equal to
                        // the left margin and top y equal to nMaxHeight - nAcumTableHeight - 5. On
                        // A4 portrait with margins of 10, the first row's top is at 817 points,
                        // and after rows of 20 and 30 points the third row starts at 767.
                        oTableInRow.WriteSelectedRows(0, 1, nMarginLeft, nMaxHeight - nAcumTableHeight - 5, oPdfDoc.Writer.DirectContent);
                        // CalculateHeights(true) gives the table's full height now that its width
                        // is set, and that height moves the next row down.
                        nAcumTableHeight = nAcumTableHeight + oTableInRow.CalculateHeights(true);
                    }
                }
                // Close finishes and writes the PDF; it is reached only when every page was
                // written without an exception.
                oPdfDoc.DocPdf.Close();
            }
            catch
            {
                throw;
            }
            finally
            {
                // Runs on success and on failure, so the progress window does not stay open.
                frmW.Close();
                frmW.Dispose();
            }

        }


        #endregion
    }
}
