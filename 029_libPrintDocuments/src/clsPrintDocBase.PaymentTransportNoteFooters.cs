/*
 * Builds the footer tables of a printed document as iTextSharp PdfPTable objects: the payment
 * schedule, the transport data, and notes with cards and extra texts. Payments and transport each
 * have a page version and a narrower _Scontrino version. Every method reads the shared oDocumento,
 * takes fonts from oPdfDoc, sizes the table with GetWidthPrintArea, creates cells through
 * GetDeafultCell and passes fixed labels through GetTranslatePrintDocument. When ShowTotals is
 * false the payment and transport methods keep their rows and borders but put EmptyChar in place
 * of every data value, so the footer keeps its shape with blank content. The methods only build
 * and return the tables; none of them adds a table to the document.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using ClassiArticolo.ClassiArticoli;
using System.Drawing.Imaging;
using System.Collections;
using iTextSharp.text.pdf;
using iTextSharp.text;
using System.Drawing;

namespace libPrintDocuments
{
    public partial class clsPrintDocBase
    {
        #region Private Metod

        /// <summary>
        /// Footer con i pagamenti
        /// </summary>
        private PdfPTable GetFooterPagamenti(bool ShowTotals)
        {
            // Four columns in relative widths 13:10:50:27 (date, Acconto/Saldo, payment method,
            // amount). The header row below adds exactly four cells, and every later row must also
            // add four so each cell stays under its column.
            PdfPTable oTable = new PdfPTable(new float[] { 13, 10, 50, 27 });
            oTable.WidthPercentage = 100f;
            // Both width settings are given so the table spans the print area whether it is added
            // to the document flow (percentage) or written at an absolute position (total width).
            oTable.TotalWidth = GetWidthPrintArea();
            oTable.DefaultCell.BorderColor = new iTextSharp.text.BaseColor(Color.Black);
            oTable.DefaultCell.BorderWidth = 1;
            PdfPCell oCell;
            // One 6-point regular font serves both the headings and the values.
            iTextSharp.text.Font oFArticoli = oPdfDoc.GetFont(FontStyle.Regular, 6);
            // The heading cells draw only the outer frame: the first gets left and top, the middle
            // two only top, the last right and top. Together they open a box that the payment rows
            // continue and the last payment row closes.
            oCell = GetDeafultCell(false, GetTranslatePrintDocument("Pagamenti"), oFArticoli, PdfPCell.ALIGN_LEFT);
            oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
            oCell.Border = PdfPCell.LEFT_BORDER + PdfPCell.TOP_BORDER;
            oCell.BorderWidthLeft = 1f;
            oCell.BorderWidthTop = 1f;
            oTable.AddCell(oCell);
            oCell = GetDeafultCell(false, GetTranslatePrintDocument("Acconto") + "/" + GetTranslatePrintDocument("Saldo"), oFArticoli, PdfPCell.ALIGN_LEFT);
            oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
            oCell.Border = PdfPCell.TOP_BORDER;
            oCell.BorderWidthTop = 1f;
            oTable.AddCell(oCell);
            oCell = GetDeafultCell(false, GetTranslatePrintDocument("Modalità di pagamento"), oFArticoli, PdfPCell.ALIGN_LEFT);
            oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
            oCell.Border = PdfPCell.TOP_BORDER;
            oCell.BorderWidthTop = 1f;
            oTable.AddCell(oCell);
            oCell = GetDeafultCell(true, GetTranslatePrintDocument("Importo"), oFArticoli, PdfPCell.ALIGN_CENTER);
            oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
            oCell.Border = PdfPCell.RIGHT_BORDER + PdfPCell.TOP_BORDER;
            oCell.BorderWidthRight = 1f;
            oCell.BorderWidthTop = 1f;
            oTable.AddCell(oCell);

            // CellDate is reused as the text of every cell in turn, so it is reassigned before
            // each GetDeafultCell call.
            string CellDate = "";
            // With null Scadenze the table holds only the heading row.
            if (oDocumento.Scadenze != null)
            {
                // totScadenze counts the schedules seen so far. Comparing it with Scadenze.Count
                // shows when the last schedule is being drawn, which decides the Saldo label and
                // the closing bottom border.
                int totScadenze = 0;
                foreach (clsScadenza oScad in oDocumento.Scadenze)
                {
                    totScadenze++;
                    // A Pagamenti list that is present but empty adds no row for this schedule. A
                    // null list is handled by the else branch, which still adds a row.
                    if (oScad.Pagamenti != null)
                    {
                        // The due date is written as a two-digit day, a two-digit month and a
                        // four-digit year joined by hyphens; day 5 of month 3 gives "05-03-"
                        // followed by the year. It is computed once per schedule and shown only on
                        // that schedule's first payment row.
                        CellDate = ShowTotals == false ? EmptyChar : oScad.DataScadenza.Day.ToString("00") + "-" + oScad.DataScadenza.Month.ToString("00") + "-" + oScad.DataScadenza.Year.ToString("0000");
                        bool FisrtPag = true;
                        // totPagamenti is compared with Pagamenti.Count to find the last payment
                        // row of the current schedule.
                        int totPagamenti = 0;
                        foreach (clsPagamento oPag in oScad.Pagamenti)
                        {
                            totPagamenti++;
                            // From the second payment of the same schedule onward, the date column
                            // is blank, so the date appears once per group of rows.
                            if (FisrtPag == false)
                                CellDate = EmptyChar;

                            oCell = GetDeafultCell(false, CellDate, oFArticoli, PdfPCell.ALIGN_MIDDLE);
                            oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
                            // Only the last row of the whole table (last schedule and its last
                            // payment) gets a bottom border; every other row keeps just the left
                            // edge. With schedules of 2 and 1 payments, only the third row is
                            // closed.
                            if (totScadenze == oDocumento.Scadenze.Count && totPagamenti == oScad.Pagamenti.Count)
                            {
                                oCell.Border = PdfPCell.BOTTOM_BORDER + PdfPCell.LEFT_BORDER;
                                oCell.BorderWidthLeft = 1f;
                                oCell.BorderWidthBottom = 1f;
                            }
                            else
                            {
                                oCell.Border = PdfPCell.LEFT_BORDER;
                                oCell.BorderWidthLeft = 1f;
                            }
                            oTable.AddCell(oCell);

                            // The first payment of each schedule is labelled Saldo if its schedule
                            // is the last one and Acconto otherwise; later payments of that
                            // schedule leave the column blank. With two schedules of 2 and 1
                            // payments the rows read: date1/Acconto/method/amount,
                            // blank/blank/method/amount, date2/Saldo/method/amount.
                            if (FisrtPag && ShowTotals)
                                CellDate = totScadenze == oDocumento.Scadenze.Count ? GetTranslatePrintDocument("Saldo") : GetTranslatePrintDocument("Acconto");
                            else
                                CellDate = EmptyChar;

                            oCell = GetDeafultCell(false, CellDate, oFArticoli, PdfPCell.ALIGN_LEFT);
                            oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
                            oCell.Border = (totScadenze == oDocumento.Scadenze.Count && totPagamenti == oScad.Pagamenti.Count ? PdfPCell.BOTTOM_BORDER : 0);
                            oCell.BorderWidthBottom = (totScadenze == oDocumento.Scadenze.Count && totPagamenti == oScad.Pagamenti.Count ? 1f : 0);
                            oTable.AddCell(oCell);

                            // ModPag is read only when ShowTotals is true; otherwise the method
                            // cell is blank.
                            CellDate = ShowTotals ? oPag.ModPag.Descr : EmptyChar;
                            oCell = GetDeafultCell(false, CellDate, oFArticoli, PdfPCell.ALIGN_LEFT);
                            oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
                            oCell.Border = (totScadenze == oDocumento.Scadenze.Count ? PdfPCell.BOTTOM_BORDER : 0);
                            oCell.BorderWidthBottom = (totScadenze == oDocumento.Scadenze.Count && totPagamenti == oScad.Pagamenti.Count ? 1f : 0);
                            oTable.AddCell(oCell);

                            // The amount is formatted with the shared FormatCurrencty pattern and
                            // right-aligned. Its cell always carries the right edge of the frame.
                            CellDate = ShowTotals == false ? EmptyChar : oPag.ImportoPagamento.ToString(FormatCurrencty);
                            oCell = GetDeafultCell(false, CellDate, oFArticoli, PdfPCell.ALIGN_RIGHT);
                            oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
                            oCell.Border = totScadenze == oDocumento.Scadenze.Count && totPagamenti == oScad.Pagamenti.Count ? PdfPCell.BOTTOM_BORDER + PdfPCell.RIGHT_BORDER : PdfPCell.RIGHT_BORDER;
                            oCell.BorderWidthRight = 1f;
                            oCell.BorderWidthBottom = (totScadenze == oDocumento.Scadenze.Count && totPagamenti == oScad.Pagamenti.Count ? 1f : 0);
                            oTable.AddCell(oCell);

                            // Cleared after the first row so the date and label columns stay blank
                            // for the rest of this schedule.
                            FisrtPag = false;
                        }
                    }
                    else
                    {
                        // A schedule with null Pagamenti still adds one row of four empty cells,
                        // which keeps later cells under the right columns. These cells set a
                        // bottom border instead of the side edges used by payment rows.
                        CellDate = EmptyChar;
                        oCell = GetDeafultCell(false, CellDate, oFArticoli, PdfPCell.ALIGN_LEFT);
                        oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
                        oCell.Border = PdfPCell.BOTTOM_BORDER;
                        oTable.AddCell(oCell);
                        CellDate = EmptyChar;
                        oCell = GetDeafultCell(false, CellDate, oFArticoli, PdfPCell.ALIGN_LEFT);
                        oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
                        oCell.Border = PdfPCell.BOTTOM_BORDER;
                        oTable.AddCell(oCell);
                        CellDate = EmptyChar;
                        oCell = GetDeafultCell(false, CellDate, oFArticoli, PdfPCell.ALIGN_LEFT);
                        oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
                        oCell.Border = PdfPCell.BOTTOM_BORDER;
                        oTable.AddCell(oCell);
                        CellDate = EmptyChar;
                        oCell = GetDeafultCell(false, CellDate, oFArticoli, PdfPCell.ALIGN_LEFT);
                        oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
                        oCell.Border = PdfPCell.BOTTOM_BORDER;
                        oTable.AddCell(oCell);
                    }
                }
            }

            return oTable;
        }
        /// <summary>
        /// Footer con i pagamenti per lo SCONTRINO
        /// </summary>
        private PdfPTable GetFooterPagamenti_Scontrino(bool ShowTotals)
        {
            // Receipt version with columns 20:20:40:20 and an 8-point font. Its cells keep
            // GetDeafultCell's own borders with no per-edge changes.
            PdfPTable oTable = new PdfPTable(new float[] { 20, 20, 40, 20 });
            oTable.WidthPercentage = 100f;
            oTable.TotalWidth = GetWidthPrintArea();
            oTable.DefaultCell.BorderColor = new iTextSharp.text.BaseColor(Color.Black);
            oTable.DefaultCell.BorderWidth = 1;
            PdfPCell oCell;
            iTextSharp.text.Font oFArticoli = oPdfDoc.GetFont(FontStyle.Regular, 8);

            string CellDate = "";
            if (oDocumento.Scadenze != null)
            {
                int totScadenze = 0;
                foreach (clsScadenza oScad in oDocumento.Scadenze)
                {
                    // Each schedule opens with a full-width row (Colspan 4) holding the translated
                    // "Scadenza" label and the due date. When ShowTotals is false the row is still
                    // added, but empty.
                    CellDate = ShowTotals == false ? EmptyChar : GetTranslatePrintDocument("Scadenza") + ": " + oScad.DataScadenza.Day.ToString("00") + "-" + oScad.DataScadenza.Month.ToString("00") + "-" + oScad.DataScadenza.Year.ToString("00");

                    oCell = GetDeafultCell(true, CellDate, oFArticoli, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleLeft));
                    oCell.Colspan = 4;
                    oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
                    oTable.AddCell(oCell);

                    // Incremented after the due-date row but before the Saldo/Acconto test below,
                    // so the comparison with Scadenze.Count sees the position of the current
                    // schedule.
                    totScadenze++;
                    if (oScad.Pagamenti != null)
                    {
                        // Unlike the page version, the column headings are repeated for every
                        // schedule that has a payment list, directly under its due-date row.
                        oCell = GetDeafultCell(true, GetTranslatePrintDocument("Pagamenti"), oFArticoli, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleLeft));
                        oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
                        oTable.AddCell(oCell);
                        oCell = GetDeafultCell(true, GetTranslatePrintDocument("Acconto") + "/" + GetTranslatePrintDocument("Saldo"), oFArticoli, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleLeft));
                        oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
                        oTable.AddCell(oCell);
                        oCell = GetDeafultCell(true, GetTranslatePrintDocument("Modalità di pagamento"), oFArticoli, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleLeft));
                        oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
                        oTable.AddCell(oCell);
                        oCell = GetDeafultCell(true, GetTranslatePrintDocument("Importo"), oFArticoli, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleRight));
                        oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
                        oTable.AddCell(oCell);

                        // FisrtPag and totPagamenti restart for each schedule, so the label rule
                        // applies within each schedule separately.
                        bool FisrtPag = true;
                        int totPagamenti = 0;
                        foreach (clsPagamento oPag in oScad.Pagamenti)
                        {
                            totPagamenti++;
                            // Each payment row shows the payment's own DataPagamento on every row,
                            // not the schedule's due date, in the same day-month-year layout.
                            CellDate = ShowTotals == false ? EmptyChar : oPag.DataPagamento.Day.ToString("00") + "-" + oPag.DataPagamento.Month.ToString("00") + "-" + oPag.DataPagamento.Year.ToString("00");

                            oCell = GetDeafultCell(true, CellDate, oFArticoli, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleLeft));
                            oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
                            oTable.AddCell(oCell);

                            // Same Acconto/Saldo rule as the page footer: only the first payment
                            // of a schedule gets a label, and it is Saldo for the last schedule.
                            if (FisrtPag && ShowTotals)
                                CellDate = totScadenze == oDocumento.Scadenze.Count ? GetTranslatePrintDocument("Saldo") : GetTranslatePrintDocument("Acconto");
                            else
                                CellDate = EmptyChar;

                            oCell = GetDeafultCell(true, CellDate, oFArticoli, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleLeft));
                            oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
                            oTable.AddCell(oCell);

                            CellDate = ShowTotals ? oPag.ModPag.Descr : EmptyChar;
                            oCell = GetDeafultCell(true, CellDate, oFArticoli, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleLeft));
                            oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
                            oTable.AddCell(oCell);

                            CellDate = ShowTotals == false ? EmptyChar : oPag.ImportoPagamento.ToString(FormatCurrencty);
                            // The amount and its heading are right-aligned, using
                            // ContentAlignment.MiddleRight mapped through
                            // clsItemConfigCell.GetPdfAlign.
                            oCell = GetDeafultCell(true, CellDate, oFArticoli, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleRight));
                            oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
                            oTable.AddCell(oCell);

                            FisrtPag = false;
                        }
                    }
                    else
                    {
                        // A null payment list adds four empty cells, one full row, after the
                        // due-date row.
                        CellDate = EmptyChar;
                        oCell = GetDeafultCell(true, CellDate, oFArticoli, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleLeft));
                        oTable.AddCell(oCell);
                        CellDate = EmptyChar;
                        oCell = GetDeafultCell(true, CellDate, oFArticoli, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleLeft));
                        oTable.AddCell(oCell);
                        CellDate = EmptyChar;
                        oCell = GetDeafultCell(true, CellDate, oFArticoli, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleLeft));
                        oTable.AddCell(oCell);
                        CellDate = EmptyChar;
                        oCell = GetDeafultCell(true, CellDate, oFArticoli, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleLeft));
                        oTable.AddCell(oCell);
                    }
                }
            }

            return oTable;
        }

        /// <summary>
        /// Footer con i dati Del Trasporto
        /// </summary>
        private PdfPTable GetFooterTrasporto(bool ShowTotals)
        {
            // Five columns in relative widths 50:10:5:20:15 for carrier, Porto, number of
            // packages, external appearance and Causale. The table has one heading row and one
            // value row.
            PdfPTable oTable = new PdfPTable(new float[] { 50f, 10, 5, 20, 15 });
            oTable.WidthPercentage = 100f;
            oTable.TotalWidth = GetWidthPrintArea();
            oTable.DefaultCell.BorderColor = new iTextSharp.text.BaseColor(Color.Black);
            oTable.DefaultCell.BorderWidth = 1;
            PdfPCell oCell;
            // Headings use a small 6-point regular font; values use a 9-point bold one.
            iTextSharp.text.Font oFNorm = oPdfDoc.GetFont(FontStyle.Regular, 6);
            iTextSharp.text.Font oFBold = oPdfDoc.GetFont(FontStyle.Bold, 9);
            string CellDate = "";

            // Every heading cell sets top, left and right edges so neighbouring cells share
            // vertical dividers. The value row below adds the bottom edges that close the box.
            oCell = GetDeafultCell(false, GetTranslatePrintDocument("Trasporto"), oFNorm, PdfPCell.ALIGN_LEFT);
            oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
            oCell.Border = PdfPCell.TOP_BORDER + PdfPCell.LEFT_BORDER + PdfPCell.RIGHT_BORDER;
            oCell.BorderWidthLeft = 1f;
            oCell.BorderWidthTop = 1f;
            oTable.AddCell(oCell);

            oCell = GetDeafultCell(false, GetTranslatePrintDocument("Porto"), oFNorm, PdfPCell.ALIGN_LEFT);
            oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
            oCell.Border = PdfPCell.TOP_BORDER + PdfPCell.LEFT_BORDER + PdfPCell.RIGHT_BORDER;
            oCell.BorderWidthTop = 1f;
            oTable.AddCell(oCell);

            oCell = GetDeafultCell(false, GetTranslatePrintDocument("N.Colli"), oFNorm, PdfPCell.ALIGN_LEFT);
            oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
            oCell.Border = PdfPCell.TOP_BORDER + PdfPCell.LEFT_BORDER + PdfPCell.RIGHT_BORDER;
            oCell.BorderWidthTop = 1f;
            oTable.AddCell(oCell);

            oCell = GetDeafultCell(false, GetTranslatePrintDocument("Aspetto esteriore dei beni"), oFNorm, PdfPCell.ALIGN_LEFT);
            oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
            oCell.Border = PdfPCell.TOP_BORDER + PdfPCell.LEFT_BORDER + PdfPCell.RIGHT_BORDER;
            oCell.BorderWidthTop = 1f;
            oTable.AddCell(oCell);

            oCell = GetDeafultCell(false, GetTranslatePrintDocument("Causale"), oFNorm, PdfPCell.ALIGN_LEFT);
            oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
            oCell.Border = PdfPCell.TOP_BORDER + PdfPCell.LEFT_BORDER + PdfPCell.RIGHT_BORDER;
            oCell.BorderWidthRight = 1f;
            oCell.BorderWidthTop = 1f;
            oTable.AddCell(oCell);

            // Without a Vettore, the carrier column shows the translated "A MEZZO DESTINATARIO"
            // text instead of carrier data.
            if (oDocumento.Vettore == null)
            {
                CellDate = ShowTotals ? GetTranslatePrintDocument("A MEZZO DESTINATARIO") : EmptyChar;
                oCell = GetDeafultCell(false, CellDate, oFBold, PdfPCell.ALIGN_MIDDLE);
                oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
                oCell.Border = PdfPCell.BOTTOM_BORDER + PdfPCell.LEFT_BORDER + PdfPCell.RIGHT_BORDER;
                oCell.BorderWidthLeft = 1f;
                oCell.BorderWidthBottom = 1f;
                oTable.AddCell(oCell);
            }
            else
            {
                // With a carrier, the cell is built from three stacked paragraphs: the carrier
                // description in bold, the literal "Track Id" label in the regular font, then the
                // tracking code in bold. Adding elements puts the iText cell in composite mode, so
                // each paragraph keeps its own font and alignment.
                oCell = GetDeafultCell(false);
                oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
                oCell.Border = PdfPCell.BOTTOM_BORDER + PdfPCell.LEFT_BORDER + PdfPCell.RIGHT_BORDER;
                oCell.BorderWidthLeft = 1f;
                oCell.BorderWidthBottom = 1f;
                iTextSharp.text.Paragraph PrgDescr = null;
                // Vettore.Descr and TrackId are read only when ShowTotals is true.
                CellDate = ShowTotals ? oDocumento.Vettore.Descr : EmptyChar;
                PrgDescr = new Paragraph(CellDate, oFBold);
                PrgDescr.Alignment = Element.ALIGN_LEFT;
                oCell.AddElement(PrgDescr);
                CellDate = ShowTotals ? "Track Id" : EmptyChar;
                PrgDescr = new Paragraph(CellDate, oFNorm);
                PrgDescr.Alignment = Element.ALIGN_LEFT;
                oCell.AddElement(PrgDescr);
                CellDate = ShowTotals ? oDocumento.TrackId : EmptyChar;
                PrgDescr = new Paragraph(CellDate, oFBold);
                PrgDescr.Alignment = Element.ALIGN_LEFT;
                oCell.AddElement(PrgDescr);
                oTable.AddCell(oCell);
            }

            // Porto and, further down, AspettoEsteriore are printed exactly as stored on the
            // document.
            CellDate = ShowTotals ? oDocumento.Porto : EmptyChar;
            oCell = GetDeafultCell(false, CellDate, oFBold, PdfPCell.ALIGN_LEFT);
            oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
            oCell.Border = PdfPCell.BOTTOM_BORDER + PdfPCell.LEFT_BORDER + PdfPCell.RIGHT_BORDER;
            oCell.BorderWidthBottom = 1f;
            oTable.AddCell(oCell);

            // A package count of zero is printed as 1: NumColli 0 gives "1", while NumColli 3
            // gives "3".
            CellDate = ShowTotals ? (oDocumento.NumColli == 0 ? 1 : oDocumento.NumColli).ToString() : EmptyChar;
            oCell = GetDeafultCell(false, CellDate, oFBold, PdfPCell.ALIGN_RIGHT);
            oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
            oCell.Border = PdfPCell.BOTTOM_BORDER + PdfPCell.LEFT_BORDER + PdfPCell.RIGHT_BORDER;
            oCell.BorderWidthBottom = 1f;
            oTable.AddCell(oCell);

            CellDate = ShowTotals ? oDocumento.AspettoEsteriore : EmptyChar;
            oCell = GetDeafultCell(false, CellDate, oFBold, PdfPCell.ALIGN_LEFT);
            oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
            oCell.Border = PdfPCell.BOTTOM_BORDER + PdfPCell.LEFT_BORDER + PdfPCell.RIGHT_BORDER;
            oCell.BorderWidthBottom = 1f;
            oTable.AddCell(oCell);

            // The Causale value is always the translated "VENDITA" text; it is not read from the
            // document.
            CellDate = ShowTotals ? GetTranslatePrintDocument("VENDITA") : EmptyChar;
            oCell = GetDeafultCell(false, CellDate, oFBold, PdfPCell.ALIGN_LEFT);
            oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
            oCell.Border = PdfPCell.BOTTOM_BORDER + PdfPCell.LEFT_BORDER + PdfPCell.RIGHT_BORDER;
            oCell.BorderWidthBottom = 1f;
            oCell.BorderWidthRight = 1f;
            oTable.AddCell(oCell);

            return oTable;
        }

        /// <summary>
        /// Footer con i dati Del Trasporto per lo SCONTRINO
        /// </summary>
        private PdfPTable GetFooterTrasporto_Scontrino(bool ShowTotals)
        {
            // Receipt version with a single full-width column. Each field becomes a label row
            // followed by its value row, in the order carrier, Porto, packages, appearance,
            // Causale.
            PdfPTable oTable = new PdfPTable(new float[] { 100f });
            oTable.WidthPercentage = 100f;
            oTable.TotalWidth = GetWidthPrintArea();
            oTable.DefaultCell.BorderColor = new iTextSharp.text.BaseColor(Color.Black);
            oTable.DefaultCell.BorderWidth = 1;
            PdfPCell oCell;
            iTextSharp.text.Font oFNorm = oPdfDoc.GetFont(FontStyle.Regular, 8);
            string CellDate = "";

            oCell = GetDeafultCell(false, GetTranslatePrintDocument("Trasporto"), oFNorm, PdfPCell.ALIGN_LEFT);
            oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
            oTable.AddCell(oCell);

            // Same carrier rule as GetFooterTrasporto, but every paragraph here uses the same
            // 8-point regular font.
            if (oDocumento.Vettore == null)
            {
                CellDate = ShowTotals ? GetTranslatePrintDocument("A MEZZO DESTINATARIO") : EmptyChar;
                oCell = GetDeafultCell(false, CellDate, oFNorm, PdfPCell.ALIGN_MIDDLE);
                oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
                oCell.Border = PdfPCell.BOTTOM_BORDER + PdfPCell.LEFT_BORDER + PdfPCell.RIGHT_BORDER;
                oCell.BorderWidthLeft = 1f;
                oCell.BorderWidthBottom = 1f;
                oTable.AddCell(oCell);
            }
            else
            {
                oCell = GetDeafultCell(false);
                oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
                iTextSharp.text.Paragraph PrgDescr = null;
                CellDate = ShowTotals ? oDocumento.Vettore.Descr : EmptyChar;
                PrgDescr = new Paragraph(CellDate, oFNorm);
                PrgDescr.Alignment = Element.ALIGN_LEFT;
                oCell.AddElement(PrgDescr);
                CellDate = ShowTotals ? "Track Id" : EmptyChar;
                PrgDescr = new Paragraph(CellDate, oFNorm);
                PrgDescr.Alignment = Element.ALIGN_LEFT;
                oCell.AddElement(PrgDescr);
                CellDate = ShowTotals ? oDocumento.TrackId : EmptyChar;
                PrgDescr = new Paragraph(CellDate, oFNorm);
                PrgDescr.Alignment = Element.ALIGN_LEFT;
                oCell.AddElement(PrgDescr);
                oTable.AddCell(oCell);
            }
            // Label rows keep GetDeafultCell's own borders, while value rows set bottom, left and
            // right edges, closing each label/value pair.
            oCell = GetDeafultCell(false, GetTranslatePrintDocument("Porto"), oFNorm, PdfPCell.ALIGN_LEFT);
            oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
            oTable.AddCell(oCell);

            CellDate = ShowTotals ? oDocumento.Porto : EmptyChar;
            oCell = GetDeafultCell(false, CellDate, oFNorm, PdfPCell.ALIGN_LEFT);
            oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
            oCell.Border = PdfPCell.BOTTOM_BORDER + PdfPCell.LEFT_BORDER + PdfPCell.RIGHT_BORDER;
            oCell.BorderWidthBottom = 1f;
            oTable.AddCell(oCell);

            oCell = GetDeafultCell(false, GetTranslatePrintDocument("N.Colli"), oFNorm, PdfPCell.ALIGN_LEFT);
            oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
            oTable.AddCell(oCell);

            // Zero packages again print as 1, as in the page version.
            CellDate = ShowTotals ? (oDocumento.NumColli == 0 ? 1 : oDocumento.NumColli).ToString() : EmptyChar;
            oCell = GetDeafultCell(false, CellDate, oFNorm, PdfPCell.ALIGN_RIGHT);
            oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
            oCell.Border = PdfPCell.BOTTOM_BORDER + PdfPCell.LEFT_BORDER + PdfPCell.RIGHT_BORDER;
            oCell.BorderWidthBottom = 1f;
            oTable.AddCell(oCell);

            oCell = GetDeafultCell(false, GetTranslatePrintDocument("Aspetto esteriore dei beni"), oFNorm, PdfPCell.ALIGN_LEFT);
            oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
            oTable.AddCell(oCell);

            CellDate = ShowTotals ? oDocumento.AspettoEsteriore : EmptyChar;
            oCell = GetDeafultCell(false, CellDate, oFNorm, PdfPCell.ALIGN_LEFT);
            oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
            oCell.Border = PdfPCell.BOTTOM_BORDER + PdfPCell.LEFT_BORDER + PdfPCell.RIGHT_BORDER;
            oCell.BorderWidthBottom = 1f;
            oTable.AddCell(oCell);

            oCell = GetDeafultCell(false, GetTranslatePrintDocument("Causale"), oFNorm, PdfPCell.ALIGN_LEFT);
            oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
            oTable.AddCell(oCell);

            CellDate = ShowTotals ? GetTranslatePrintDocument("VENDITA") : EmptyChar;
            oCell = GetDeafultCell(false, CellDate, oFNorm, PdfPCell.ALIGN_LEFT);
            oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
            oCell.Border = PdfPCell.BOTTOM_BORDER + PdfPCell.LEFT_BORDER + PdfPCell.RIGHT_BORDER;
            oCell.BorderWidthBottom = 1f;
            oCell.BorderWidthRight = 1f;
            oTable.AddCell(oCell);

            return oTable;
        }

        /// <summary>
        /// Footer con le note, carte e descrizioni integrative
        /// </summary>
        private PdfPTable GetFooterNote(bool ShowTotals)
        {
            // Single-column table that stacks up to three optional sections in order: note lines,
            // cards, then integrative texts for the document type. If Note is null, there are no
            // cards and no non-blank integrative text, the table is returned with no rows.
            PdfPTable oTable = new PdfPTable(new float[] { 100f });
            oTable.WidthPercentage = 100f;
            oTable.TotalWidth = GetWidthPrintArea();
            oTable.DefaultCell.BorderColor = new iTextSharp.text.BaseColor(Color.Black);
            oTable.DefaultCell.BorderWidth = 1;
            PdfPCell oCell;
            iTextSharp.text.Font oFNormal = oPdfDoc.GetFont(FontStyle.Regular, 9);
            iTextSharp.text.Font oFBold = oPdfDoc.GetFont(FontStyle.Bold, 9);
            string Descr = "";


            //Note
            if (oDocumento.Note != null)
            {
                // Lines from all notes are gathered into a SortedList keyed by a running counter
                // (0, 1, 2, ...). Using nta.Count as the key keeps every key unique and returns
                // the lines in the order they were read from each note's Righe.
                System.Collections.SortedList nta = new System.Collections.SortedList();
                foreach (clsNota oNote in oDocumento.Note)
                {
                    foreach (System.Collections.DictionaryEntry dictionaryEntry in oNote.Righe)
                    {
                        Descr = dictionaryEntry.Value.ToString();
                        nta.Add(nta.Count, Descr);
                    }
                }
                // With a Note collection but no lines, a single EmptyChar line is added so the
                // "Note:" box still has a row that closes it.
                if (nta.Count == 0)
                    nta.Add(0, EmptyChar);


                // The "Note:" label is printed as written, without GetTranslatePrintDocument, and
                // opens the box with top and side edges.
                oCell = GetDeafultCell(false, "Note:", oFNormal, PdfPCell.ALIGN_LEFT);
                oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
                oCell.Border = PdfPCell.TOP_BORDER + PdfPCell.LEFT_BORDER + PdfPCell.RIGHT_BORDER;
                oTable.AddCell(oCell);

                int totrows = 0;
                foreach (System.Collections.DictionaryEntry dictionaryEntry in nta)
                {
                    totrows++;
                    Descr = dictionaryEntry.Value.ToString();
                    oCell = GetDeafultCell(false, Descr, oFNormal, PdfPCell.ALIGN_LEFT);
                    oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
                    // Only the last note line gets the bottom edge. With three lines, the first
                    // two carry only side edges.
                    if (totrows == nta.Count)
                        oCell.Border = PdfPCell.BOTTOM_BORDER + PdfPCell.LEFT_BORDER + PdfPCell.RIGHT_BORDER;
                    else
                        oCell.Border = PdfPCell.LEFT_BORDER + PdfPCell.RIGHT_BORDER;
                    oTable.AddCell(oCell);
                }
            }

            //Cards
            if (oDocumento.Cards != null && oDocumento.Cards.List != null && oDocumento.Cards.List.Count > 0)
            {
                foreach (System.Collections.DictionaryEntry dictionaryEntry in oDocumento.Cards.List)
                {
                    clsCard oCard = (clsCard)dictionaryEntry.Value;
                    // A card reads as its type description, then the translated "Nr." and the code
                    // when the code is not blank; type "X" with code "12" gives "X Nr. 12". A
                    // blank code leaves just the description followed by a space.
                    Descr = oCard.TipoCard.Descr + " " + (oCard.CardCode.Trim() == "" ? "" : GetTranslatePrintDocument("Nr.") + " ") + oCard.CardCode;
                    oCell = GetDeafultCell(false, Descr, oFNormal, PdfPCell.ALIGN_LEFT);
                    oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
                    // Each card is drawn as its own fully boxed row, as are the integrative texts
                    // below.
                    oCell.Border = PdfPCell.BOX;
                    oTable.AddCell(oCell);
                }
            }

            //Descrizione Integrativa Documento
            Dictionary<long, List<clsDescrizioneIntegrativaDocumento>> DescrizioniIntegrative = clsDescrizioneIntegrativaDocumento.GetDescrizioniIntegrative(oDocumento.Connection, true, oDocumento.TipoDocumento.IdTipoDocumento);
            // The integrative descriptions are loaded through the document's Connection for its
            // document type on every call. The section prints only when the result holds a
            // non-empty list under that type id.
            if (DescrizioniIntegrative != null && DescrizioniIntegrative.ContainsKey(oDocumento.TipoDocumento.IdTipoDocumento) && DescrizioniIntegrative[oDocumento.TipoDocumento.IdTipoDocumento].Count > 0)
            {
                foreach (clsDescrizioneIntegrativaDocumento    oDesc in DescrizioniIntegrative[oDocumento.TipoDocumento.IdTipoDocumento])
                {
                    // Entries whose footer text is blank or only whitespace are skipped, so they
                    // add no empty box.
                    if (oDesc.TestoFooter.Trim() == "")
                        continue;
                    oCell = GetDeafultCell(false, oDesc.TestoFooter, oFNormal, PdfPCell.ALIGN_LEFT);
                    oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
                    oCell.Border = PdfPCell.BOX;
                    oTable.AddCell(oCell);
                }
            }




            return oTable;
        }
        #endregion
    }
}
