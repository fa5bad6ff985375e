/*
 * Builds the iTextSharp tables that make up the footer and totals area of a bordero page. Each
 * builder reads only the first row of the supplied DataTable, formats decimal columns with
 * FormatCurrencty, and builds its cells with the shared GetDeafultCell, EmptyChar, BorderoFontSize
 * and GetWidthPrintArea helpers. The DEM/net, IVA and body tables share one 11-column grid whose
 * width is the print area minus the GetQuadroC table width minus 3 points. The two footer builders
 * take a null table and then draw the same grid with blank cells. FillTableHeight pads a table
 * with one extra row so that it reaches a target height.
 */
using System.Data;
using iTextSharp.text;
using iTextSharp.text.pdf;
using System.Drawing;
using Font = iTextSharp.text.Font;
using Rectangle = iTextSharp.text.Rectangle;

namespace libBordero
{
    public partial class Bordero
    {
        /// <summary>
        /// Builds a two-column summary box: the net total, an optional discount, two further net
        /// amounts and the DEM calculation base. With a null oTable it returns a box with the same
        /// number of rows, all blank, plus a closing note, so its height and outline do not depend
        /// on whether data is passed. With a non-null oTable, row 0 must hold the B_TOT_NETTO_BORD,
        /// B_BASE_DEM, B_OMAGGI_DEM, B_SUPPL_DEM and BASE_DEM_BORDERO columns as decimals.
        /// </summary>
        private static PdfPTable GetFooterBaseDEM(DataTable oTable, clsPdfDocument oPdfDocument)
        {
            Paragraph oPar;
            PdfPCell oCell;
            // Relative widths 60:40 split the box into a label column and a right-aligned amount
            // column.
            PdfPTable oPdfTabFooterBaseDEM = new PdfPTable(new float[] { 60, 40 });
            // The box takes a fifth of the printable width. For example, a 500-point print area
            // gives a 100-point box, with columns of 60 and 40 points.
            oPdfTabFooterBaseDEM.TotalWidth = GetWidthPrintArea(oPdfDocument) / 5;
            oPdfTabFooterBaseDEM.DefaultCell.BorderColor = new BaseColor(System.Drawing.Color.Black);
            oPdfTabFooterBaseDEM.DefaultCell.BorderWidth = 1;
            // The 1-point font keeps the full-width spacer rows very short, so they add only a
            // thin gap.
            Font oFontSpazio = oPdfDocument.GetFont(FontStyle.Regular, 1);
            Font oFontValue = oPdfDocument.GetFont(FontStyle.Regular, BorderoFontSize);
            Font oFontTitle = oPdfDocument.GetFont(FontStyle.Bold, BorderoFontSize);
            // Null table: the same rows are drawn with EmptyChar in every cell, so the layout
            // matches the populated branch.
            if (oTable == null)
            {
                // First row is a spacer spanning both columns, matching the spacer row in the
                // populated branch.
                oCell = GetDeafultCell(false);
                oPar = new Paragraph(EmptyChar, oFontSpazio);
                oPar.Alignment = Element.ALIGN_LEFT;
                oCell.AddElement(oPar);
                oCell.Colspan = 2;
                oPdfTabFooterBaseDEM.AddCell(oCell);

                // Pairs with TOP|LEFT on the label and TOP|RIGHT on the value draw a horizontal
                // rule above the row and close the box at both sides.
                oCell = GetDeafultCell(false);
                oCell.Border = Rectangle.TOP_BORDER | Rectangle.LEFT_BORDER;
                oPar = new Paragraph(EmptyChar, oFontValue);
                oPar.Alignment = Element.ALIGN_LEFT;
                oCell.AddElement(oPar);
                oPdfTabFooterBaseDEM.AddCell(oCell);
                oCell = GetDeafultCell(false);
                oCell.Border = Rectangle.TOP_BORDER | Rectangle.RIGHT_BORDER;
                oPar = new Paragraph(EmptyChar, oFontValue);
                oPar.Alignment = Element.ALIGN_RIGHT;
                oCell.AddElement(oPar);
                oPdfTabFooterBaseDEM.AddCell(oCell);

                oCell = GetDeafultCell(false);
                oCell.Border = Rectangle.TOP_BORDER | Rectangle.LEFT_BORDER;
                oPar = new Paragraph(EmptyChar, oFontValue);
                oPar.Alignment = Element.ALIGN_LEFT;
                oCell.AddElement(oPar);
                oPdfTabFooterBaseDEM.AddCell(oCell);
                oCell = GetDeafultCell(false);
                oCell.Border = Rectangle.TOP_BORDER | Rectangle.RIGHT_BORDER;
                oPar = new Paragraph(EmptyChar, oFontValue);
                oPar.Alignment = Element.ALIGN_RIGHT;
                oCell.AddElement(oPar);
                oPdfTabFooterBaseDEM.AddCell(oCell);

                // These rows have only side borders, so no rule separates them from the row above.
                oCell = GetDeafultCell(false);
                oCell.Border = Rectangle.LEFT_BORDER;
                oPar = new Paragraph(EmptyChar, oFontValue);
                oPar.Alignment = Element.ALIGN_LEFT;
                oCell.AddElement(oPar);
                oPdfTabFooterBaseDEM.AddCell(oCell);
                oCell = GetDeafultCell(false);
                oCell.Border = Rectangle.RIGHT_BORDER;
                oPar = new Paragraph(EmptyChar, oFontValue);
                oPar.Alignment = Element.ALIGN_RIGHT;
                oCell.AddElement(oPar);
                oPdfTabFooterBaseDEM.AddCell(oCell);

                oCell = GetDeafultCell(false);
                oCell.Border = Rectangle.LEFT_BORDER;
                oPar = new Paragraph(EmptyChar, oFontValue);
                oPar.Alignment = Element.ALIGN_LEFT;
                oCell.AddElement(oPar);
                oPdfTabFooterBaseDEM.AddCell(oCell);
                oCell = GetDeafultCell(false);
                oCell.Border = Rectangle.RIGHT_BORDER;
                oPar = new Paragraph(EmptyChar, oFontValue);
                oPar.Alignment = Element.ALIGN_RIGHT;
                oCell.AddElement(oPar);
                oPdfTabFooterBaseDEM.AddCell(oCell);
                // The closing row spans both columns and carries bottom, left and right borders.
                // It seals the box and shows a centred note in place of the amounts.
                oCell = GetDeafultCell(false);
                oCell.Border = Rectangle.BOTTOM_BORDER | Rectangle.LEFT_BORDER | Rectangle.RIGHT_BORDER;
                oPar = new Paragraph("vedi ultima pagina", oFontValue);
                oPar.Alignment = Element.ALIGN_CENTER;
                oCell.AddElement(oPar);
                oCell.Colspan = 2;
                oPdfTabFooterBaseDEM.AddCell(oCell);
            }
            else
            {
                oCell = GetDeafultCell(false);
                oPar = new Paragraph(EmptyChar, oFontSpazio);
                oPar.Alignment = Element.ALIGN_LEFT;
                oCell.AddElement(oPar);
                oCell.Colspan = 2;
                oPdfTabFooterBaseDEM.AddCell(oCell);

                // Populated branch: the first data row shows the net total from B_TOT_NETTO_BORD.
                oCell = GetDeafultCell(false);
                oCell.Border = Rectangle.TOP_BORDER | Rectangle.LEFT_BORDER;
                oPar = new Paragraph("Totale Netto", oFontValue);
                oPar.Alignment = Element.ALIGN_LEFT;
                oCell.AddElement(oPar);
                oPdfTabFooterBaseDEM.AddCell(oCell);
                oCell = GetDeafultCell(false);
                oCell.Border = Rectangle.TOP_BORDER | Rectangle.RIGHT_BORDER;
                // The direct (decimal) unboxing throws InvalidCastException if the column holds
                // any other type, DBNull included.
                oPar = new Paragraph(((decimal)oTable.Rows[0]["B_TOT_NETTO_BORD"]).ToString(FormatCurrencty), oFontValue);
                oPar.Alignment = Element.ALIGN_RIGHT;
                oCell.AddElement(oPar);
                oPdfTabFooterBaseDEM.AddCell(oCell);

                // A discount row appears only when the net total exceeds the DEM base. For
                // example, net 1000.00 and base 900.00 print "Sconto P10" with a value of "-"
                // followed by 100.00 in FormatCurrencty. Equal values, or a base above the net,
                // fall to the blank row.
                if (((decimal)oTable.Rows[0]["B_TOT_NETTO_BORD"]) > ((decimal)oTable.Rows[0]["B_BASE_DEM"]))
                {
                    oCell = GetDeafultCell(false);
                    oCell.Border = Rectangle.TOP_BORDER | Rectangle.LEFT_BORDER;
                    oPar = new Paragraph("Sconto P10", oFontValue);
                    oPar.Alignment = Element.ALIGN_LEFT;
                    oCell.AddElement(oPar);
                    oPdfTabFooterBaseDEM.AddCell(oCell);
                    oCell = GetDeafultCell(false);
                    oCell.Border = Rectangle.TOP_BORDER | Rectangle.RIGHT_BORDER;
                    oPar = new Paragraph("-" + ((decimal)oTable.Rows[0]["B_TOT_NETTO_BORD"] - (decimal)oTable.Rows[0]["B_BASE_DEM"]).ToString(FormatCurrencty), oFontValue);
                    oPar.Alignment = Element.ALIGN_RIGHT;
                    oCell.AddElement(oPar);
                    oPdfTabFooterBaseDEM.AddCell(oCell);
                }
                else
                {
                    // When there is no discount, a blank pair keeps the row count, and so the box
                    // height, the same as when the discount row appears.
                    oCell = GetDeafultCell(false);
                    oCell.Border = Rectangle.TOP_BORDER | Rectangle.LEFT_BORDER;
                    oPar = new Paragraph(EmptyChar, oFontValue);
                    oPar.Alignment = Element.ALIGN_LEFT;
                    oCell.AddElement(oPar);
                    oPdfTabFooterBaseDEM.AddCell(oCell);
                    oCell = GetDeafultCell(false);
                    oCell.Border = Rectangle.TOP_BORDER | Rectangle.RIGHT_BORDER;
                    oPar = new Paragraph(EmptyChar, oFontValue);
                    oPar.Alignment = Element.ALIGN_RIGHT;
                    oCell.AddElement(oPar);
                    oPdfTabFooterBaseDEM.AddCell(oCell);
                }

                // Gift and supplement amounts are shown as read from B_OMAGGI_DEM and B_SUPPL_DEM.
                // Nothing here adds them to or compares them with the other figures.
                oCell = GetDeafultCell(false);
                oCell.Border = Rectangle.LEFT_BORDER;
                oPar = new Paragraph("Netto Omaggi Eccedenti", oFontValue);
                oPar.Alignment = Element.ALIGN_LEFT;
                oCell.AddElement(oPar);
                oPdfTabFooterBaseDEM.AddCell(oCell);
                oCell = GetDeafultCell(false);
                oCell.Border = Rectangle.RIGHT_BORDER;
                oPar = new Paragraph(((decimal)oTable.Rows[0]["B_OMAGGI_DEM"]).ToString(FormatCurrencty), oFontValue);
                oPar.Alignment = Element.ALIGN_RIGHT;
                oCell.AddElement(oPar);
                oPdfTabFooterBaseDEM.AddCell(oCell);
                oCell = GetDeafultCell(false);
                oCell.Border = Rectangle.LEFT_BORDER;
                oPar = new Paragraph("Netto Altri Proventi", oFontValue);
                oPar.Alignment = Element.ALIGN_LEFT;
                oCell.AddElement(oPar);
                oPdfTabFooterBaseDEM.AddCell(oCell);
                oCell = GetDeafultCell(false);
                oCell.Border = Rectangle.RIGHT_BORDER;
                oPar = new Paragraph(((decimal)oTable.Rows[0]["B_SUPPL_DEM"]).ToString(FormatCurrencty), oFontValue);
                oPar.Alignment = Element.ALIGN_RIGHT;
                oCell.AddElement(oPar);
                oPdfTabFooterBaseDEM.AddCell(oCell);

                // The last row uses GetDeafultCell(true) instead of setting explicit border flags,
                // unlike the rows above it.
                oCell = GetDeafultCell(true);
                oPar = new Paragraph("Base x Calcolo DEM", oFontValue);
                oPar.Alignment = Element.ALIGN_LEFT;
                oCell.AddElement(oPar);
                oPdfTabFooterBaseDEM.AddCell(oCell);
                oCell = GetDeafultCell(true);
                // The DEM base is taken from BASE_DEM_BORDERO as stored. It is not computed from
                // the rows shown above it.
                oPar = new Paragraph(((decimal)oTable.Rows[0]["BASE_DEM_BORDERO"]).ToString(FormatCurrencty), oFontValue);
                oPar.Alignment = Element.ALIGN_RIGHT;
                oCell.AddElement(oPar);
                oPdfTabFooterBaseDEM.AddCell(oCell);
            }
            return oPdfTabFooterBaseDEM;
        }

        /// <summary>
        /// Builds a one-cell, full-width caption line. It names the system, organiser, venue, event
        /// type and title, and ends with "Pag. current di max". oTable must be non-null and have a
        /// row 0 with all nine listed columns, because there is no null branch here. Each value is
        /// turned into a string with ToString, so DBNull prints as an empty string.
        /// </summary>
        private static PdfPTable GetFooterPageBordero(DataTable oTable, clsPdfDocument oPdfDocument, int nCurrentPageBordero, int nMaxPagesBordero)
        {
            Paragraph oPar;
            PdfPCell oCell;
            PdfPTable oPdfTabFooterPageBordero = new PdfPTable(1);
            // The caption spans the whole print area, unlike the other footer tables, which are
            // narrower.
            oPdfTabFooterPageBordero.TotalWidth = GetWidthPrintArea(oPdfDocument);
            oPdfTabFooterPageBordero.DefaultCell.BorderColor = new BaseColor(System.Drawing.Color.Black);
            oPdfTabFooterPageBordero.DefaultCell.BorderWidth = 1;
            // The caption font is two points smaller than BorderoFontSize.
            Font oFontValue = oPdfDocument.GetFont(FontStyle.Regular, BorderoFontSize - 2);
            oCell = GetDeafultCell(false);
            // There are eleven placeholders: {0} to {8} take the nine row columns in the order
            // listed, and {9} and {10} take the page counters. Adding a field means renumbering
            // the later placeholders and keeping the argument order in step.
            oPar = new Paragraph(string.Format("Bordero " +
                "Codice Sistema:{0} - " +
                "Organizzatore:{1} {2} {3} - " +
                "Codice Locale:{4} {5} - " +
                "Tipo Evento:{6} {7} - " +
                "Titolo:{8}      " +
                "Pag. {9} di {10}",
                    oTable.Rows[0]["CODICE_SISTEMA"].ToString(),
                    oTable.Rows[0]["TIPO_CF_PI"].ToString(),
                    oTable.Rows[0]["CODICE_FISCALE_ORGANIZZATORE"].ToString(),
                    oTable.Rows[0]["DENOMINAZIONE_ORGANIZZATORE"].ToString(),
                    oTable.Rows[0]["CODICE_LOCALE"].ToString(),
                    oTable.Rows[0]["DENOMINAZIONE_LOCALE"].ToString(),
                    oTable.Rows[0]["TIPO_EVENTO"].ToString(),
                    oTable.Rows[0]["DESCRIZIONE_TIPO_EVENTO"].ToString(),
                    oTable.Rows[0]["TITOLO_EVENTO"].ToString(),
                    nCurrentPageBordero.ToString(),
                    nMaxPagesBordero.ToString()
                ), oFontValue);
            // The caption is right-aligned within the single full-width cell.
            oPar.Alignment = Element.ALIGN_RIGHT;
            oCell.AddElement(oPar);
            oPdfTabFooterPageBordero.AddCell(oCell);
            return oPdfTabFooterPageBordero;
        }

        /// <summary>
        /// Builds the block with the DEM amount, the net after DEM ("Nettissimo"), the quadro D
        /// total and the final net, each on its own labelled line. A null oTable gives a blank
        /// block with the same shape. oItemBordero supplies TotaleQuadroD and is read only in the
        /// populated branch.
        /// </summary>
        private static PdfPTable GetFooterDEMNettissimo(DataTable oTable, clsPdfDocument oPdfDocument, Bordero.clsItemBordero oItemBordero)
        {
            Paragraph oPar;
            PdfPCell oCell;
            // The eleven relative widths add up to 100 (32 + 6×6 + 4×8), so each one reads as a
            // percentage of the table width. The body and IVA tables use the same grid, so their
            // columns line up.
            PdfPTable oPdfTabDEMNettissimo = new PdfPTable(new float[] { 32, 6, 6, 6, 6, 6, 6, 8, 8, 8, 8 });
            // The width leaves room for the GetQuadroC table plus 3 points. GetQuadroC is called
            // with oTable before the null check below.
            oPdfTabDEMNettissimo.TotalWidth = GetWidthPrintArea(oPdfDocument) - GetQuadroC(oTable, oPdfDocument).TotalWidth - 3;
            oPdfTabDEMNettissimo.DefaultCell.BorderColor = new BaseColor(System.Drawing.Color.Black);
            oPdfTabDEMNettissimo.DefaultCell.BorderWidth = 1;
            Font oFontSpazio = oPdfDocument.GetFont(FontStyle.Regular, 1);
            Font oFontValue = oPdfDocument.GetFont(FontStyle.Regular, BorderoFontSize);
            Font oFontTitle = oPdfDocument.GetFont(FontStyle.Bold, BorderoFontSize);
            // Null table: spacers and blank label/value lines are laid out as in the populated
            // branch, keeping only the supplement note.
            if (oTable == null)
            {
                oCell = GetDeafultCell(false);
                oPar = new Paragraph(EmptyChar, oFontSpazio);
                oPar.Alignment = Element.ALIGN_LEFT;
                oCell.AddElement(oPar);
                // Colspan equal to AbsoluteWidths.Length (11) makes the spacer span the whole row
                // whatever the column count.
                oCell.Colspan = oPdfTabDEMNettissimo.AbsoluteWidths.Length;
                oPdfTabDEMNettissimo.AddCell(oCell);

                oCell = GetDeafultCell(false);
                oPar = new Paragraph("* biglietti con supplemento", oFontValue);
                oPar.Alignment = Element.ALIGN_RIGHT;
                oCell.AddElement(oPar);
                // The note spans the first 7 columns.
                oCell.Colspan = 7;
                oPdfTabDEMNettissimo.AddCell(oCell);

                oCell = GetDeafultCell(false);
                oPar = new Paragraph(EmptyChar, oFontSpazio);
                oPar.Alignment = Element.ALIGN_LEFT;
                oCell.AddElement(oPar);
                oCell.Colspan = oPdfTabDEMNettissimo.AbsoluteWidths.Length;
                oPdfTabDEMNettissimo.AddCell(oCell);

                oCell = GetDeafultCell(false);
                oPar = new Paragraph(EmptyChar, oFontValue);
                oPar.Alignment = Element.ALIGN_RIGHT;
                oCell.AddElement(oPar);
                // Each amount line uses a 7-column label and a 1-column value, then a 3-column
                // spacer. Together these fill all 11 columns.
                oCell.Colspan = 7;
                oPdfTabDEMNettissimo.AddCell(oCell);
                oCell = GetDeafultCell(false);
                oPar = new Paragraph(EmptyChar, oFontValue);
                oPar.Alignment = Element.ALIGN_RIGHT;
                oCell.AddElement(oPar);
                oPdfTabDEMNettissimo.AddCell(oCell);

                // The 3-column spacer, in the 1-point font, fills out the rest of the row after
                // each label/value pair.
                oCell = GetDeafultCell(false);
                oPar = new Paragraph(EmptyChar, oFontSpazio);
                oPar.Alignment = Element.ALIGN_LEFT;
                oCell.AddElement(oPar);
                oCell.Colspan = 3;
                oPdfTabDEMNettissimo.AddCell(oCell);
                oCell = GetDeafultCell(false);
                oPar = new Paragraph(EmptyChar, oFontValue);
                oPar.Alignment = Element.ALIGN_RIGHT;
                oCell.AddElement(oPar);
                oCell.Colspan = 7;
                oPdfTabDEMNettissimo.AddCell(oCell);
                oCell = GetDeafultCell(false);
                oPar = new Paragraph(EmptyChar, oFontValue);
                oPar.Alignment = Element.ALIGN_RIGHT;
                oCell.AddElement(oPar);
                oPdfTabDEMNettissimo.AddCell(oCell);

                oCell = GetDeafultCell(false);
                oPar = new Paragraph(EmptyChar, oFontSpazio);
                oPar.Alignment = Element.ALIGN_LEFT;
                oCell.AddElement(oPar);
                oCell.Colspan = 3;
                oPdfTabDEMNettissimo.AddCell(oCell);
                oCell = GetDeafultCell(false);
                oPar = new Paragraph(EmptyChar, oFontValue);
                oPar.Alignment = Element.ALIGN_RIGHT;
                oCell.AddElement(oPar);
                oCell.Colspan = 7;
                oPdfTabDEMNettissimo.AddCell(oCell);
                oCell = GetDeafultCell(false);
                oPar = new Paragraph(EmptyChar, oFontValue);
                oPar.Alignment = Element.ALIGN_RIGHT;
                oCell.AddElement(oPar);
                oPdfTabDEMNettissimo.AddCell(oCell);

                oCell = GetDeafultCell(false);
                oPar = new Paragraph(EmptyChar, oFontSpazio);
                oPar.Alignment = Element.ALIGN_LEFT;
                oCell.AddElement(oPar);
                oCell.Colspan = 3;
                oPdfTabDEMNettissimo.AddCell(oCell);
                oCell = GetDeafultCell(false);
                oPar = new Paragraph(EmptyChar, oFontValue);
                oPar.Alignment = Element.ALIGN_RIGHT;
                oCell.AddElement(oPar);
                oCell.Colspan = 7;
                oPdfTabDEMNettissimo.AddCell(oCell);
                oCell = GetDeafultCell(false);
                oPar = new Paragraph(EmptyChar, oFontValue);
                oPar.Alignment = Element.ALIGN_RIGHT;
                oCell.AddElement(oPar);
                oPdfTabDEMNettissimo.AddCell(oCell);

                oCell = GetDeafultCell(false);
                oPar = new Paragraph(EmptyChar, oFontSpazio);
                oPar.Alignment = Element.ALIGN_LEFT;
                oCell.AddElement(oPar);
                oCell.Colspan = 3;
                oPdfTabDEMNettissimo.AddCell(oCell);

            }
            else
            {
                // Populated branch: the same sequence of spacers and lines, with real labels and
                // amounts.
                oCell = GetDeafultCell(false);
                oPar = new Paragraph(EmptyChar, oFontSpazio);
                oPar.Alignment = Element.ALIGN_LEFT;
                oCell.AddElement(oPar);
                oCell.Colspan = oPdfTabDEMNettissimo.AbsoluteWidths.Length;
                oPdfTabDEMNettissimo.AddCell(oCell);

                oCell = GetDeafultCell(false);
                oPar = new Paragraph("* biglietti con supplemento", oFontValue);
                oPar.Alignment = Element.ALIGN_RIGHT;
                oCell.AddElement(oPar);
                oCell.Colspan = 7;
                oPdfTabDEMNettissimo.AddCell(oCell);

                oCell = GetDeafultCell(false);
                oPar = new Paragraph(EmptyChar, oFontSpazio);
                oPar.Alignment = Element.ALIGN_LEFT;
                oCell.AddElement(oPar);
                oCell.Colspan = oPdfTabDEMNettissimo.AbsoluteWidths.Length;
                oPdfTabDEMNettissimo.AddCell(oCell);

                // The DEM line shows DEM_BORDERO as stored.
                oCell = GetDeafultCell(false);
                oPar = new Paragraph("DEM", oFontValue);
                oPar.Alignment = Element.ALIGN_RIGHT;
                oCell.AddElement(oPar);
                oCell.Colspan = 7;
                oPdfTabDEMNettissimo.AddCell(oCell);
                oCell = GetDeafultCell(false);
                oPar = new Paragraph(((decimal)oTable.Rows[0]["DEM_BORDERO"]).ToString(FormatCurrencty), oFontValue);
                oPar.Alignment = Element.ALIGN_RIGHT;
                oCell.AddElement(oPar);
                oPdfTabDEMNettissimo.AddCell(oCell);

                oCell = GetDeafultCell(false);
                oPar = new Paragraph(EmptyChar, oFontSpazio);
                oPar.Alignment = Element.ALIGN_LEFT;
                oCell.AddElement(oPar);
                oCell.Colspan = 3;
                oPdfTabDEMNettissimo.AddCell(oCell);
                oCell = GetDeafultCell(false);
                oPar = new Paragraph("Nettissimo", oFontValue);
                oPar.Alignment = Element.ALIGN_RIGHT;
                oCell.AddElement(oPar);
                oCell.Colspan = 7;
                oPdfTabDEMNettissimo.AddCell(oCell);
                oCell = GetDeafultCell(false);
                // Nettissimo is the net total minus DEM. For example, 1000.00 − 120.00 = 880.00.
                // It is kept in a local variable because the final line below uses it again.
                decimal dNettissimo = ((decimal)oTable.Rows[0]["B_TOT_NETTO_BORD"]) - ((decimal)oTable.Rows[0]["DEM_BORDERO"]);
                oPar = new Paragraph((dNettissimo).ToString(FormatCurrencty), oFontValue);
                oPar.Alignment = Element.ALIGN_RIGHT;
                oCell.AddElement(oPar);
                oPdfTabDEMNettissimo.AddCell(oCell);

                oCell = GetDeafultCell(false);
                oPar = new Paragraph(EmptyChar, oFontSpazio);
                oPar.Alignment = Element.ALIGN_LEFT;
                oCell.AddElement(oPar);
                oCell.Colspan = 3;
                oPdfTabDEMNettissimo.AddCell(oCell);
                oCell = GetDeafultCell(false);
                // The quadro D total comes from oItemBordero.TotaleQuadroD, not from the
                // DataTable.
                oPar = new Paragraph("Tot.Q (D)", oFontValue);
                oPar.Alignment = Element.ALIGN_RIGHT;
                oCell.AddElement(oPar);
                oCell.Colspan = 7;
                oPdfTabDEMNettissimo.AddCell(oCell);
                oCell = GetDeafultCell(false);
                oPar = new Paragraph((oItemBordero.TotaleQuadroD).ToString(FormatCurrencty), oFontValue);
                oPar.Alignment = Element.ALIGN_RIGHT;
                oCell.AddElement(oPar);
                oPdfTabDEMNettissimo.AddCell(oCell);

                oCell = GetDeafultCell(false);
                oPar = new Paragraph(EmptyChar, oFontSpazio);
                oPar.Alignment = Element.ALIGN_LEFT;
                oCell.AddElement(oPar);
                oCell.Colspan = 3;
                oPdfTabDEMNettissimo.AddCell(oCell);
                oCell = GetDeafultCell(false);
                oPar = new Paragraph("Netto Tot.", oFontValue);
                oPar.Alignment = Element.ALIGN_RIGHT;
                oCell.AddElement(oPar);
                oCell.Colspan = 7;
                oPdfTabDEMNettissimo.AddCell(oCell);
                oCell = GetDeafultCell(false);
                // The final net subtracts the quadro D total from Nettissimo. Continuing the
                // example, 880.00 − 30.00 = 850.00. A large quadro D total can make this negative,
                // and it is printed as is.
                oPar = new Paragraph((dNettissimo - oItemBordero.TotaleQuadroD).ToString(FormatCurrencty), oFontValue);
                oPar.Alignment = Element.ALIGN_RIGHT;
                oCell.AddElement(oPar);
                oPdfTabDEMNettissimo.AddCell(oCell);

                oCell = GetDeafultCell(false);
                oPar = new Paragraph(EmptyChar, oFontSpazio);
                oPar.Alignment = Element.ALIGN_LEFT;
                oCell.AddElement(oPar);
                oCell.Colspan = 3;
                oPdfTabDEMNettissimo.AddCell(oCell);
            }
            return oPdfTabDEMNettissimo;
        }

        /// <summary>
        /// Returns an empty table on the shared 11-column grid and width, with black 1-point
        /// default borders. Rows are appended to it afterwards, for example through AddBody.
        /// </summary>
        private static PdfPTable GetTabBody(DataTable oTable, clsPdfDocument oPdfDocument, float nBodyHeight)
        {
            // The object initialiser sets TotalWidth to print area minus GetQuadroC width minus 3,
            // the same width as the totals tables, so their columns line up.
            PdfPTable oPdfTabBody = new PdfPTable(new[] { 32f, 6f, 6f, 6f, 6f, 6f, 6f, 8f, 8f, 8f, 8f }) { TotalWidth = GetWidthPrintArea(oPdfDocument) - GetQuadroC(oTable, oPdfDocument).TotalWidth - 3 };
            oPdfTabBody.DefaultCell.BorderColor = new BaseColor(System.Drawing.Color.Black);
            oPdfTabBody.DefaultCell.BorderWidth = 1;
            return oPdfTabBody;
        }

        /// <summary>
        /// Builds a single row with the "Totali IVA da Assolvere" label in the first column and two
        /// amounts in the last two columns. It returns null when B_TOT_CORRISPETTIVO_TITOLO is zero
        /// or negative, so callers must handle a null table.
        /// </summary>
        private static PdfPTable GetTabTotaliIvaDaAssolvere(DataTable oTable, clsPdfDocument oPdfDocument)
        {
            PdfPTable oPdfTabTabTotaliIvaDaAssolvere = null;
            // The value is parsed from its string form with decimal.Parse, which uses the current
            // culture. A DBNull value gives an empty string, which makes decimal.Parse throw
            // FormatException.
            if (decimal.Parse(oTable.Rows[0]["B_TOT_CORRISPETTIVO_TITOLO"].ToString()) > 0)
            {
                PdfPCell oCell;
                Paragraph oPar;
                DataRow oRow = oTable.Rows[0];
                oPdfTabTabTotaliIvaDaAssolvere = new PdfPTable(new[] { 32f, 6f, 6f, 6f, 6f, 6f, 6f, 8f, 8f, 8f, 8f });
                oPdfTabTabTotaliIvaDaAssolvere.TotalWidth = GetWidthPrintArea(oPdfDocument) - GetQuadroC(oTable, oPdfDocument).TotalWidth - 3;
                oPdfTabTabTotaliIvaDaAssolvere.DefaultCell.BorderColor = new BaseColor(System.Drawing.Color.Black);
                oPdfTabTabTotaliIvaDaAssolvere.DefaultCell.BorderWidth = 1;
                Font oFontValue = oPdfDocument.GetFont(FontStyle.Regular, BorderoFontSize);
                Font oFontTitle = oPdfDocument.GetFont(FontStyle.Bold, BorderoFontSize);
                // Cell order across the 11 columns: the label, eight blank cells, then net and
                // corrispettivo. Removing or adding a blank cell moves the amounts out of their
                // columns.
                oCell = GetDeafultCell(false);
                // Each cell has only left and right borders. The row draws the vertical column
                // dividers without horizontal rules, so it runs on from the table above it.
                oCell.Border = Rectangle.LEFT_BORDER | Rectangle.RIGHT_BORDER;
                oPar = new Paragraph("Totali IVA da Assolvere", oFontValue);
                oPar.Alignment = Element.ALIGN_LEFT;
                oCell.AddElement(oPar);
                oPdfTabTabTotaliIvaDaAssolvere.AddCell(oCell);
                oCell = GetDeafultCell(false);
                oCell.Border = Rectangle.LEFT_BORDER | Rectangle.RIGHT_BORDER;
                oPar = new Paragraph(EmptyChar, oFontValue);
                oPar.Alignment = Element.ALIGN_RIGHT;
                oCell.AddElement(oPar);
                oPdfTabTabTotaliIvaDaAssolvere.AddCell(oCell);
                oCell = GetDeafultCell(false);
                oCell.Border = Rectangle.LEFT_BORDER | Rectangle.RIGHT_BORDER;
                oPar = new Paragraph(EmptyChar, oFontValue);
                oPar.Alignment = Element.ALIGN_RIGHT;
                oCell.AddElement(oPar);
                oPdfTabTabTotaliIvaDaAssolvere.AddCell(oCell);
                oCell = GetDeafultCell(false);
                oCell.Border = Rectangle.LEFT_BORDER | Rectangle.RIGHT_BORDER;
                oPar = new Paragraph(EmptyChar, oFontValue);
                oPar.Alignment = Element.ALIGN_RIGHT;
                oCell.AddElement(oPar);
                oPdfTabTabTotaliIvaDaAssolvere.AddCell(oCell);
                oCell = GetDeafultCell(false);
                oCell.Border = Rectangle.LEFT_BORDER | Rectangle.RIGHT_BORDER;
                oPar = new Paragraph(EmptyChar, oFontValue);
                oPar.Alignment = Element.ALIGN_RIGHT;
                oCell.AddElement(oPar);
                oPdfTabTabTotaliIvaDaAssolvere.AddCell(oCell);
                oCell = GetDeafultCell(false);
                oCell.Border = Rectangle.LEFT_BORDER | Rectangle.RIGHT_BORDER;
                oPar = new Paragraph(EmptyChar, oFontValue);
                oPar.Alignment = Element.ALIGN_RIGHT;
                oCell.AddElement(oPar);
                oPdfTabTabTotaliIvaDaAssolvere.AddCell(oCell);
                oCell = GetDeafultCell(false);
                oCell.Border = Rectangle.LEFT_BORDER | Rectangle.RIGHT_BORDER;
                oPar = new Paragraph(EmptyChar, oFontValue);
                oPar.Alignment = Element.ALIGN_RIGHT;
                oCell.AddElement(oPar);
                oPdfTabTabTotaliIvaDaAssolvere.AddCell(oCell);
                oCell = GetDeafultCell(false);
                oCell.Border = Rectangle.LEFT_BORDER | Rectangle.RIGHT_BORDER;
                oPar = new Paragraph(EmptyChar, oFontValue);
                oPar.Alignment = Element.ALIGN_RIGHT;
                oCell.AddElement(oPar);
                oPdfTabTabTotaliIvaDaAssolvere.AddCell(oCell);
                oCell = GetDeafultCell(false);
                oCell.Border = Rectangle.LEFT_BORDER | Rectangle.RIGHT_BORDER;
                oPar = new Paragraph(EmptyChar, oFontValue);
                oPar.Alignment = Element.ALIGN_RIGHT;
                oCell.AddElement(oPar);
                oPdfTabTabTotaliIvaDaAssolvere.AddCell(oCell);
                oCell = GetDeafultCell(false);
                oCell.Border = Rectangle.LEFT_BORDER | Rectangle.RIGHT_BORDER;
                // The net then the corrispettivo fill the last two 8% columns, unboxed directly
                // from row 0 as decimals.
                oPar = new Paragraph(((decimal)oRow["B_TOT_NETTO_TITOLO"]).ToString(FormatCurrencty), oFontValue);
                oPar.Alignment = Element.ALIGN_RIGHT;
                oCell.AddElement(oPar);
                oPdfTabTabTotaliIvaDaAssolvere.AddCell(oCell);
                oCell = GetDeafultCell(false);
                oCell.Border = Rectangle.LEFT_BORDER | Rectangle.RIGHT_BORDER;
                oPar = new Paragraph(((decimal)oRow["B_TOT_CORRISPETTIVO_TITOLO"]).ToString(FormatCurrencty), oFontValue);
                oPar.Alignment = Element.ALIGN_RIGHT;
                oCell.AddElement(oPar);
                oPdfTabTabTotaliIvaDaAssolvere.AddCell(oCell);
            }

            return oPdfTabTabTotaliIvaDaAssolvere;
        }

        /// <summary>
        /// Same layout as GetTabTotaliIvaDaAssolvere, but labelled "Totali IVA Preassolta" and fed
        /// from the *_FIGURATIVO columns. It returns null unless B_TOT_CORRISPETTIVO_FIGURATIVO
        /// parses to more than zero.
        /// </summary>
        private static PdfPTable GetTabTotaliIvaPreassolta(DataTable oTable, clsPdfDocument oPdfDocument)
        {
            PdfPTable oPdfTabTabTotaliIvaPreAssolta = null;
            // The test uses the same parse-then-compare rule and the same DBNull behaviour as the
            // IVA-da-assolvere table.
            if (decimal.Parse(oTable.Rows[0]["B_TOT_CORRISPETTIVO_FIGURATIVO"].ToString()) > 0)
            {
                PdfPCell oCell;
                Paragraph oPar;
                DataRow oRow = oTable.Rows[0];
                oPdfTabTabTotaliIvaPreAssolta = new PdfPTable(new[] { 32f, 6f, 6f, 6f, 6f, 6f, 6f, 8f, 8f, 8f, 8f });
                oPdfTabTabTotaliIvaPreAssolta.TotalWidth = GetWidthPrintArea(oPdfDocument) - GetQuadroC(oTable, oPdfDocument).TotalWidth - 3;
                oPdfTabTabTotaliIvaPreAssolta.DefaultCell.BorderColor = new BaseColor(System.Drawing.Color.Black);
                oPdfTabTabTotaliIvaPreAssolta.DefaultCell.BorderWidth = 1;
                Font oFontValue = oPdfDocument.GetFont(FontStyle.Regular, BorderoFontSize);
                Font oFontTitle = oPdfDocument.GetFont(FontStyle.Bold, BorderoFontSize);
                oCell = GetDeafultCell(false);
                oCell.Border = Rectangle.LEFT_BORDER | Rectangle.RIGHT_BORDER;
                oPar = new Paragraph("Totali IVA Preassolta", oFontValue);
                oPar.Alignment = Element.ALIGN_LEFT;
                oCell.AddElement(oPar);
                oPdfTabTabTotaliIvaPreAssolta.AddCell(oCell);
                oCell = GetDeafultCell(false);
                oCell.Border = Rectangle.LEFT_BORDER | Rectangle.RIGHT_BORDER;
                oPar = new Paragraph(EmptyChar, oFontValue);
                oPar.Alignment = Element.ALIGN_RIGHT;
                oCell.AddElement(oPar);
                oPdfTabTabTotaliIvaPreAssolta.AddCell(oCell);
                oCell = GetDeafultCell(false);
                oCell.Border = Rectangle.LEFT_BORDER | Rectangle.RIGHT_BORDER;
                oPar = new Paragraph(EmptyChar, oFontValue);
                oPar.Alignment = Element.ALIGN_RIGHT;
                oCell.AddElement(oPar);
                oPdfTabTabTotaliIvaPreAssolta.AddCell(oCell);
                oCell = GetDeafultCell(false);
                oCell.Border = Rectangle.LEFT_BORDER | Rectangle.RIGHT_BORDER;
                oPar = new Paragraph(EmptyChar, oFontValue);
                oPar.Alignment = Element.ALIGN_RIGHT;
                oCell.AddElement(oPar);
                oPdfTabTabTotaliIvaPreAssolta.AddCell(oCell);
                oCell = GetDeafultCell(false);
                oCell.Border = Rectangle.LEFT_BORDER | Rectangle.RIGHT_BORDER;
                oPar = new Paragraph(EmptyChar, oFontValue);
                oPar.Alignment = Element.ALIGN_RIGHT;
                oCell.AddElement(oPar);
                oPdfTabTabTotaliIvaPreAssolta.AddCell(oCell);
                oCell = GetDeafultCell(false);
                oCell.Border = Rectangle.LEFT_BORDER | Rectangle.RIGHT_BORDER;
                oPar = new Paragraph(EmptyChar, oFontValue);
                oPar.Alignment = Element.ALIGN_RIGHT;
                oCell.AddElement(oPar);
                oPdfTabTabTotaliIvaPreAssolta.AddCell(oCell);
                oCell = GetDeafultCell(false);
                oCell.Border = Rectangle.LEFT_BORDER | Rectangle.RIGHT_BORDER;
                oPar = new Paragraph(EmptyChar, oFontValue);
                oPar.Alignment = Element.ALIGN_RIGHT;
                oCell.AddElement(oPar);
                oPdfTabTabTotaliIvaPreAssolta.AddCell(oCell);
                oCell = GetDeafultCell(false);
                oCell.Border = Rectangle.LEFT_BORDER | Rectangle.RIGHT_BORDER;
                oPar = new Paragraph(EmptyChar, oFontValue);
                oPar.Alignment = Element.ALIGN_RIGHT;
                oCell.AddElement(oPar);
                oPdfTabTabTotaliIvaPreAssolta.AddCell(oCell);
                oCell = GetDeafultCell(false);
                oCell.Border = Rectangle.LEFT_BORDER | Rectangle.RIGHT_BORDER;
                oPar = new Paragraph(EmptyChar, oFontValue);
                oPar.Alignment = Element.ALIGN_RIGHT;
                oCell.AddElement(oPar);
                oPdfTabTabTotaliIvaPreAssolta.AddCell(oCell);
                oCell = GetDeafultCell(false);
                oCell.Border = Rectangle.LEFT_BORDER | Rectangle.RIGHT_BORDER;
                oPar = new Paragraph(((decimal)oRow["B_TOT_NETTO_FIGURATIVO"]).ToString(FormatCurrencty), oFontValue);
                oPar.Alignment = Element.ALIGN_RIGHT;
                oCell.AddElement(oPar);
                oPdfTabTabTotaliIvaPreAssolta.AddCell(oCell);
                oCell = GetDeafultCell(false);
                oCell.Border = Rectangle.LEFT_BORDER | Rectangle.RIGHT_BORDER;
                oPar = new Paragraph(((decimal)oRow["B_TOT_CORRISPETTIVO_FIGURATIVO"]).ToString(FormatCurrencty), oFontValue);
                oPar.Alignment = Element.ALIGN_RIGHT;
                oCell.AddElement(oPar);
                oPdfTabTabTotaliIvaPreAssolta.AddCell(oCell);
            }

            return oPdfTabTabTotaliIvaPreAssolta;
        }

        /// <summary>
        /// Convenience overload that forwards the row to the four-argument AddBody with its last
        /// flag set to false.
        /// </summary>
        private static void AddBody(DataRow oRow, clsPdfDocument oPdfDocument, PdfPTable oTabBody)
        {
            AddBody(oRow, oPdfDocument, oTabBody, false);
        }

        /// <summary>
        /// Pads with the bottom, left and right border mask. The int constant picks the overload
        /// that takes a border value, not the bool overload below.
        /// </summary>
        private static void FillTableHeight(clsPdfDocument oPdfDocument, PdfPTable oPdfTable, float nHeight)
        {
            FillTableHeight(oPdfDocument, oPdfTable, nHeight, (Rectangle.BOTTOM_BORDER | Rectangle.LEFT_BORDER | Rectangle.RIGHT_BORDER));
        }

        /// <summary>
        /// With lOnlyBorderAround true, it draws the filler row here with per-column borders. With
        /// false, it hands off to the border-mask overload with bottom, left and right borders.
        /// </summary>
        private static void FillTableHeight(clsPdfDocument oPdfDocument, PdfPTable oPdfTable, float nHeight, bool lOnlyBorderAround)
        {
            if (lOnlyBorderAround)
            {
                PdfPCell oCell;
                Paragraph oPar;
                Font oFontValue = oPdfDocument.GetFont(FontStyle.Regular, BorderoFontSize);
                // It adds cells only when the table is shorter than nHeight. A table already at or
                // over the target is left unchanged.
                if (oPdfTable.TotalHeight < nHeight)
                {
                    // nColumn tracks the position so that the first and last cells get the side
                    // borders.
                    int nColumn = 0;
                    foreach (float nWidth in oPdfTable.AbsoluteWidths)
                    {
                        oCell = GetDeafultCell(false);
                        // In a table with more than one column, the first cell gets BOTTOM|LEFT,
                        // the last BOTTOM|RIGHT and the middle ones BOTTOM only. Together they
                        // close the box around the table. A one-column table keeps whatever border
                        // GetDeafultCell set.
                        if (oPdfTable.AbsoluteWidths.Length != 1)
                        {
                            if (nColumn == 0)
                            {
                                oCell.Border = Rectangle.BOTTOM_BORDER | Rectangle.LEFT_BORDER;
                            }
                            else
                            {
                                if (nColumn == oPdfTable.AbsoluteWidths.Length - 1)
                                {
                                    oCell.Border = Rectangle.BOTTOM_BORDER | Rectangle.RIGHT_BORDER;
                                }
                                else
                                {
                                    oCell.Border = Rectangle.BOTTOM_BORDER;
                                }
                            }
                        }
                        oPar = new Paragraph(EmptyChar, oFontValue);
                        oPar.Alignment = Element.ALIGN_LEFT;
                        oCell.AddElement(oPar);
                        // Every filler cell gets the same fixed height, the gap still missing. For
                        // example, a 300-point table padded to 420 gets a 120-point row.
                        // TotalHeight is read on each pass, but the cells only complete a row
                        // after the last column is added, so the value stays the same within the
                        // loop.
                        oCell.FixedHeight = nHeight - oPdfTable.TotalHeight;
                        oPdfTable.AddCell(oCell);
                        nColumn = nColumn + 1;
                    }
                    // It returns straight after one filler row, so the table grows by exactly one
                    // row.
                    return;
                }
            }
            else
            {
                // This branch uses the bottom, left and right border mask through the border-value
                // overload.
                FillTableHeight(oPdfDocument, oPdfTable, nHeight, (Rectangle.BOTTOM_BORDER | Rectangle.LEFT_BORDER | Rectangle.RIGHT_BORDER));
            }
        }
    }
}
