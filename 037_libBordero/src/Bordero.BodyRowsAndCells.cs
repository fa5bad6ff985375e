/*
 * Builds the rows of a bordero table in an iTextSharp PDF, filling a PdfPTable cell by cell from
 * DataRow values. PdfPTable places cells left to right and starts a new row once every column is
 * filled, so each method must add exactly as many cells as the table has columns. AddBody and the
 * two total-row methods each add eleven cells per line, so their rows only line up in an
 * eleven-column table. Passing a null row to any of them adds one blank cell per column instead,
 * which gives a spacer line. FillTableHeight pads the table down to a target height. Every cell
 * comes from GetDeafultCell, and all text uses the class's shared font size, blank character and
 * currency format.
 */
namespace libBordero
{
    using System;


    using iTextSharp;
    using iTextSharp.text;
    using iTextSharp.text.pdf;
    using libPrintDocuments;


    using System.Data;
    using System.Data.SqlClient;

    public partial class Bordero
    {
        /// <summary>
        /// Pads a table that is shorter than nHeight by adding one blank cell per column, each
        /// fixed to the missing height. For example, a target of 500 on a table 420 high gives
        /// filler cells 80 high. The loop only uses AbsoluteWidths to count the columns. Callers
        /// choose the edges with nBorder, a sum of Rectangle border flags. A table already at or
        /// above nHeight is left unchanged.
        /// </summary>
        private static void FillTableHeight(clsPdfDocument oPdfDocument, PdfPTable oPdfTable, float nHeight, int nBorder)
        {
            Font oFontDefault = oPdfDocument.GetFont(System.Drawing.FontStyle.Regular, BorderoFontSize);

            // TotalHeight only reflects finished rows, so the caller should call this after the
            // last complete data row.
            if (oPdfTable.TotalHeight < nHeight)
            {
                foreach (float colWidth in oPdfTable.AbsoluteWidths)
                {
                    PdfPCell c = Bordero.GetDeafultCell(false);
                    c.Border = nBorder;

                    var txt = new Paragraph(EmptyChar, oFontDefault);
                    txt.Alignment = 0;
                    c.AddElement(txt);

                    // The gap is recomputed for each cell from the table's current TotalHeight
                    // instead of being fixed once before the loop.
                    c.FixedHeight = nHeight - oPdfTable.TotalHeight;
                    oPdfTable.AddCell(c);
                }
            }
        }

        /// <summary>
        /// Writes one data row: eleven cells, then eleven more in italics when the row is a gift
        /// with an excess quantity. A null oRow writes a single blank line. lFooterBorder adds a
        /// bottom edge to every cell written, to close the table on its last row. Otherwise cells
        /// have only left and right edges, so consecutive rows look like continuous columns.
        /// </summary>
        private static void AddBody(DataRow oRow, clsPdfDocument oPdfDocument, PdfPTable oTabBody, Boolean lFooterBorder)
        {

            Font oFontDefault = oPdfDocument.GetFont(System.Drawing.FontStyle.Regular, BorderoFontSize);
            oPdfDocument.GetFont(System.Drawing.FontStyle.Italic, BorderoFontSize-2);
            Font oFontItalic = oPdfDocument.GetFont(System.Drawing.FontStyle.Italic, BorderoFontSize-2);

            // A null row produces one empty cell per column, with the same side borders and
            // optional bottom border as a data row. This keeps the vertical lines continuous
            // across the spacer.
            if (oRow == null)
            {
                foreach (float colWidth in oTabBody.AbsoluteWidths)
                {
                    PdfPCell c = Bordero.GetDeafultCell(false);
                    c.Border = lFooterBorder ? (Rectangle.LEFT_BORDER + Rectangle.RIGHT_BORDER + Rectangle.BOTTOM_BORDER) : (Rectangle.LEFT_BORDER + Rectangle.RIGHT_BORDER);

                    var txt = new Paragraph(Bordero.EmptyChar, oFontDefault);
                    txt.Alignment = 0;
                    c.AddElement(txt);
                    oTabBody.AddCell(c);
                }
                return;
            }

            // FLAG_OMAGGIO is compared as text, so only a value whose string form is exactly "1"
            // marks a gift row.
            Boolean lOmaggio = (oRow["FLAG_OMAGGIO"].ToString() == "1");
            // These are direct unboxing casts, so the columns must hold non-null decimal values. A
            // DBNull or an integer column throws InvalidCastException before any cell is added.
            Decimal OmaggiEccedIVA = (Decimal)oRow["QTA_OMAGGI_ECCEDENTI_IVA"];
            Decimal Corrispettivo_Prevendita = (Decimal)oRow["CORRISPETTIVO_PREVENDITA"];

            PdfPCell cell = Bordero.GetDeafultCell(false);
            cell.Border = lFooterBorder ? (Rectangle.LEFT_BORDER + Rectangle.RIGHT_BORDER + Rectangle.BOTTOM_BORDER) : (Rectangle.LEFT_BORDER + Rectangle.RIGHT_BORDER);
            // First column is the ticket type, with "*" appended when the presale amount is
            // positive. A presale of 0 or less leaves the text bare.
            var txt1 = new Paragraph(oRow["TIPO_BIGLIETTO"].ToString() + (Corrispettivo_Prevendita > 0 ? "*" : ""), oFontDefault);
            txt1.Alignment = 0;
            cell.AddElement(txt1);
            oTabBody.AddCell(cell);

            cell = Bordero.GetDeafultCell(false);
            cell.Border = lFooterBorder ? (Rectangle.LEFT_BORDER + Rectangle.RIGHT_BORDER + Rectangle.BOTTOM_BORDER) : (Rectangle.LEFT_BORDER + Rectangle.RIGHT_BORDER);
            // Second column is the cancelled quantity, printed as the raw column value with no
            // number format.
            var txt2 = new Paragraph(oRow["QTA_ANNULLATI"].ToString(), oFontDefault);
            txt2.Alignment = Element.ALIGN_RIGHT;
            cell.AddElement(txt2);
            oTabBody.AddCell(cell);

            cell = Bordero.GetDeafultCell(false);
            cell.Border = lFooterBorder ? (Rectangle.LEFT_BORDER + Rectangle.RIGHT_BORDER + Rectangle.BOTTOM_BORDER) : (Rectangle.LEFT_BORDER + Rectangle.RIGHT_BORDER);
            Paragraph txt3;
            // For a gift row with excess, the quantity column shows TOT_QTA minus the excess. The
            // excess then appears by itself in the third column of the italic line below. For
            // example, TOT_QTA 10 with 3 in excess prints 7 here and 3 below.
            if (lOmaggio && OmaggiEccedIVA > 0)
            {
                txt3 = new Paragraph(((decimal)oRow["TOT_QTA"] - OmaggiEccedIVA).ToString(), oFontDefault);
            }
            else
            {
                txt3 = new Paragraph(oRow["TOT_QTA"].ToString(), oFontDefault);
            }

            txt3.Alignment = Element.ALIGN_RIGHT;
            cell.AddElement(txt3);
            oTabBody.AddCell(cell);

            cell = Bordero.GetDeafultCell(false);
            cell.Border = lFooterBorder ? (Rectangle.LEFT_BORDER + Rectangle.RIGHT_BORDER + Rectangle.BOTTOM_BORDER) : (Rectangle.LEFT_BORDER + Rectangle.RIGHT_BORDER);
            // Each amount column picks the _TITOLO value when TITOLO_IVA_PREASSOLTA is exactly
            // "N". Any other value, including empty, picks the _FIGURATIVO value. The choice is
            // unboxed to decimal and formatted with the class currency format.
            var txt3a = new Paragraph(((decimal)(oRow["TITOLO_IVA_PREASSOLTA"].ToString() == "N" ? oRow["NETTO_TITOLO"] : oRow["NETTO_FIGURATIVO"])).ToString(FormatCurrencty), oFontDefault);
            txt3a.Alignment = Element.ALIGN_RIGHT;
            cell.AddElement(txt3a);
            oTabBody.AddCell(cell);

            cell = Bordero.GetDeafultCell(false);
            cell.Border = lFooterBorder ? (Rectangle.LEFT_BORDER + Rectangle.RIGHT_BORDER + Rectangle.BOTTOM_BORDER) : (Rectangle.LEFT_BORDER + Rectangle.RIGHT_BORDER);
            // Columns five and nine stay blank on data rows.
            var txt3b = new Paragraph(Bordero.EmptyChar, oFontDefault);
            txt3b.Alignment = Element.ALIGN_RIGHT;
            cell.AddElement(txt3b);
            oTabBody.AddCell(cell);

            cell = Bordero.GetDeafultCell(false);
            cell.Border = lFooterBorder ? (Rectangle.LEFT_BORDER + Rectangle.RIGHT_BORDER + Rectangle.BOTTOM_BORDER) : (Rectangle.LEFT_BORDER + Rectangle.RIGHT_BORDER);
            var txt4 = new Paragraph(((decimal)(oRow["TITOLO_IVA_PREASSOLTA"].ToString() == "N" ? oRow["IVA_TITOLO"] : oRow["IVA_FIGURATIVA"])).ToString(FormatCurrencty), oFontDefault);
            txt4.Alignment = Element.ALIGN_RIGHT;
            cell.AddElement(txt4);
            oTabBody.AddCell(cell);

            cell = Bordero.GetDeafultCell(false);
            cell.Border = lFooterBorder ? (Rectangle.LEFT_BORDER + Rectangle.RIGHT_BORDER + Rectangle.BOTTOM_BORDER) : (Rectangle.LEFT_BORDER + Rectangle.RIGHT_BORDER);
            var txt5 = new Paragraph(((decimal)(oRow["TITOLO_IVA_PREASSOLTA"].ToString() == "N" ? oRow["CORRISPETTIVO_TITOLO"] : oRow["CORRISPETTIVO_FIGURATIVO"])).ToString(FormatCurrencty), oFontDefault);
            txt5.Alignment = Element.ALIGN_RIGHT;
            cell.AddElement(txt5);
            oTabBody.AddCell(cell);

            cell = Bordero.GetDeafultCell(false);
            cell.Border = lFooterBorder ? (Rectangle.LEFT_BORDER + Rectangle.RIGHT_BORDER + Rectangle.BOTTOM_BORDER) : (Rectangle.LEFT_BORDER + Rectangle.RIGHT_BORDER);
            // Columns eight to eleven hold the totals: total net, blank, total VAT and total
            // amount. They follow the same "N" test as the unit values.
            var txt6 = new Paragraph(((decimal)(oRow["TITOLO_IVA_PREASSOLTA"].ToString() == "N" ? oRow["TOT_NETTO_TITOLO"] : oRow["TOT_NETTO_FIGURATIVO"])).ToString(FormatCurrencty), oFontDefault);
            txt6.Alignment = Element.ALIGN_RIGHT;
            cell.AddElement(txt6);
            oTabBody.AddCell(cell);

            cell = Bordero.GetDeafultCell(false);
            cell.Border = lFooterBorder ? (Rectangle.LEFT_BORDER + Rectangle.RIGHT_BORDER + Rectangle.BOTTOM_BORDER) : (Rectangle.LEFT_BORDER + Rectangle.RIGHT_BORDER);
            var txt6b = new Paragraph(Bordero.EmptyChar, oFontDefault);
            txt6b.Alignment = Element.ALIGN_RIGHT;
            cell.AddElement(txt6b);
            oTabBody.AddCell(cell);


            cell = Bordero.GetDeafultCell(false);
            cell.Border = lFooterBorder ? (Rectangle.LEFT_BORDER + Rectangle.RIGHT_BORDER + Rectangle.BOTTOM_BORDER) : (Rectangle.LEFT_BORDER + Rectangle.RIGHT_BORDER);
            var txt7 = new Paragraph(((decimal)(oRow["TITOLO_IVA_PREASSOLTA"].ToString() == "N" ? oRow["TOT_IVA_TITOLO"] : oRow["TOT_IVA_FIGURATIVA"])).ToString(FormatCurrencty), oFontDefault);
            txt7.Alignment = Element.ALIGN_RIGHT;
            cell.AddElement(txt7);
            oTabBody.AddCell(cell);

            cell = Bordero.GetDeafultCell(false);
            cell.Border = lFooterBorder ? (Rectangle.LEFT_BORDER + Rectangle.RIGHT_BORDER + Rectangle.BOTTOM_BORDER) : (Rectangle.LEFT_BORDER + Rectangle.RIGHT_BORDER);
            var txt8 = new Paragraph(((decimal)(oRow["TITOLO_IVA_PREASSOLTA"].ToString() == "N" ? oRow["TOT_CORRISPETTIVO_TITOLO"] : oRow["TOT_CORRISPETTIVO_FIGURATIVO"])).ToString(FormatCurrencty), oFontDefault);
            txt8.Alignment = Element.ALIGN_RIGHT;
            cell.AddElement(txt8);
            oTabBody.AddCell(cell);

            // Second, italic line for gift rows with an excess. It has the same eleven-column
            // layout as the line above, so the table stays aligned.
            if (lOmaggio && OmaggiEccedIVA > 0)
            {
                cell = Bordero.GetDeafultCell(false);
                cell.Border = lFooterBorder ? (Rectangle.LEFT_BORDER + Rectangle.RIGHT_BORDER + Rectangle.BOTTOM_BORDER) : (Rectangle.LEFT_BORDER + Rectangle.RIGHT_BORDER);
                // Column one is " ecc. " followed by four reference fields joined with single
                // spaces. Each field is printed with ToString, so a DBNull field prints as empty
                // text.
                var txt8a = new Paragraph(" ecc. " + oRow["OMAGGIO_ORA_EVENTO_RIF"].ToString() + " " + oRow["OMAGGIO_ORDINE_DI_POSTO_RIF"].ToString() + " " + oRow["SETTORE_OMAGGIO_RIF"].ToString() + " " + oRow["CAPIENZA"].ToString(), oFontItalic);
                txt8a.Alignment = Element.ALIGN_LEFT;
                cell.AddElement(txt8a);
                oTabBody.AddCell(cell);

                cell = Bordero.GetDeafultCell(false);
                cell.Border = lFooterBorder ? (Rectangle.LEFT_BORDER + Rectangle.RIGHT_BORDER + Rectangle.BOTTOM_BORDER) : (Rectangle.LEFT_BORDER + Rectangle.RIGHT_BORDER);
                var txt8b = new Paragraph(Bordero.EmptyChar, oFontItalic);
                txt8b.Alignment = Element.ALIGN_RIGHT;
                cell.AddElement(txt8b);
                oTabBody.AddCell(cell);

                cell = Bordero.GetDeafultCell(false);
                cell.Border = lFooterBorder ? (Rectangle.LEFT_BORDER + Rectangle.RIGHT_BORDER + Rectangle.BOTTOM_BORDER) : (Rectangle.LEFT_BORDER + Rectangle.RIGHT_BORDER);
                // Column three holds the excess quantity itself, under the reduced quantity shown
                // in the same column above.
                var txt8c = new Paragraph(OmaggiEccedIVA.ToString(), oFontItalic);
                txt8c.Alignment = Element.ALIGN_RIGHT;
                cell.AddElement(txt8c);
                oTabBody.AddCell(cell);

                cell = Bordero.GetDeafultCell(false);
                cell.Border = lFooterBorder ? (Rectangle.LEFT_BORDER + Rectangle.RIGHT_BORDER + Rectangle.BOTTOM_BORDER) : (Rectangle.LEFT_BORDER + Rectangle.RIGHT_BORDER);
                var txt8d = new Paragraph(Bordero.EmptyChar, oFontItalic);
                txt8d.Alignment = Element.ALIGN_RIGHT;
                cell.AddElement(txt8d);
                oTabBody.AddCell(cell);

                cell = Bordero.GetDeafultCell(false);
                cell.Border = lFooterBorder ? (Rectangle.LEFT_BORDER + Rectangle.RIGHT_BORDER + Rectangle.BOTTOM_BORDER) : (Rectangle.LEFT_BORDER + Rectangle.RIGHT_BORDER);
                var txt8e = new Paragraph(Bordero.EmptyChar, oFontItalic);
                txt8e.Alignment = Element.ALIGN_RIGHT;
                cell.AddElement(txt8e);
                oTabBody.AddCell(cell);

                cell = Bordero.GetDeafultCell(false);
                cell.Border = lFooterBorder ? (Rectangle.LEFT_BORDER + Rectangle.RIGHT_BORDER + Rectangle.BOTTOM_BORDER) : (Rectangle.LEFT_BORDER + Rectangle.RIGHT_BORDER);
                var txt8f = new Paragraph(Bordero.EmptyChar, oFontItalic);
                txt8f.Alignment = Element.ALIGN_RIGHT;
                cell.AddElement(txt8f);
                oTabBody.AddCell(cell);

                cell = Bordero.GetDeafultCell(false);
                cell.Border = lFooterBorder ? (Rectangle.LEFT_BORDER + Rectangle.RIGHT_BORDER + Rectangle.BOTTOM_BORDER) : (Rectangle.LEFT_BORDER + Rectangle.RIGHT_BORDER);
                var txt8g = new Paragraph(Bordero.EmptyChar, oFontItalic);
                txt8g.Alignment = Element.ALIGN_RIGHT;
                cell.AddElement(txt8g);
                oTabBody.AddCell(cell);

                cell = Bordero.GetDeafultCell(false);
                cell.Border = lFooterBorder ? (Rectangle.LEFT_BORDER + Rectangle.RIGHT_BORDER + Rectangle.BOTTOM_BORDER) : (Rectangle.LEFT_BORDER + Rectangle.RIGHT_BORDER);
                var txt8h = new Paragraph(Bordero.EmptyChar, oFontItalic);
                txt8h.Alignment = Element.ALIGN_RIGHT;
                cell.AddElement(txt8h);
                oTabBody.AddCell(cell);

                cell = Bordero.GetDeafultCell(false);
                cell.Border = lFooterBorder ? (Rectangle.LEFT_BORDER + Rectangle.RIGHT_BORDER + Rectangle.BOTTOM_BORDER) : (Rectangle.LEFT_BORDER + Rectangle.RIGHT_BORDER);
                var txt8i = new Paragraph(Bordero.EmptyChar, oFontItalic);
                txt8i.Alignment = Element.ALIGN_RIGHT;
                cell.AddElement(txt8i);
                oTabBody.AddCell(cell);
                
                cell = Bordero.GetDeafultCell(false);
                cell.Border = lFooterBorder ? (Rectangle.LEFT_BORDER + Rectangle.RIGHT_BORDER + Rectangle.BOTTOM_BORDER) : (Rectangle.LEFT_BORDER + Rectangle.RIGHT_BORDER);
                // Column ten holds the VAT on the excess gifts. This value must also be a non-null
                // decimal.
                var txt8j = new Paragraph(((decimal)oRow["IVA_OMAGGI_ECCEDENTI"]).ToString(FormatCurrencty), oFontItalic);
                txt8j.Alignment = Element.ALIGN_RIGHT;
                cell.AddElement(txt8j);
                oTabBody.AddCell(cell);

                cell = Bordero.GetDeafultCell(false);
                cell.Border = lFooterBorder ? (Rectangle.LEFT_BORDER + Rectangle.RIGHT_BORDER + Rectangle.BOTTOM_BORDER) : (Rectangle.LEFT_BORDER + Rectangle.RIGHT_BORDER);
                // Column eleven repeats the row's total amount, using the same "N" test as the
                // line above.
                var txt8k = new Paragraph(((decimal)(oRow["TITOLO_IVA_PREASSOLTA"].ToString() == "N" ? oRow["TOT_CORRISPETTIVO_TITOLO"] : oRow["TOT_CORRISPETTIVO_FIGURATIVO"])).ToString(FormatCurrencty), oFontItalic);
                txt8k.Alignment = Element.ALIGN_RIGHT;
                cell.AddElement(txt8k);
                oTabBody.AddCell(cell);

            }

        }

        /// <summary>
        /// Writes the "Totale IVA da Assolvere" total row, or a blank spacer line when oRow is
        /// null. A data row's label, net total and amount total fall in columns one, eight and
        /// eleven, matching the total columns of AddBody. The other eight cells are blank. The
        /// whole row uses an italic font.
        /// </summary>
        private static void AddBodyIvaDaAssolvere(DataRow oRow, clsPdfDocument oPdfDocument, PdfPTable oTabBody)
        {
            Font oFontDefault = oPdfDocument.GetFont(System.Drawing.FontStyle.Italic, BorderoFontSize);

            // The spacer has side borders only, with no top or bottom edge, so it sits between
            // rows without splitting the columns.
            if (oRow == null)
            {
                foreach (float colWidth in oTabBody.AbsoluteWidths)
                {
                    PdfPCell c = Bordero.GetDeafultCell(false);
                    c.Border = Rectangle.LEFT_BORDER + Rectangle.RIGHT_BORDER;

                    var txtCol = new Paragraph(Bordero.EmptyChar, oFontDefault);
                    txtCol.Alignment = 0;
                    c.AddElement(txtCol);
                    oTabBody.AddCell(c);
                }

                return;
            }

            // GetDeafultCell(true) starts from a full box, but the border is then replaced with
            // top, left and right edges. This draws a rule above the total row and leaves it open
            // at the bottom.
            PdfPCell cell = Bordero.GetDeafultCell(true);
            cell.Border = Rectangle.TOP_BORDER + Rectangle.RIGHT_BORDER + Rectangle.LEFT_BORDER;
            var txt = new Paragraph("Totale IVA da Assolvere", oFontDefault);
            txt.Alignment = 0;
            cell.AddElement(txt);
            oTabBody.AddCell(cell);

            PdfPCell cellEmpty4 = Bordero.GetDeafultCell(true);
            cellEmpty4.Border = Rectangle.TOP_BORDER + Rectangle.RIGHT_BORDER + Rectangle.LEFT_BORDER;
            var txtEmpty4 = new Paragraph(Bordero.EmptyChar, oFontDefault);
            txtEmpty4.Alignment = Element.ALIGN_RIGHT;
            cellEmpty4.AddElement(txtEmpty4);
            oTabBody.AddCell(cellEmpty4);

            PdfPCell cellEmpty5 = Bordero.GetDeafultCell(true);
            cellEmpty5.Border = Rectangle.TOP_BORDER + Rectangle.RIGHT_BORDER + Rectangle.LEFT_BORDER;
            var txtEmpty5 = new Paragraph(Bordero.EmptyChar, oFontDefault);
            txtEmpty5.Alignment = Element.ALIGN_RIGHT;
            cellEmpty5.AddElement(txtEmpty5);
            oTabBody.AddCell(cellEmpty5);

            PdfPCell cellEmpty6 = Bordero.GetDeafultCell(true);
            cellEmpty6.Border = Rectangle.TOP_BORDER + Rectangle.RIGHT_BORDER + Rectangle.LEFT_BORDER;
            var txtEmpty6 = new Paragraph(Bordero.EmptyChar, oFontDefault);
            txtEmpty6.Alignment = Element.ALIGN_RIGHT;
            cellEmpty6.AddElement(txtEmpty6);
            oTabBody.AddCell(cellEmpty6);

            PdfPCell cellEmpty7 = Bordero.GetDeafultCell(true);
            cellEmpty7.Border = Rectangle.TOP_BORDER + Rectangle.RIGHT_BORDER + Rectangle.LEFT_BORDER;
            var txtEmpty7 = new Paragraph(Bordero.EmptyChar, oFontDefault);
            txtEmpty7.Alignment = Element.ALIGN_RIGHT;
            cellEmpty7.AddElement(txtEmpty7);
            oTabBody.AddCell(cellEmpty7);

            PdfPCell cellEmpty8 = Bordero.GetDeafultCell(true);
            cellEmpty8.Border = Rectangle.TOP_BORDER + Rectangle.RIGHT_BORDER + Rectangle.LEFT_BORDER;
            var txtEmpty8 = new Paragraph(Bordero.EmptyChar, oFontDefault);
            txtEmpty8.Alignment = Element.ALIGN_RIGHT;
            cellEmpty8.AddElement(txtEmpty8);
            oTabBody.AddCell(cellEmpty8);

            PdfPCell cellEmpty15 = Bordero.GetDeafultCell(true);
            cellEmpty15.Border = Rectangle.TOP_BORDER + Rectangle.RIGHT_BORDER + Rectangle.LEFT_BORDER;
            var txtEmpty15 = new Paragraph(Bordero.EmptyChar, oFontDefault);
            txtEmpty15.Alignment = Element.ALIGN_RIGHT;
            cellEmpty15.AddElement(txtEmpty15);
            oTabBody.AddCell(cellEmpty15);

            PdfPCell cell1 = Bordero.GetDeafultCell(true);
            cell1.Border = Rectangle.TOP_BORDER + Rectangle.RIGHT_BORDER + Rectangle.LEFT_BORDER;
            // Column eight shows B_TOT_NETTO_TITOLO. It is unboxed to decimal, so a DBNull value
            // throws.
            var txt1 = new Paragraph(((decimal)oRow["B_TOT_NETTO_TITOLO"]).ToString(FormatCurrencty), oFontDefault);
            txt1.Alignment = Element.ALIGN_RIGHT;
            cell1.AddElement(txt1);
            oTabBody.AddCell(cell1);

            PdfPCell cellEmpty9 = Bordero.GetDeafultCell(true);
            cellEmpty9.Border = Rectangle.TOP_BORDER + Rectangle.RIGHT_BORDER + Rectangle.LEFT_BORDER;
            var txtEmpty9 = new Paragraph(Bordero.EmptyChar, oFontDefault);
            txtEmpty9.Alignment = Element.ALIGN_RIGHT;
            cellEmpty9.AddElement(txtEmpty9);
            oTabBody.AddCell(cellEmpty9);

            PdfPCell cellEmpty10 = Bordero.GetDeafultCell(true);
            cellEmpty10.Border = Rectangle.TOP_BORDER + Rectangle.RIGHT_BORDER + Rectangle.LEFT_BORDER;
            var txtEmpty10 = new Paragraph(Bordero.EmptyChar, oFontDefault);
            txtEmpty10.Alignment = Element.ALIGN_RIGHT;
            cellEmpty10.AddElement(txtEmpty10);
            oTabBody.AddCell(cellEmpty10);

            PdfPCell cell3 = Bordero.GetDeafultCell(true);
            cell3.Border = Rectangle.TOP_BORDER + Rectangle.RIGHT_BORDER + Rectangle.LEFT_BORDER;
            // Column eleven shows B_TOT_CORRISPETTIVO_TITOLO, formatted like the body amounts.
            var txt3 = new Paragraph(((decimal)oRow["B_TOT_CORRISPETTIVO_TITOLO"]).ToString(FormatCurrencty), oFontDefault);
            txt3.Alignment = Element.ALIGN_RIGHT;
            cell3.AddElement(txt3);
            oTabBody.AddCell(cell3);
        }

        /// <summary>
        /// Writes the "Totale IVA Preassolta" total row, the same way as AddBodyIvaDaAssolvere. The
        /// only difference is that it reads the B_TOT_..._FIGURATIVO columns. The eleven-cell
        /// layout and the null-row spacer behave the same way.
        /// </summary>
        private static void AddBodyIvaPreAssolta(DataRow oRow, clsPdfDocument oPdfDocument, PdfPTable oTabBody)
        {
            Font oFontDefault = oPdfDocument.GetFont(System.Drawing.FontStyle.Italic, BorderoFontSize);

            if (oRow == null)
            {
                foreach (float colWidth in oTabBody.AbsoluteWidths)
                {
                    PdfPCell c = Bordero.GetDeafultCell(false);
                    c.Border = Rectangle.LEFT_BORDER + Rectangle.RIGHT_BORDER;

                    var txtCol = new Paragraph(Bordero.EmptyChar, oFontDefault);
                    txtCol.Alignment = 0;
                    c.AddElement(txtCol);
                    oTabBody.AddCell(c);
                }

                return;
            }

            PdfPCell cell = Bordero.GetDeafultCell(true);
            cell.Border = Rectangle.TOP_BORDER + Rectangle.RIGHT_BORDER + Rectangle.LEFT_BORDER;
            // The label is 21 characters, longer than the width of 15, so PadLeft and PadRight
            // return it unchanged.
            var txt = new Paragraph("Totale IVA Preassolta".PadLeft(15, '_').PadRight(15, '_'), oFontDefault);
            txt.Alignment = 0;
            cell.AddElement(txt);
            oTabBody.AddCell(cell);

            PdfPCell cellEmpty4 = Bordero.GetDeafultCell(true);
            cellEmpty4.Border = Rectangle.TOP_BORDER + Rectangle.RIGHT_BORDER + Rectangle.LEFT_BORDER;
            var txtEmpty4 = new Paragraph(Bordero.EmptyChar, oFontDefault);
            txtEmpty4.Alignment = Element.ALIGN_RIGHT;
            cellEmpty4.AddElement(txtEmpty4);
            oTabBody.AddCell(cellEmpty4);

            PdfPCell cellEmpty5 = Bordero.GetDeafultCell(true);
            cellEmpty5.Border = Rectangle.TOP_BORDER + Rectangle.RIGHT_BORDER + Rectangle.LEFT_BORDER;
            var txtEmpty5 = new Paragraph(Bordero.EmptyChar, oFontDefault);
            txtEmpty5.Alignment = Element.ALIGN_RIGHT;
            cellEmpty5.AddElement(txtEmpty5);
            oTabBody.AddCell(cellEmpty5);

            PdfPCell cellEmpty6 = Bordero.GetDeafultCell(true);
            cellEmpty6.Border = Rectangle.TOP_BORDER + Rectangle.RIGHT_BORDER + Rectangle.LEFT_BORDER;
            var txtEmpty6 = new Paragraph(Bordero.EmptyChar, oFontDefault);
            txtEmpty6.Alignment = Element.ALIGN_RIGHT;
            cellEmpty6.AddElement(txtEmpty6);
            oTabBody.AddCell(cellEmpty6);

            PdfPCell cellEmpty7 = Bordero.GetDeafultCell(true);
            cellEmpty7.Border = Rectangle.TOP_BORDER + Rectangle.RIGHT_BORDER + Rectangle.LEFT_BORDER;
            var txtEmpty7 = new Paragraph(Bordero.EmptyChar, oFontDefault);
            txtEmpty7.Alignment = Element.ALIGN_RIGHT;
            cellEmpty7.AddElement(txtEmpty7);
            oTabBody.AddCell(cellEmpty7);

            PdfPCell cellEmpty8 = Bordero.GetDeafultCell(true);
            cellEmpty8.Border = Rectangle.TOP_BORDER + Rectangle.RIGHT_BORDER + Rectangle.LEFT_BORDER;
            var txtEmpty8 = new Paragraph(Bordero.EmptyChar, oFontDefault);
            txtEmpty8.Alignment = Element.ALIGN_RIGHT;
            cellEmpty8.AddElement(txtEmpty8);
            oTabBody.AddCell(cellEmpty8);

            PdfPCell cellEmpty15 = Bordero.GetDeafultCell(true);
            cellEmpty15.Border = Rectangle.TOP_BORDER + Rectangle.RIGHT_BORDER + Rectangle.LEFT_BORDER;
            var txtEmpty15 = new Paragraph(Bordero.EmptyChar, oFontDefault);
            txtEmpty15.Alignment = Element.ALIGN_RIGHT;
            cellEmpty15.AddElement(txtEmpty15);
            oTabBody.AddCell(cellEmpty15);

            PdfPCell cell1 = Bordero.GetDeafultCell(true);
            cell1.Border = Rectangle.TOP_BORDER + Rectangle.RIGHT_BORDER + Rectangle.LEFT_BORDER;
            // Column eight shows the net total from the figurative column, which lines up under
            // the body's total-net column.
            var txt1 = new Paragraph(((decimal)oRow["B_TOT_NETTO_FIGURATIVO"]).ToString(FormatCurrencty), oFontDefault);
            txt1.Alignment = Element.ALIGN_RIGHT;
            cell1.AddElement(txt1);
            oTabBody.AddCell(cell1);

            PdfPCell cellEmpty9 = Bordero.GetDeafultCell(true);
            cellEmpty9.Border = Rectangle.TOP_BORDER + Rectangle.RIGHT_BORDER + Rectangle.LEFT_BORDER;
            var txtEmpty9 = new Paragraph(Bordero.EmptyChar, oFontDefault);
            txtEmpty9.Alignment = Element.ALIGN_RIGHT;
            cellEmpty9.AddElement(txtEmpty9);
            oTabBody.AddCell(cellEmpty9);

            PdfPCell cellEmpty10 = Bordero.GetDeafultCell(true);
            cellEmpty10.Border = Rectangle.TOP_BORDER + Rectangle.RIGHT_BORDER + Rectangle.LEFT_BORDER;
            var txtEmpty10 = new Paragraph(Bordero.EmptyChar, oFontDefault);
            txtEmpty10.Alignment = Element.ALIGN_RIGHT;
            cellEmpty10.AddElement(txtEmpty10);
            oTabBody.AddCell(cellEmpty10);

            PdfPCell cell3 = Bordero.GetDeafultCell(true);
            cell3.Border = Rectangle.TOP_BORDER + Rectangle.RIGHT_BORDER + Rectangle.LEFT_BORDER;
            // Column eleven shows the figurative amount total, which lines up under the body's
            // total-amount column.
            var txt3 = new Paragraph(((decimal)oRow["B_TOT_CORRISPETTIVO_FIGURATIVO"]).ToString(FormatCurrencty), oFontDefault);
            txt3.Alignment = Element.ALIGN_RIGHT;
            cell3.AddElement(txt3);
            oTabBody.AddCell(cell3);
        }

        /// <summary>
        /// Usable width is the page width minus the left and right margins. For example, a
        /// 595-point page with 36-point margins leaves 523.
        /// </summary>
        private static float GetWidthPrintArea(clsPdfDocument oPdfDocument)
        {
            return oPdfDocument.DocPdf.PageSize.Width - oPdfDocument.DocPdf.LeftMargin - oPdfDocument.DocPdf.RightMargin;
        }
        /// <summary>
        /// Usable height is the page height minus both margins and a further 20 points. For
        /// example, 842 minus 36 and 36 minus 20 leaves 750.
        /// </summary>
        private static float GetHeightPrintArea(clsPdfDocument oPdfDocument) // Elimino a dabase la quotazione di 20
        {
            return oPdfDocument.DocPdf.PageSize.Height - oPdfDocument.DocPdf.TopMargin - oPdfDocument.DocPdf.BottomMargin - 20f;
        }
        /// <summary>
        /// Shortcut for an empty cell. It passes empty content, so no paragraph is added and the
        /// null font is never used.
        /// </summary>
        private static PdfPCell GetDeafultCell(Boolean Borders) // Indica se bisogna avere i bordini per ogni cella
        {
            return Bordero.GetDeafultCell(Borders, "", null, 0);
        }
        /// <summary>
        /// Spelled GetDefaultCell but forwards to GetDeafultCell with left alignment (0).
        /// </summary>
        private static PdfPCell GetDefaultCell(Boolean Borders, string cContent, Font oFont)
        {
            return Bordero.GetDeafultCell(Borders, cContent, oFont, 0);
        }
        /// <summary>
        /// Forwards to GetDeafultCell unchanged, letting callers choose the paragraph alignment.
        /// </summary>
        private static PdfPCell GetDefaultCell(Boolean Borders, string cContent, Font oFont, int nAlign)
        {
            return Bordero.GetDeafultCell(Borders, cContent, oFont, nAlign);
        }

        /// <summary>
        /// Central cell factory for this class. It sets either a full box border or no border, left
        /// and middle alignment, no top padding and 4 points of bottom padding. It adds a paragraph
        /// only when cContent holds something other than whitespace. A null cContent throws on
        /// Trim. Callers in this file usually overwrite Border and add their own paragraph
        /// afterwards.
        /// </summary>
        private static PdfPCell GetDeafultCell(Boolean Borders, string cContent, Font oFont, int nAlign) // Indica se bisogna avere i bordini per ogni cella
        {
            PdfPCell cell = new PdfPCell();

            if (Borders)
            {
                cell.Border = Rectangle.BOX;
            }
            else
            {
                cell.Border = 0;
            }

            // Once a paragraph is added with AddElement, iText lays the cell out in composite mode
            // and ignores this cell alignment. That is why every paragraph created here and by
            // callers sets its own Alignment.
            cell.HorizontalAlignment = Element.ALIGN_LEFT;
            cell.VerticalAlignment = Element.ALIGN_MIDDLE;
            cell.PaddingTop = 0;
            // The 4-point bottom padding adds to each row's height, and so to the TotalHeight that
            // FillTableHeight compares against.
            cell.PaddingBottom = 4;

            // Whitespace-only content is treated as empty, so the cell gets no paragraph and oFont
            // may then be null.
            if (cContent.Trim() != "")
            {
                Paragraph txt = new Paragraph(cContent, oFont);
                txt.Alignment = nAlign;
                txt.Trim();
                cell.AddElement(txt);
                cell.Normalize();
            }
            

            return cell;
        }
    }
}
