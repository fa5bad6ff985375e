/*
 * Builds the iTextSharp tables for one bordero page: three header tables for the issuing system,
 * venue, event and dates, the C and D summary boxes, and the column-label row and totals row of
 * the body grid. Each method creates a new PdfPTable, fills it cell by cell from the first row of
 * a DataTable (or from every row of a quota table for box D), and returns it without adding it to
 * any document, so the caller decides where it goes. Cells flow left to right and wrap after the
 * table's column count, so the number and Colspan of the added cells decide which printed row a
 * value lands in, not the region names. Widths come from GetWidthPrintArea: header tables span all
 * of it, the C and D boxes take a fifth, and the body tables take what the C box leaves minus 3.
 * GetHeaderBody and GetFooterBody share one column layout so the totals line up under the labels,
 * and GetQuadroD leaves its bottom edge open for GetFooterQuadroD, which also returns the D total
 * through an out parameter.
 */
namespace libBordero
{
    #region "Using"
    using System;
    using System.Drawing;

    using Priradex.Data;

    using System.Data;
    using System.Data.SqlClient;
    using System.Xml.Serialization;

    using iTextSharp.text;
    using iTextSharp.text.pdf;

    using Newtonsoft.Json;
    #endregion

    public partial class Bordero
    {
        #region "Metodi"

        #region "Header"

        /// <summary>
        /// Builds a two-row header with the system code, venue code and event type, each as a label
        /// followed by its value. The second row puts DENOMINAZIONE_LOCALE under the venue-code
        /// value and DESCRIZIONE_TIPO_EVENTO under the event-type value, and fills the other four
        /// slots with EmptyChar cells. Only Rows[0] of oTable is read, so the table needs at least
        /// one row or the DataRowCollection indexer throws.
        /// </summary>
        private static PdfPTable GetHeaderSistemaSalaTipoEvento(DataTable oTable, clsPdfDocument oPdfDocument)
        {
            #region "Creazione tabella"
            // The six relative widths sum to 100, so each one works as a percentage of the table
            // width. For example, the last value of 30 gives the event-type description the widest
            // column.
            PdfPTable Table = new PdfPTable(new float[] { 15, 15, 10, 20, 10, 30 })
            {

                WidthPercentage = 100
            , // Percentage
                TotalWidth = GetWidthPrintArea(oPdfDocument)
            };

            Table.DefaultCell.BorderColor = new BaseColor(System.Drawing.Color.Black);
            Table.DefaultCell.BorderWidth = 1;
            #endregion

            iTextSharp.text.Font RegularFont = oPdfDocument.GetFont(FontStyle.Regular, BorderoFontSize);
            iTextSharp.text.Font BoldFont = oPdfDocument.GetFont(FontStyle.Bold, BorderoFontSize);

            PdfPCell CellForRow = null;
            Paragraph Phrase = null;

            #region "Prima riga"
            // Cells wrap after six, so the six cells of this region make the first printed row:
            // label, value, label, value, label, value. Labels use RegularFont and values use
            // BoldFont.
            CellForRow = GetDeafultCell(false);
            CellForRow.AddElement(new Paragraph("Codice Sistema di Emissione:", RegularFont));
            Table.AddCell(CellForRow);

            CellForRow = GetDeafultCell(false);
            CellForRow.AddElement(new Paragraph(oTable.Rows[0]["CODICE_SISTEMA"].ToString(), BoldFont));
            Table.AddCell(CellForRow);

            // Labels after the first column are right-aligned so they sit against the value cell
            // to their right.
            CellForRow = GetDeafultCell(false);
            Phrase = new Paragraph("Codice Locale:", RegularFont);
            Phrase.Alignment = PdfPCell.ALIGN_RIGHT;
            CellForRow.AddElement(Phrase);
            Table.AddCell(CellForRow);

            CellForRow = GetDeafultCell(false);
            CellForRow.AddElement(new Paragraph(oTable.Rows[0]["CODICE_LOCALE"].ToString(), BoldFont));
            Table.AddCell(CellForRow);

            CellForRow = GetDeafultCell(false);
            Phrase = new Paragraph("Tipo Evento:", RegularFont);
            Phrase.Alignment = PdfPCell.ALIGN_RIGHT;
            CellForRow.AddElement(Phrase);
            Table.AddCell(CellForRow);

            CellForRow = GetDeafultCell(false);
            CellForRow.AddElement(new Paragraph(oTable.Rows[0]["TIPO_EVENTO"].ToString(), BoldFont));
            Table.AddCell(CellForRow);
            #endregion

            #region "Seconda Riga + dati hard"

            // These six cells make the second row. Only the fourth and sixth carry data, so each
            // description sits directly below the code it belongs to in the first row.
            CellForRow = GetDeafultCell(false);
            CellForRow.AddElement(new Paragraph(EmptyChar, RegularFont));
            Table.AddCell(CellForRow);

            CellForRow = GetDeafultCell(false);
            CellForRow.AddElement(new Paragraph(EmptyChar, BoldFont));
            Table.AddCell(CellForRow);

            CellForRow = GetDeafultCell(false);
            CellForRow.AddElement(new Paragraph(EmptyChar, RegularFont));
            Table.AddCell(CellForRow);

            // valorizzati fissi
            CellForRow = GetDeafultCell(false);
            // Values are read from Rows[0] by column name and printed through ToString, so any
            // column type prints, but a column name not in the table throws.
            CellForRow.AddElement(new Paragraph(oTable.Rows[0]["DENOMINAZIONE_LOCALE"].ToString(), BoldFont));
            Table.AddCell(CellForRow);

            CellForRow = GetDeafultCell(false);
            CellForRow.AddElement(new Paragraph(EmptyChar, RegularFont));
            Table.AddCell(CellForRow);

            CellForRow = GetDeafultCell(false);
            CellForRow.AddElement(new Paragraph(oTable.Rows[0]["DESCRIZIONE_TIPO_EVENTO"].ToString(), BoldFont));
            Table.AddCell(CellForRow);
            #endregion

            return Table;
        }

        /// <summary>
        /// Builds the header with municipality, province, country, producer, event date and
        /// distributor, all read from Rows[0]. The regions do not match the printed rows. With six
        /// columns, the 6 + 8 + 4 cells wrap into three full rows of six, as traced at each step
        /// below.
        /// </summary>
        private static PdfPTable GetHeaderComuneProvinciaFilm(DataTable oTable, clsPdfDocument oPdfDocument)
        {
            #region "Creazione tabella"
            // The widths sum to 100. The last column, at 52, holds the country value in row one,
            // the producer value in row two and the distributor value in row three.
            PdfPTable Table = new PdfPTable(new float[] { 15, 15, 6, 5, 7, 52 })
            {

                WidthPercentage = 100
            , // Percentage
                TotalWidth = GetWidthPrintArea(oPdfDocument)
            };

            Table.DefaultCell.BorderColor = new BaseColor(System.Drawing.Color.Black);
            Table.DefaultCell.BorderWidth = 1;
            #endregion

            iTextSharp.text.Font RegularFont = oPdfDocument.GetFont(FontStyle.Regular, BorderoFontSize);
            iTextSharp.text.Font BoldFont = oPdfDocument.GetFont(FontStyle.Bold, BorderoFontSize);

            PdfPCell CellForRow = null;
            Paragraph Phrase = null;

            #region "Prima riga"
            CellForRow = GetDeafultCell(false);
            CellForRow.AddElement(new Paragraph("Comune:", RegularFont));
            Table.AddCell(CellForRow);

            CellForRow = GetDeafultCell(false);
            CellForRow.AddElement(new Paragraph(oTable.Rows[0]["COMUNE"].ToString(), BoldFont));
            Table.AddCell(CellForRow);

            CellForRow = GetDeafultCell(false);
            Phrase = new Paragraph("Provincia:", RegularFont);
            Phrase.Alignment = PdfPCell.ALIGN_RIGHT;
            CellForRow.AddElement(Phrase);
            Table.AddCell(CellForRow);

            CellForRow = GetDeafultCell(false);
            CellForRow.AddElement(new Paragraph(oTable.Rows[0]["PROVINCIA"].ToString(), BoldFont));
            Table.AddCell(CellForRow);

            CellForRow = GetDeafultCell(false);
            Phrase = new Paragraph("Nazione:", RegularFont);
            Phrase.Alignment = PdfPCell.ALIGN_RIGHT;
            CellForRow.AddElement(Phrase);
            Table.AddCell(CellForRow);

            CellForRow = GetDeafultCell(false);
            CellForRow.AddElement(new Paragraph(oTable.Rows[0]["NAZIONE"].ToString(), BoldFont));
            Table.AddCell(CellForRow);
            #endregion

            #region "Seconda Riga + dati hard"

            // The first six cells of this region close printed row two: four blanks, then
            // "Produttore:" and its value in columns five and six.
            CellForRow = GetDeafultCell(false);
            CellForRow.AddElement(new Paragraph(EmptyChar, RegularFont));
            Table.AddCell(CellForRow);

            CellForRow = GetDeafultCell(false);
            CellForRow.AddElement(new Paragraph(EmptyChar, BoldFont));
            Table.AddCell(CellForRow);

            CellForRow = GetDeafultCell(false);
            CellForRow.AddElement(new Paragraph(EmptyChar, BoldFont));
            Table.AddCell(CellForRow);

            CellForRow = GetDeafultCell(false);
            CellForRow.AddElement(new Paragraph(EmptyChar, BoldFont));
            Table.AddCell(CellForRow);

            CellForRow = GetDeafultCell(false);
            Phrase = new Paragraph("Produttore:", RegularFont);
            Phrase.Alignment = PdfPCell.ALIGN_RIGHT;
            CellForRow.AddElement(Phrase);
            Table.AddCell(CellForRow);

            // valorizzati fissi
            CellForRow = GetDeafultCell(false);
            CellForRow.AddElement(new Paragraph(oTable.Rows[0]["PRODUTTORE"].ToString(), BoldFont));
            Table.AddCell(CellForRow);

            // This cell and the next wrap to start printed row three, so "Data Evento:" and the
            // date land in columns one and two, under "Comune:" and its value.
            CellForRow = GetDeafultCell(false);
            CellForRow.AddElement(new Paragraph("Data Evento:", RegularFont));
            Table.AddCell(CellForRow);

            CellForRow = GetDeafultCell(false);
            // GIORNO_COMPETENZA is unboxed straight to DateTime, so a DBNull or non-date value
            // throws InvalidCastException. ToShortDateString formats the date with the current
            // culture's short date pattern.
            CellForRow.AddElement(new Paragraph(((DateTime)oTable.Rows[0]["GIORNO_COMPETENZA"]).ToShortDateString(), BoldFont));
            Table.AddCell(CellForRow);
            #endregion

            #region "Terza Riga + dati hard"

            // Two blanks fill columns three and four of row three. This pushes "Noleggio:" and its
            // value into columns five and six, under "Produttore:" and the producer value.
            CellForRow = GetDeafultCell(false);
            CellForRow.AddElement(new Paragraph(EmptyChar, BoldFont));
            Table.AddCell(CellForRow);

            CellForRow = GetDeafultCell(false);
            CellForRow.AddElement(new Paragraph(EmptyChar, BoldFont));
            Table.AddCell(CellForRow);

            CellForRow = GetDeafultCell(false);
            Phrase = new Paragraph("Noleggio:", RegularFont);
            Phrase.Alignment = PdfPCell.ALIGN_RIGHT;
            CellForRow.AddElement(Phrase);
            Table.AddCell(CellForRow);

            CellForRow = GetDeafultCell(false);
            CellForRow.AddElement(new Paragraph(oTable.Rows[0]["NOLEGGIO"].ToString(), BoldFont));
            Table.AddCell(CellForRow);
            #endregion

            return Table;
        }

        /// <summary>
        /// Builds the title header with the event title, first start, end and event count, all read
        /// from Rows[0] through ToString. Times and counts therefore print in whatever form the
        /// DataTable holds them, with no formatting applied here.
        /// </summary>
        private static PdfPTable GetHeaderTitoloOrariEventi(DataTable oTable, clsPdfDocument oPdfDocument)
        {
            #region "Creazione tabella"
            // Eight widths summing to 100. The 31 column holds the title, and the two 5 columns
            // hold the "N° Eventi:" label and its count.
            PdfPTable Table = new PdfPTable(new float[] { 15, 31, 7, 15, 7, 15, 5, 5 })
            {

                WidthPercentage = 100
            , // Percentage
                TotalWidth = GetWidthPrintArea(oPdfDocument)
            };

            Table.DefaultCell.BorderColor = new BaseColor(System.Drawing.Color.Black);
            Table.DefaultCell.BorderWidth = 1;
            #endregion

            iTextSharp.text.Font RegularFont = oPdfDocument.GetFont(FontStyle.Regular, BorderoFontSize);
            iTextSharp.text.Font BoldFont = oPdfDocument.GetFont(FontStyle.Bold, BorderoFontSize);

            PdfPCell CellForRow = null;
            Paragraph Phrase = null;

            #region "Prima riga"
            CellForRow = GetDeafultCell(false);
            CellForRow.AddElement(new Paragraph("Titolo:", RegularFont));
            Table.AddCell(CellForRow);

            CellForRow = GetDeafultCell(false);
            CellForRow.AddElement(new Paragraph(oTable.Rows[0]["TITOLO_EVENTO"].ToString(), BoldFont));
            Table.AddCell(CellForRow);

            CellForRow = GetDeafultCell(false);
            // Each label after the title is right-aligned against its value, the same as in the
            // other header tables.
            Phrase = new Paragraph("Inizio eventi:", RegularFont);
            Phrase.Alignment = PdfPCell.ALIGN_RIGHT;
            CellForRow.AddElement(Phrase);
            Table.AddCell(CellForRow);

            CellForRow = GetDeafultCell(false);
            CellForRow.AddElement(new Paragraph(oTable.Rows[0]["INIZIO_PRIMO_SPETTACOLO"].ToString(), BoldFont));
            Table.AddCell(CellForRow);

            CellForRow = GetDeafultCell(false);
            Phrase = new Paragraph("Fine Eventi:", RegularFont);
            Phrase.Alignment = PdfPCell.ALIGN_RIGHT;
            CellForRow.AddElement(Phrase);
            Table.AddCell(CellForRow);

            CellForRow = GetDeafultCell(false);
            CellForRow.AddElement(new Paragraph(oTable.Rows[0]["FINE_SPETTACOLI"].ToString(), BoldFont));
            Table.AddCell(CellForRow);

            CellForRow = GetDeafultCell(false);
            Phrase = new Paragraph("N° Eventi:", RegularFont);
            Phrase.Alignment = PdfPCell.ALIGN_RIGHT;
            CellForRow.AddElement(Phrase);
            Table.AddCell(CellForRow);

            CellForRow = GetDeafultCell(false);
            CellForRow.AddElement(new Paragraph(oTable.Rows[0]["QTA_EVENTI"].ToString(), BoldFont));
            Table.AddCell(CellForRow);

            CellForRow = GetDeafultCell(false);
            CellForRow.AddElement(new Paragraph(EmptyChar, BoldFont));
            Table.AddCell(CellForRow);
            #endregion

            return Table;
        }
        #endregion

        #region "Quadri"

        /// <summary>
        /// Builds box C. It has a narrow letter cell, a title spanning three columns, a row of
        /// column labels, and one row of presale amounts from Rows[0]. When oTable is null, a blank
        /// row of the same shape replaces the amounts. Each row adds cells whose Colspans total
        /// four, so the box always ends on a complete row.
        /// </summary>
        private static PdfPTable GetQuadroC(DataTable oTable, clsPdfDocument oPdfDocument)
        {
            Paragraph Phrase;
            #region "Creazione tabella per QUADRO C"
            // The widths sum to 100, so the letter column is 8% of the box. With a print area of
            // 800 units, the box is 160 units wide and the letter column is 12.8 units.
            PdfPTable Table = new PdfPTable(new float[] { 8, 32, 30, 30 });
            // The box is one fifth of the print area. GetHeaderBody and GetFooterBody build this
            // box again only to read this width.
            Table.TotalWidth = GetWidthPrintArea(oPdfDocument) / 5;

            Table.DefaultCell.BorderColor = new BaseColor(System.Drawing.Color.Black);
            Table.DefaultCell.BorderWidth = 1;
            #endregion

            PdfPCell CellForRow;

            iTextSharp.text.Font RegularFont = oPdfDocument.GetFont(FontStyle.Regular, BorderoFontSize);
            iTextSharp.text.Font BoldFont = oPdfDocument.GetFont(FontStyle.Bold, BorderoFontSize);

            #region "Inserisco spazio per titolo in testata"
            CellForRow = GetDeafultCell(false);
            Phrase = new Paragraph("C", RegularFont);
            Phrase.Alignment = PdfPCell.ALIGN_CENTER;
            CellForRow.AddElement(Phrase);
            Table.AddCell(CellForRow);
            #endregion

            // inserimento prima cella per riga C
            CellForRow = GetDeafultCell(true);
            // The cell spans the remaining three columns and completes the first row. The "\r\n"
            // breaks the title onto two lines.
            Phrase = new Paragraph("Altri Proventi\r\nEvento", RegularFont);
            Phrase.Alignment = PdfPCell.ALIGN_CENTER;
            CellForRow.AddElement(Phrase);
            CellForRow.Colspan = 3;
            Table.AddCell(CellForRow);

            string[] Columns = new string[]
            {
                 "Provento Lordo",
                 "IVA",
                 "Provento Netto"
            };
            foreach (string ColumnName in Columns)
            {
                CellForRow = GetDeafultCell(true);
                // Only the first label is matched, so "Provento Lordo" spans the letter column and
                // the next one, and the row adds up to 2 + 1 + 1 = 4 columns. Comparing by value
                // picks out one entry because the three labels differ.
                if (ColumnName == Columns[0]) CellForRow.Colspan = 2;
                Phrase = new Paragraph(ColumnName, RegularFont);
                Phrase.Alignment = PdfPCell.ALIGN_CENTER;
                CellForRow.AddElement(Phrase);
                Table.AddCell(CellForRow);
            }

            // A null table still produces three right-aligned EmptyChar cells with spans 2, 1 and
            // 1. This gives the box the same rows and borders it has when amounts are present.
            if (oTable == null)
            {
                #region "Riga vuota"
                CellForRow = GetDeafultCell(true);
                CellForRow.Colspan = 2;
                Phrase = new Paragraph(EmptyChar, RegularFont);
                Phrase.Alignment = PdfPCell.ALIGN_RIGHT;
                CellForRow.AddElement(Phrase);
                Table.AddCell(CellForRow);

                CellForRow = GetDeafultCell(true);
                Phrase = new Paragraph(EmptyChar, RegularFont);
                Phrase.Alignment = PdfPCell.ALIGN_RIGHT;
                CellForRow.AddElement(Phrase);
                Table.AddCell(CellForRow);

                CellForRow = GetDeafultCell(true);
                Phrase = new Paragraph(EmptyChar, RegularFont);
                Phrase.Alignment = PdfPCell.ALIGN_RIGHT;
                CellForRow.AddElement(Phrase);
                Table.AddCell(CellForRow);
                #endregion
            }
            else
            {
                #region "Riga Valorizzati (prima riga)"
                CellForRow = GetDeafultCell(true);
                // Rowspan 1 is the default. Colspan 2 keeps the gross amount under the "Provento
                // Lordo" label.
                CellForRow.Rowspan = 1;
                CellForRow.Colspan = 2;
                // The B_TOT_* presale fields are unboxed directly to decimal, so each must be a
                // non-null decimal column. A DBNull, or another numeric type such as double,
                // throws InvalidCastException. The amounts print with FormatCurrencty.
                Phrase = new Paragraph(((decimal)oTable.Rows[0]["B_TOT_CORRISPETTIVO_PREVENDITA"]).ToString(FormatCurrencty), RegularFont);
                Phrase.Alignment = PdfPCell.ALIGN_RIGHT;
                CellForRow.AddElement(Phrase);
                Table.AddCell(CellForRow);

                CellForRow = GetDeafultCell(true);
                Phrase = new Paragraph(((decimal)oTable.Rows[0]["B_TOT_IVA_PREVENDITA"]).ToString(FormatCurrencty), RegularFont);
                Phrase.Alignment = PdfPCell.ALIGN_RIGHT;
                CellForRow.AddElement(Phrase);
                Table.AddCell(CellForRow);

                CellForRow = GetDeafultCell(true);
                Phrase = new Paragraph(((decimal)oTable.Rows[0]["B_TOT_NETTO_PREVENDITA"]).ToString(FormatCurrencty), RegularFont);
                Phrase.Alignment = PdfPCell.ALIGN_RIGHT;
                CellForRow.AddElement(Phrase);
                Table.AddCell(CellForRow);
                #endregion
            }

            return Table;
        }

        /// <summary>
        /// Builds the upper part of box D: the letter cell and title, then one description/value
        /// line for each row of oQuote. A null oQuote prints the "vedi ultima pagina" note across
        /// all four columns, and an empty table prints a spanning cell with no text. No path draws
        /// a bottom border; GetFooterQuadroD closes the box.
        /// </summary>
        private static PdfPTable GetQuadroD(DataTable oQuote, clsPdfDocument oPdfDocument)
        {
            Paragraph Phrase;
            #region "Creazione tabella per QUADRO D"
            // Same widths and one-fifth total width as box C, so the two boxes line up when placed
            // in the same column.
            PdfPTable Table = new PdfPTable(new float[] { 8, 32, 30, 30 });
            Table.TotalWidth = GetWidthPrintArea(oPdfDocument) / 5;

            Table.DefaultCell.BorderColor = new BaseColor(System.Drawing.Color.Black);
            Table.DefaultCell.BorderWidth = 1;
            #endregion

            PdfPCell CellForRow;

            iTextSharp.text.Font RegularFont = oPdfDocument.GetFont(FontStyle.Regular, BorderoFontSize);
            iTextSharp.text.Font BoldFont = oPdfDocument.GetFont(FontStyle.Bold, BorderoFontSize);

            #region "Inserisco le righe del quadro D"

            CellForRow = GetDeafultCell(false);
            Phrase = new Paragraph("D", RegularFont);
            Phrase.Alignment = PdfPCell.ALIGN_CENTER;
            CellForRow.AddElement(Phrase);
            Table.AddCell(CellForRow);

            CellForRow = GetDeafultCell(true);
            Phrase = new Paragraph("RIEPILOGHI SOMME DA VERSARE", RegularFont);
            Phrase.Alignment = PdfPCell.ALIGN_CENTER;
            CellForRow.AddElement(Phrase);
            CellForRow.Colspan = 3;
            Table.AddCell(CellForRow);

            string Descrizione;
            string Valore;

            if (oQuote == null)
            {
                CellForRow = GetDeafultCell(false);
                // The border flags are distinct bits, so adding them works like a bitwise OR as
                // long as no flag is added twice.
                CellForRow.Border = (
                    PdfPCell.LEFT_BORDER
                    + PdfPCell.RIGHT_BORDER
                    + PdfPCell.TOP_BORDER
                );
                CellForRow.Colspan = 4;

                Phrase = new Paragraph("vedi ultima pagina", RegularFont);
                Phrase.Alignment = PdfPCell.ALIGN_CENTER;
                CellForRow.AddElement(Phrase);
                Table.AddCell(CellForRow);
            }
            else
            {
                // An empty but non-null table means there are no amounts, not that they appear
                // elsewhere, so the cell gets no text instead of the note.
                if (oQuote.Rows.Count == 0)
                {
                    CellForRow = GetDeafultCell(false);
                    CellForRow.Border = (
                        PdfPCell.LEFT_BORDER
                        + PdfPCell.RIGHT_BORDER
                        + PdfPCell.TOP_BORDER
                    );
                    CellForRow.Colspan = 4;

                    Phrase = new Paragraph("", RegularFont);
                    Phrase.Alignment = PdfPCell.ALIGN_CENTER;
                    CellForRow.AddElement(Phrase);
                    Table.AddCell(CellForRow);
                }
                else
                {
                    // Only the first line gets a top border, which closes the frame under the
                    // title row. Later lines draw only the side borders, so the list reads as one
                    // framed block with no rules between lines.
                    var FirstRow = true;
                    foreach (System.Data.DataRow DrQuota in oQuote.Rows)
                    {
                        CellForRow = GetDeafultCell(false);

                        if (FirstRow)
                        {
                            CellForRow.Border = (
                                PdfPCell.LEFT_BORDER
                                + PdfPCell.TOP_BORDER
                            );
                        }
                        else
                        {
                            CellForRow.Border = (
                               PdfPCell.LEFT_BORDER
                            );
                        }
                        // The description spans columns one to three and carries the left border.
                        // The value cell in column four carries the right border, so the two
                        // together frame each line.
                        CellForRow.Colspan = 3;
                        Descrizione = DrQuota["DESCRIZIONE"].ToString();

                        Phrase = new Paragraph(Descrizione, RegularFont);
                        Phrase.Alignment = PdfPCell.ALIGN_LEFT;
                        CellForRow.AddElement(Phrase);
                        Table.AddCell(CellForRow);

                        // VALORE must be a non-null decimal; the unbox throws InvalidCastException
                        // for DBNull or any other type.
                        Valore = ((decimal)DrQuota["VALORE"]).ToString(FormatCurrencty);

                        CellForRow = GetDeafultCell(false);
                        CellForRow.Border = (
                            PdfPCell.RIGHT_BORDER
                        );
                        Phrase = new Paragraph(Valore, RegularFont);
                        Phrase.Alignment = PdfPCell.ALIGN_RIGHT;
                        CellForRow.AddElement(Phrase);
                        Table.AddCell(CellForRow);
                        FirstRow = false;

                    }
                }
            }
            #endregion

            return Table;
        }

        /// <summary>
        /// Builds the closing line of box D and returns, in nTotaleQuadroD, the sum of VALORE over
        /// every row of oQuote. A null table prints the same "vedi ultima pagina" note as
        /// GetQuadroD. An empty table prints a blank cell with all four borders. In both of these
        /// cases the total stays 0.
        /// </summary>
        private static PdfPTable GetFooterQuadroD(DataTable oQuote, clsPdfDocument oPdfDocument, out decimal nTotaleQuadroD)
        {
            // Assigned first so the out parameter has a value on every path, including null and
            // empty input.
            nTotaleQuadroD = 0;
            Paragraph Phrase;
            #region "Creazione tabella per QUADRO D"
            PdfPTable Table = new PdfPTable(new float[] { 8, 32, 30, 30 });
            Table.TotalWidth = GetWidthPrintArea(oPdfDocument) / 5;

            Table.DefaultCell.BorderColor = new BaseColor(System.Drawing.Color.Black);
            Table.DefaultCell.BorderWidth = 1;
            #endregion

            PdfPCell CellForRow;

            iTextSharp.text.Font RegularFont = oPdfDocument.GetFont(FontStyle.Regular, BorderoFontSize);
            iTextSharp.text.Font BoldFont = oPdfDocument.GetFont(FontStyle.Bold, BorderoFontSize);
            if (oQuote == null)
            {
                CellForRow = GetDeafultCell(false);
                CellForRow.Border = (
                    PdfPCell.LEFT_BORDER
                    + PdfPCell.RIGHT_BORDER
                    + PdfPCell.TOP_BORDER
                );
                CellForRow.Colspan = 4;

                Phrase = new Paragraph("vedi ultima pagina", RegularFont);
                Phrase.Alignment = PdfPCell.ALIGN_CENTER;
                CellForRow.AddElement(Phrase);
                Table.AddCell(CellForRow);
            }
            else
            {
                if (oQuote.Rows.Count == 0)
                {
                    CellForRow = GetDeafultCell(false);
                    // This is the only cell here with all four borders, because an empty table has
                    // no "Totale" line to close the frame.
                    CellForRow.Border = (
                        PdfPCell.LEFT_BORDER
                        + PdfPCell.RIGHT_BORDER
                        + PdfPCell.TOP_BORDER
                        + PdfPCell.BOTTOM_BORDER
                    );
                    CellForRow.Colspan = 4;

                    Phrase = new Paragraph(EmptyChar, RegularFont);
                    Phrase.Alignment = PdfPCell.ALIGN_CENTER;
                    CellForRow.AddElement(Phrase);
                    Table.AddCell(CellForRow);
                }
                else
                {
                    // Example: rows with VALORE 120.00 and 35.50 give nTotaleQuadroD = 155.50,
                    // which prints in the "Totale" line with FormatCurrencty. Decimal addition
                    // keeps the cents exact. A DBNull VALORE throws before any total cell is
                    // added.
                    foreach (System.Data.DataRow DrQuota in oQuote.Rows)
                    {
                        decimal ValoreQuotaRow;
                        ValoreQuotaRow = (decimal)DrQuota["VALORE"];

                        nTotaleQuadroD += ValoreQuotaRow;
                    }

                    // The left+bottom and right+bottom borders close the frame that GetQuadroD's
                    // lines leave open. This table therefore has to be placed directly under that
                    // one for the box to look complete.
                    CellForRow = GetDeafultCell(false);
                    CellForRow.Border = (
                        PdfPCell.LEFT_BORDER
                        + PdfPCell.BOTTOM_BORDER
                    );
                    CellForRow.Colspan = 3;
                    Phrase = new Paragraph("Totale", RegularFont);
                    Phrase.Alignment = PdfPCell.ALIGN_LEFT;
                    CellForRow.AddElement(Phrase);
                    Table.AddCell(CellForRow);

                    CellForRow = GetDeafultCell(false);
                    CellForRow.Border = (
                        PdfPCell.RIGHT_BORDER
                        + PdfPCell.BOTTOM_BORDER
                    );
                    Phrase = new Paragraph(nTotaleQuadroD.ToString(FormatCurrencty), RegularFont);
                    Phrase.Alignment = PdfPCell.ALIGN_RIGHT;
                    CellForRow.AddElement(Phrase);
                    Table.AddCell(CellForRow);
                }
            }

            return Table;
        }
        #endregion

        #region "Body"

        /// <summary>
        /// Builds the column-label row of the body grid: eleven labels in a smaller font, one per
        /// column, so the table holds exactly one row. oTable is used only to size the table
        /// through GetQuadroC.
        /// </summary>
        private static PdfPTable GetHeaderBody(DataTable oTable, clsPdfDocument oPdfDocument)
        {
            Paragraph Phrase;
            #region "Creazione tabella per Corpo"
            // Eleven widths summing to 100. Ticket type gets 32, the two counts and four
            // per-ticket price columns get 6 each, and the four totals get 8 each. GetFooterBody
            // repeats this exact array, so changing one means changing the other.
            PdfPTable Table = new PdfPTable(
                new float[]
                {
                32,
                6, 6,
                6, 6,
                6,
                6, 8,
                8, 8,
                8
                }
            );

            // Body width is the print area, minus the box C width, minus 3. Example: a print area
            // of 800 gives a C box of 160 and a body of 637. Building the C box here reads
            // oTable's presale fields when oTable is not null, so those columns must exist even
            // though only the width is used.
            Table.TotalWidth = GetWidthPrintArea(oPdfDocument) - GetQuadroC(oTable, oPdfDocument).TotalWidth - 3;

            Table.DefaultCell.BorderColor = new BaseColor(System.Drawing.Color.Black);
            Table.DefaultCell.BorderWidth = 1;
            #endregion

            PdfPCell CellForRow;

            // This font is two points below BorderoFontSize and is used only for the column
            // labels.
            iTextSharp.text.Font NormalSmallFont = oPdfDocument.GetFont(FontStyle.Regular, BorderoFontSize - 2);
            iTextSharp.text.Font RegularFont = oPdfDocument.GetFont(FontStyle.Regular, BorderoFontSize);
            iTextSharp.text.Font BoldFont = oPdfDocument.GetFont(FontStyle.Bold, BorderoFontSize);

            //aggiungo l'intestazione delle colonne
            string[] Columns = new string[]
            {
                 "Tipo Titolo",
                 "Bigl. Ann.",
                 "Bigl. Vend.",
                 "Prezzo Netto",
                 "Imposta Intratt.",
                 "IVA",
                 "Prezzo Lordo",
                 "Incasso Netto",
                 "Imposta Intratt.",
                 "IVA",
                 "Totale Lordo"
            };
            // GetFooterBody fills cells in this same order. The list must keep eleven entries to
            // fill exactly one row.
            foreach (string ColumnName in Columns)
            {
                CellForRow = GetDeafultCell(true);
                Phrase = new Paragraph(ColumnName, NormalSmallFont);
                Phrase.Alignment = PdfPCell.ALIGN_CENTER;
                CellForRow.AddElement(Phrase);
                Table.AddCell(CellForRow);
            }

            return Table;
        }

        /// <summary>
        /// Builds the "Totali" line that goes under GetHeaderBody's labels. It uses the same widths
        /// and total width, so each figure sits under its label. A null table gives "Totali"
        /// followed by ten blanks; otherwise all eleven cells are filled from Rows[0].
        /// </summary>
        private static PdfPTable GetFooterBody(DataTable oTable, clsPdfDocument oPdfDocument)
        {
            Paragraph Phrase;
            #region "Creazione tabella per Corpo"
            PdfPTable Table = new PdfPTable(
                new float[]
                {
                32,
                6, 6,
                6, 6,
                6,
                6, 8,
                8, 8,
                8
                }
            );

            // Same width formula as GetHeaderBody. The two must stay in step or the totals drift
            // out from under their labels.
            Table.TotalWidth = GetWidthPrintArea(oPdfDocument) - GetQuadroC(oTable, oPdfDocument).TotalWidth - 3;

            Table.DefaultCell.BorderColor = new BaseColor(System.Drawing.Color.Black);
            Table.DefaultCell.BorderWidth = 1;
            #endregion

            PdfPCell CellForRow;

            iTextSharp.text.Font RegularFont = oPdfDocument.GetFont(FontStyle.Regular, BorderoFontSize);
            iTextSharp.text.Font BoldFont = oPdfDocument.GetFont(FontStyle.Bold, BorderoFontSize);

            if (oTable == null)
            {
                CellForRow = GetDeafultCell(true);
                Phrase = new Paragraph("Totali", RegularFont);
                Phrase.Alignment = PdfPCell.ALIGN_LEFT;
                CellForRow.AddElement(Phrase);
                Table.AddCell(CellForRow);

                CellForRow = GetDeafultCell(true);
                Phrase = new Paragraph(EmptyChar, RegularFont);
                Phrase.Alignment = PdfPCell.ALIGN_RIGHT;
                CellForRow.AddElement(Phrase);
                Table.AddCell(CellForRow);

                CellForRow = GetDeafultCell(true);
                Phrase = new Paragraph(EmptyChar, RegularFont);
                Phrase.Alignment = PdfPCell.ALIGN_RIGHT;
                CellForRow.AddElement(Phrase);
                Table.AddCell(CellForRow);

                CellForRow = GetDeafultCell(true);
                Phrase = new Paragraph(EmptyChar, RegularFont);
                Phrase.Alignment = PdfPCell.ALIGN_RIGHT;
                CellForRow.AddElement(Phrase);
                Table.AddCell(CellForRow);

                CellForRow = GetDeafultCell(true);
                Phrase = new Paragraph(EmptyChar, RegularFont);
                Phrase.Alignment = PdfPCell.ALIGN_RIGHT;
                CellForRow.AddElement(Phrase);
                Table.AddCell(CellForRow);

                CellForRow = GetDeafultCell(true);
                Phrase = new Paragraph(EmptyChar, RegularFont);
                Phrase.Alignment = PdfPCell.ALIGN_RIGHT;
                CellForRow.AddElement(Phrase);
                Table.AddCell(CellForRow);

                CellForRow = GetDeafultCell(true);
                Phrase = new Paragraph(EmptyChar, RegularFont);
                Phrase.Alignment = PdfPCell.ALIGN_RIGHT;
                CellForRow.AddElement(Phrase);
                Table.AddCell(CellForRow);

                CellForRow = GetDeafultCell(true);
                Phrase = new Paragraph(EmptyChar, RegularFont);
                Phrase.Alignment = PdfPCell.ALIGN_RIGHT;
                CellForRow.AddElement(Phrase);
                Table.AddCell(CellForRow);

                CellForRow = GetDeafultCell(true);
                Phrase = new Paragraph(EmptyChar, RegularFont);
                Phrase.Alignment = PdfPCell.ALIGN_RIGHT;
                CellForRow.AddElement(Phrase);
                Table.AddCell(CellForRow);

                CellForRow = GetDeafultCell(true);
                Phrase = new Paragraph(EmptyChar, RegularFont);
                Phrase.Alignment = PdfPCell.ALIGN_RIGHT;
                CellForRow.AddElement(Phrase);
                Table.AddCell(CellForRow);

                CellForRow = GetDeafultCell(true);
                Phrase = new Paragraph(EmptyChar, RegularFont);
                Phrase.Alignment = PdfPCell.ALIGN_RIGHT;
                CellForRow.AddElement(Phrase);
                Table.AddCell(CellForRow);
            }
            else
            {

                #region "Quarta Riga Totali del Quadro B"
                // Cells follow the header order: the two counts go under "Bigl. Ann." and "Bigl.
                // Vend.", blanks go under the four per-ticket price columns, then come the net,
                // entertainment tax, IVA and gross totals.
                CellForRow = GetDeafultCell(true);
                Phrase = new Paragraph("Totali", RegularFont);
                Phrase.Alignment = PdfPCell.ALIGN_LEFT;
                CellForRow.AddElement(Phrase);
                Table.AddCell(CellForRow);

                CellForRow = GetDeafultCell(true);
                // The counts print through ToString with no format, unlike the amounts, which use
                // FormatCurrencty.
                Phrase = new Paragraph(oTable.Rows[0]["B_QTA_ANNULLATI"].ToString(), RegularFont);
                Phrase.Alignment = PdfPCell.ALIGN_RIGHT;
                CellForRow.AddElement(Phrase);
                Table.AddCell(CellForRow);

                CellForRow = GetDeafultCell(true);
                Phrase = new Paragraph(oTable.Rows[0]["B_TOT_QTA"].ToString(), RegularFont);
                Phrase.Alignment = PdfPCell.ALIGN_RIGHT;
                CellForRow.AddElement(Phrase);
                Table.AddCell(CellForRow);

                // These four blanks fill the per-ticket price columns, which have no value in the
                // totals line.
                CellForRow = GetDeafultCell(true);
                Phrase = new Paragraph(EmptyChar, RegularFont);
                Phrase.Alignment = PdfPCell.ALIGN_RIGHT;
                CellForRow.AddElement(Phrase);
                Table.AddCell(CellForRow);

                CellForRow = GetDeafultCell(true);
                Phrase = new Paragraph(EmptyChar, RegularFont);
                Phrase.Alignment = PdfPCell.ALIGN_RIGHT;
                CellForRow.AddElement(Phrase);
                Table.AddCell(CellForRow);

                CellForRow = GetDeafultCell(true);
                Phrase = new Paragraph(EmptyChar, RegularFont);
                Phrase.Alignment = PdfPCell.ALIGN_RIGHT;
                CellForRow.AddElement(Phrase);
                Table.AddCell(CellForRow);

                CellForRow = GetDeafultCell(true);
                Phrase = new Paragraph(EmptyChar, RegularFont);
                Phrase.Alignment = PdfPCell.ALIGN_RIGHT;
                CellForRow.AddElement(Phrase);
                Table.AddCell(CellForRow);

                CellForRow = GetDeafultCell(true);
                // B_TOT_NETTO_BORD goes under "Incasso Netto" and must be a non-null decimal.
                Phrase = new Paragraph(((decimal)oTable.Rows[0]["B_TOT_NETTO_BORD"]).ToString(FormatCurrencty), RegularFont);
                Phrase.Alignment = PdfPCell.ALIGN_RIGHT;
                CellForRow.AddElement(Phrase);
                Table.AddCell(CellForRow);

                CellForRow = GetDeafultCell(true);
                // The blank under the second "Imposta Intratt." label keeps IVA and gross in the
                // last two columns.
                Phrase = new Paragraph(EmptyChar, RegularFont);
                Phrase.Alignment = PdfPCell.ALIGN_RIGHT;
                CellForRow.AddElement(Phrase);
                Table.AddCell(CellForRow);

                CellForRow = GetDeafultCell(true);
                // The IVA total adds B_TOT_IVA_TITOLO and B_TOT_IVA_FIGURATIVA; for example, 18.00
                // and 2.00 print as 20.00. Both fields must be non-null decimals.
                Phrase = new Paragraph(((decimal)oTable.Rows[0]["B_TOT_IVA_TITOLO"] + (decimal)oTable.Rows[0]["B_TOT_IVA_FIGURATIVA"]).ToString(FormatCurrencty), RegularFont);
                Phrase.Alignment = PdfPCell.ALIGN_RIGHT;
                CellForRow.AddElement(Phrase);
                Table.AddCell(CellForRow);

                CellForRow = GetDeafultCell(true);
                // The gross total adds the ticket and figurative corrispettivo fields in the same
                // way; for example, 100.00 + 10.00 prints as 110.00 under "Totale Lordo".
                Phrase = new Paragraph(((decimal)oTable.Rows[0]["B_TOT_CORRISPETTIVO_TITOLO"] + (decimal)oTable.Rows[0]["B_TOT_CORRISPETTIVO_FIGURATIVO"]).ToString(FormatCurrencty), RegularFont);
                Phrase.Alignment = PdfPCell.ALIGN_RIGHT;
                CellForRow.AddElement(Phrase);
                Table.AddCell(CellForRow);
                #endregion
            }
            return Table;
        }
        #endregion

        #endregion
    }
}
