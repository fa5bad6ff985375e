/*
 * Builds the iTextSharp tables that head a printed document, drawing all data from the shared
 * oDocumento and fonts from oPdfDoc, with widths taken from GetWidthPrintArea.
 * GetHeaderAnagrafica_Scontrino builds a narrow two-column block. It stacks the document-type
 * image and title, the issuer and recipient boxes, an optional goods-delivery box and an optional
 * signature image. GetHeaderDocumento builds a five-column grid with the document number, date,
 * reference (as text or with a barcode), currency and optional payment terms. Both methods need
 * oDocumento and oPdfDoc set before they are called. Neither adds its table to the PDF; each
 * returns it to the caller.
 */
using ClassiArticolo;
using ClassiArticolo.ClassiArticoli;
using iTextSharp.text;
using iTextSharp.text.pdf;
using System;
using System.Drawing;
using System.IO;
using System.Linq;
using Priradex.Data;

namespace libPrintDocuments
{
    public partial class clsPrintDocBase
    {
        #region #### Metodi per la formattazione delle intestazioni dei documenti ####
        /// <summary>
        /// Returns a two-column table whose relative widths are 5 and 95. Detail lines pair a blank
        /// left cell with a content cell. Only the image and title part runs inside a try, so a
        /// failing query or image read drops those items silently. The issuer, recipient, delivery
        /// and signature parts run outside the try and need Mittente, Destinatario,
        /// DestinatarioMerce and their string fields to be non-null.
        /// </summary>
        private PdfPTable GetHeaderAnagrafica_Scontrino()
        {
            // The widths are relative. With a 200pt print area the columns come out as 10pt and
            // 190pt.
            PdfPTable header = new PdfPTable(new float[] { 5, 95 });
            iTextSharp.text.Font _Font;
            iTextSharp.text.Font _FontDocumento;
            iTextSharp.text.Font _FontSpaziatura;
            PdfPCell oPdfPCell;

            header.WidthPercentage = (float)100;
            // WidthPercentage governs the width when the table is added to a document flow.
            // TotalWidth gives the absolute width used when the table is written at fixed
            // positions.
            header.TotalWidth = GetWidthPrintArea();
            header.DefaultCell.BorderColor = new iTextSharp.text.BaseColor(System.Drawing.Color.Black);
            header.DefaultCell.BorderWidth = (float)1;

            // The 8pt font is for body text, the 10pt font is for the document-type title, and the
            // 1pt font makes spacer rows almost zero height.
            _Font = oPdfDoc.GetFont(System.Drawing.FontStyle.Regular, 8);
            _FontDocumento = oPdfDoc.GetFont(System.Drawing.FontStyle.Regular, 10);
            _FontSpaziatura = oPdfDoc.GetFont(System.Drawing.FontStyle.Regular, 1);

            // This blank cell opens the table with a top-aligned empty entry in the first column,
            // before any image or title.
            oPdfPCell = GetDeafultCell(false, EmptyChar, _Font, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleCenter));
            oPdfPCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
            header.AddCell(oPdfPCell);

            #region ### Immagine Documento ###
            // Any exception in this block is caught and ignored. The header then goes on without
            // the image and/or the type title, and whatever cells were added before the failure
            // are kept.
            try
            {
                // Without a connection neither the image nor the type title is printed, because
                // both live inside this check.
                if ((oDocumento != null) && (oDocumento.Connection != null))
                {
                    IRecordSet rsImageDocumento;

                    // The document type id is bound as the :pIDTIP_DOC parameter and is not
                    // concatenated into the SQL.
                    rsImageDocumento = (IRecordSet)oDocumento.Connection.ExecuteQuery("SELECT IMMAGINE FROM IMMAGINI_TIPO_DOCUMENTO WHERE IDTIP_DOC = :pIDTIP_DOC", new clsParameters(":pIDTIP_DOC", oDocumento.TipoDocumento.IdTipoDocumento));
                    // EOF right after the query means no image row exists for this type. The first
                    // recordset is closed before the variable is reused for the generic row stored
                    // under IDTIP_DOC = 0.
                    if ((rsImageDocumento.EOF == true))
                    {
                        rsImageDocumento.Close();
                        rsImageDocumento = (IRecordSet)oDocumento.Connection.ExecuteQuery("SELECT IMMAGINE FROM IMMAGINI_TIPO_DOCUMENTO WHERE IDTIP_DOC = 0");
                    }
                    // Only the first row is read. A row whose IMMAGINE column is NULL adds no
                    // image cell.
                    if ((rsImageDocumento.EOF == false) && ((false == rsImageDocumento.Fields("immagine").IsNull)))
                    {
                        iTextSharp.text.Image oPdfimage;

                        // The column value is cast straight to a byte array. iTextSharp works out
                        // the image format from the bytes themselves.
                        oPdfimage = iTextSharp.text.Image.GetInstance((byte[])rsImageDocumento.Fields("immagine").Value);

                        oPdfimage.Alignment = iTextSharp.text.Image.ALIGN_MIDDLE;
                        // ScaleToFit keeps the aspect ratio within an 80 x 80 box. For example, a
                        // 400 x 200 image becomes 80 x 40.
                        oPdfimage.ScaleToFit((float)80, (float)80);

                        oPdfPCell = GetDeafultCell(false);
                        oPdfPCell.Colspan = 2;
                        oPdfPCell.AddElement(oPdfimage);

                        header.AddCell(oPdfPCell);
                    }
                    // This closes whichever recordset was assigned last, either the type-specific
                    // one or the fallback.
                    rsImageDocumento.Close();
                    string _stato_documento = "";
                    // A progress-state label is computed only for type ids 38 and 16. For every
                    // other type _stato_documento stays empty and only the type description is
                    // printed.
                    if (((oDocumento.TipoDocumento.IdTipoDocumento == 38) || (oDocumento.TipoDocumento.IdTipoDocumento == 16)))
                    {
                        // The loop keeps a state only if all rows that have one share the same
                        // description. The first non-blank Descr seeds the value, and the first
                        // different Descr clears it and stops the loop. Rows A, null, A give "A";
                        // rows A, B give "". Rows without StatoAvanzamento are ignored.
                        foreach (clsRigaDocumento oRiga in oDocumento.Righe)
                        {
                            if (oRiga.StatoAvanzamento != null)
                            {
                                if ((_stato_documento.Trim() == ""))
                                {
                                    _stato_documento = oRiga.StatoAvanzamento.Descr;
                                }
                                else if ((_stato_documento != oRiga.StatoAvanzamento.Descr))
                                {
                                    _stato_documento = "";
                                    break;
                                }
                            }
                        }
                    }

                    // The title is the type description, followed by a line break and the shared
                    // state when there is one. Descr "X" with state "Y" prints as "X" over "Y".
                    oPdfPCell = GetDeafultCell(false, oDocumento.TipoDocumento.Descr + ((_stato_documento.Trim() == "") ? "" : "\r\n" + _stato_documento), _FontDocumento, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleCenter));
                    oPdfPCell.Colspan = 2;
                    header.AddCell(oPdfPCell);
                }
            }
            catch
            {
            }
            #endregion

            // This is a 1pt spacer row spanning both columns, which separates the title area from
            // the issuer box.
            oPdfPCell = GetDeafultCell(false, EmptyChar, _FontSpaziatura, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleCenter));
            oPdfPCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
            oPdfPCell.Colspan = 2;
            header.AddCell(oPdfPCell);

            #region ### Emittente ###
            // The caption text goes through GetTranslatePrintDocument, so it follows the print
            // language rather than showing the literal Italian key.
            oPdfPCell = GetDeafultCell(true);
            oPdfPCell.AddElement(new iTextSharp.text.Paragraph(GetTranslatePrintDocument("Emittente:"), _Font));
            oPdfPCell.Colspan = 2;
            header.AddCell(oPdfPCell);

            // Each issuer detail line is a blank cell with only a left border, paired with a
            // content cell with only a right border. Stacked, these pairs draw the two sides of a
            // box. The last pair adds bottom borders to close it.
            oPdfPCell = GetDeafultCell(false);
            oPdfPCell.AddElement(new iTextSharp.text.Paragraph(EmptyChar, _Font));
            oPdfPCell.Border = iTextSharp.text.Rectangle.LEFT_BORDER;
            header.AddCell(oPdfPCell);

            oPdfPCell = GetDeafultCell(false);
            oPdfPCell.AddElement(new iTextSharp.text.Paragraph(oDocumento.Mittente.Descr, _Font));
            oPdfPCell.Border = iTextSharp.text.Rectangle.RIGHT_BORDER;
            header.AddCell(oPdfPCell);

            oPdfPCell = GetDeafultCell(false);
            oPdfPCell.AddElement(new iTextSharp.text.Paragraph(EmptyChar, _Font));
            oPdfPCell.Border = iTextSharp.text.Rectangle.LEFT_BORDER;
            header.AddCell(oPdfPCell);

            oPdfPCell = GetDeafultCell(false);
            oPdfPCell.AddElement(new iTextSharp.text.Paragraph(oDocumento.Mittente.Indirizzo + " " + oDocumento.Mittente.Civico, _Font));
            oPdfPCell.Border = iTextSharp.text.Rectangle.RIGHT_BORDER;
            header.AddCell(oPdfPCell);

            oPdfPCell = GetDeafultCell(false);
            oPdfPCell.AddElement(new iTextSharp.text.Paragraph(EmptyChar, _Font));
            oPdfPCell.Border = iTextSharp.text.Rectangle.LEFT_BORDER;
            header.AddCell(oPdfPCell);

            oPdfPCell = GetDeafultCell(false);
            oPdfPCell.AddElement(new iTextSharp.text.Paragraph(oDocumento.Mittente.Cap + " - " + oDocumento.Mittente.Localita + " - " + oDocumento.Mittente.Prov, _Font));
            oPdfPCell.Border = iTextSharp.text.Rectangle.RIGHT_BORDER;
            header.AddCell(oPdfPCell);

            oPdfPCell = GetDeafultCell(false);
            oPdfPCell.AddElement(new iTextSharp.text.Paragraph(EmptyChar, _Font));
            // Border values are iTextSharp bit flags (TOP 1, BOTTOM 2, LEFT 4, RIGHT 8). Adding
            // distinct flags equals OR-ing them, so LEFT + BOTTOM = 6.
            oPdfPCell.Border = iTextSharp.text.Rectangle.LEFT_BORDER + iTextSharp.text.Rectangle.BOTTOM_BORDER;
            header.AddCell(oPdfPCell);

            oPdfPCell = GetDeafultCell(false);
            // The tax-id line depends on which of CodFisc and PartitaIVA are blank after trimming,
            // so whitespace-only values count as blank. Both fields must be non-null because Trim
            // is called on them directly.
            if ((oDocumento.Mittente.CodFisc.Trim() != "") && (oDocumento.Mittente.PartitaIVA.Trim() != ""))
            {
                // When both ids match after trimming, only the VAT number is printed. For example,
                // "123 " and "123" count as equal and print once, with the VAT value untrimmed.
                if ((oDocumento.Mittente.CodFisc.Trim() == oDocumento.Mittente.PartitaIVA.Trim()))
                {
                    oPdfPCell.AddElement(new iTextSharp.text.Paragraph(GetTranslatePrintDocument("P.IVA") + " " + oDocumento.Mittente.PartitaIVA, _Font));
                }
                else
                {
                    // When the two ids differ, both are printed under a combined label, separated
                    // by "/".
                    oPdfPCell.AddElement(new iTextSharp.text.Paragraph(GetTranslatePrintDocument("Cod.Fisc./P.IVA") + " " + oDocumento.Mittente.CodFisc + "/" + oDocumento.Mittente.PartitaIVA, _Font));
                }
            }
            else if ((oDocumento.Mittente.CodFisc.Trim() == "") && (oDocumento.Mittente.PartitaIVA.Trim() != ""))
            {
                oPdfPCell.AddElement(new iTextSharp.text.Paragraph(GetTranslatePrintDocument("P.IVA") + " " + oDocumento.Mittente.PartitaIVA, _Font));
            }
            else if ((oDocumento.Mittente.CodFisc.Trim() != "") && (oDocumento.Mittente.PartitaIVA.Trim() == ""))
            {
                oPdfPCell.AddElement(new iTextSharp.text.Paragraph(GetTranslatePrintDocument("Cod.Fisc") + " " + oDocumento.Mittente.CodFisc, _Font));
            }
            else if ((oDocumento.Mittente.CodFisc.Trim() == "") && (oDocumento.Mittente.PartitaIVA.Trim() == ""))
            {
                // With both ids blank, the combined labels are still printed, followed by the two
                // empty values around the "/".
                oPdfPCell.AddElement(new iTextSharp.text.Paragraph(GetTranslatePrintDocument("Cod.Fisc.") + "/" + GetTranslatePrintDocument("P.IVA") + " " + oDocumento.Mittente.CodFisc + "/" + oDocumento.Mittente.PartitaIVA, _Font));
            }
            // Right plus bottom border closes the lower-right corner of the issuer box, matching
            // the left plus bottom cell just added before it.
            oPdfPCell.Border = iTextSharp.text.Rectangle.RIGHT_BORDER + iTextSharp.text.Rectangle.BOTTOM_BORDER;
            header.AddCell(oPdfPCell);
            #endregion

            // This 1pt spacer row separates the issuer box from the recipient box.
            oPdfPCell = GetDeafultCell(false);
            oPdfPCell.AddElement(new iTextSharp.text.Paragraph(EmptyChar, _FontSpaziatura));
            oPdfPCell.Colspan = 2;
            header.AddCell(oPdfPCell);

            #region ### Destinatario ###
            // The recipient box repeats the issuer layout: a caption row spanning both columns,
            // then left-border and right-border cell pairs.
            oPdfPCell = GetDeafultCell(true);
            oPdfPCell.AddElement(new iTextSharp.text.Paragraph(GetTranslatePrintDocument("Destinatario") + ":", _Font));
            oPdfPCell.Colspan = 2;
            header.AddCell(oPdfPCell);

            oPdfPCell = GetDeafultCell(false);
            oPdfPCell.AddElement(new iTextSharp.text.Paragraph(EmptyChar, _Font));
            oPdfPCell.Border = iTextSharp.text.Rectangle.LEFT_BORDER;
            header.AddCell(oPdfPCell);

            oPdfPCell = GetDeafultCell(false);
            oPdfPCell.AddElement(new iTextSharp.text.Paragraph(oDocumento.Destinatario.Descr, _Font));
            oPdfPCell.Border = iTextSharp.text.Rectangle.RIGHT_BORDER;
            header.AddCell(oPdfPCell);

            oPdfPCell = GetDeafultCell(false);
            oPdfPCell.AddElement(new iTextSharp.text.Paragraph(EmptyChar, _Font));
            oPdfPCell.Border = iTextSharp.text.Rectangle.LEFT_BORDER;
            header.AddCell(oPdfPCell);

            oPdfPCell = GetDeafultCell(false);
            oPdfPCell.AddElement(new iTextSharp.text.Paragraph(oDocumento.Destinatario.Indirizzo + " " + oDocumento.Destinatario.Civico, _Font));
            oPdfPCell.Border = iTextSharp.text.Rectangle.RIGHT_BORDER;
            header.AddCell(oPdfPCell);

            oPdfPCell = GetDeafultCell(false);
            oPdfPCell.AddElement(new iTextSharp.text.Paragraph(EmptyChar, _Font));
            oPdfPCell.Border = iTextSharp.text.Rectangle.LEFT_BORDER;
            header.AddCell(oPdfPCell);

            oPdfPCell = GetDeafultCell(false);
            oPdfPCell.AddElement(new iTextSharp.text.Paragraph(oDocumento.Destinatario.Cap + " - " + oDocumento.Destinatario.Localita + " - " + oDocumento.Destinatario.Prov, _Font));
            oPdfPCell.Border = iTextSharp.text.Rectangle.RIGHT_BORDER;
            header.AddCell(oPdfPCell);

            oPdfPCell = GetDeafultCell(false);
            oPdfPCell.AddElement(new iTextSharp.text.Paragraph(EmptyChar, _Font));
            oPdfPCell.Border = iTextSharp.text.Rectangle.LEFT_BORDER + iTextSharp.text.Rectangle.BOTTOM_BORDER;
            header.AddCell(oPdfPCell);

            oPdfPCell = GetDeafultCell(false);
            // Unlike the issuer, the recipient tax line always prints both labels and both values,
            // even when either value is blank.
            oPdfPCell.AddElement(new iTextSharp.text.Paragraph(GetTranslatePrintDocument("Cod.Fisc.") + "/" + GetTranslatePrintDocument("P.IVA") + " " + oDocumento.Destinatario.CodFisc + "/" + oDocumento.Destinatario.PartitaIVA, _Font));
            oPdfPCell.Border = iTextSharp.text.Rectangle.RIGHT_BORDER + iTextSharp.text.Rectangle.BOTTOM_BORDER;
            header.AddCell(oPdfPCell);
            #endregion

            #region ### Consegna merce ###
            // For type 38, when recipient and issuer differ, the delivery box shows the issuer's
            // data. Otherwise, when the recipient differs from DestinatarioMerce, it shows
            // DestinatarioMerce. If neither holds, no delivery box is added. Example: type 38,
            // issuer 10, recipient 20 gives the issuer box. Another type with recipient 20 and
            // DestinatarioMerce 30 gives the box for 30. Recipient 20 with DestinatarioMerce 20
            // gives no box.
            if ((oDocumento.TipoDocumento.IdTipoDocumento == 38) && (oDocumento.Destinatario.IdAnagrafica != oDocumento.Mittente.IdAnagrafica))
            {
                oPdfPCell = GetDeafultCell(false);
                oPdfPCell.AddElement(new iTextSharp.text.Paragraph(EmptyChar, _FontSpaziatura));
                oPdfPCell.Colspan = 2;
                header.AddCell(oPdfPCell);

                oPdfPCell = GetDeafultCell(true);
                oPdfPCell.AddElement(new iTextSharp.text.Paragraph(GetTranslatePrintDocument("Consegna Merce") + ":", _Font));
                oPdfPCell.Colspan = 2;
                header.AddCell(oPdfPCell);

                oPdfPCell = GetDeafultCell(false);
                oPdfPCell.AddElement(new iTextSharp.text.Paragraph(EmptyChar, _Font));
                oPdfPCell.Border = iTextSharp.text.Rectangle.LEFT_BORDER;
                header.AddCell(oPdfPCell);

                oPdfPCell = GetDeafultCell(false);
                oPdfPCell.AddElement(new iTextSharp.text.Paragraph(oDocumento.Mittente.Descr, _Font));
                oPdfPCell.Border = iTextSharp.text.Rectangle.RIGHT_BORDER;
                header.AddCell(oPdfPCell);

                oPdfPCell = GetDeafultCell(false);
                oPdfPCell.AddElement(new iTextSharp.text.Paragraph(EmptyChar, _Font));
                oPdfPCell.Border = iTextSharp.text.Rectangle.LEFT_BORDER;
                header.AddCell(oPdfPCell);

                oPdfPCell = GetDeafultCell(false);
                oPdfPCell.AddElement(new iTextSharp.text.Paragraph(oDocumento.Mittente.Indirizzo + " " + oDocumento.Mittente.Civico, _Font));
                oPdfPCell.Border = iTextSharp.text.Rectangle.RIGHT_BORDER;
                header.AddCell(oPdfPCell);

                oPdfPCell = GetDeafultCell(false);
                oPdfPCell.AddElement(new iTextSharp.text.Paragraph(EmptyChar, _Font));
                oPdfPCell.Border = iTextSharp.text.Rectangle.LEFT_BORDER;
                header.AddCell(oPdfPCell);

                oPdfPCell = GetDeafultCell(false);
                oPdfPCell.AddElement(new iTextSharp.text.Paragraph(oDocumento.Mittente.Cap + " - " + oDocumento.Mittente.Localita + " - " + oDocumento.Mittente.Prov, _Font));
                oPdfPCell.Border = iTextSharp.text.Rectangle.RIGHT_BORDER;
                header.AddCell(oPdfPCell);

                oPdfPCell = GetDeafultCell(false);
                oPdfPCell.AddElement(new iTextSharp.text.Paragraph(EmptyChar, _Font));
                oPdfPCell.Border = iTextSharp.text.Rectangle.LEFT_BORDER + iTextSharp.text.Rectangle.BOTTOM_BORDER;
                header.AddCell(oPdfPCell);

                oPdfPCell = GetDeafultCell(false);
                oPdfPCell.AddElement(new iTextSharp.text.Paragraph(GetTranslatePrintDocument("Cod.Fisc.") + "/" + GetTranslatePrintDocument("P.IVA") + " " + oDocumento.Mittente.CodFisc + "/" + oDocumento.Mittente.PartitaIVA, _Font));
                oPdfPCell.Border = iTextSharp.text.Rectangle.RIGHT_BORDER + iTextSharp.text.Rectangle.BOTTOM_BORDER;
                header.AddCell(oPdfPCell);
            }
            else if ((oDocumento.Destinatario.IdAnagrafica != oDocumento.DestinatarioMerce.IdAnagrafica))
            {
                oPdfPCell = GetDeafultCell(false);
                oPdfPCell.AddElement(new iTextSharp.text.Paragraph(EmptyChar, _FontSpaziatura));
                oPdfPCell.Colspan = 2;
                header.AddCell(oPdfPCell);

                oPdfPCell = GetDeafultCell(true);
                oPdfPCell.AddElement(new iTextSharp.text.Paragraph(GetTranslatePrintDocument("Consegna Merce") + ":", _Font));
                oPdfPCell.Colspan = 2;
                header.AddCell(oPdfPCell);

                oPdfPCell = GetDeafultCell(false);
                oPdfPCell.AddElement(new iTextSharp.text.Paragraph(EmptyChar, _Font));
                oPdfPCell.Border = iTextSharp.text.Rectangle.LEFT_BORDER;
                header.AddCell(oPdfPCell);

                oPdfPCell = GetDeafultCell(false);
                oPdfPCell.AddElement(new iTextSharp.text.Paragraph(oDocumento.DestinatarioMerce.Descr, _Font));
                oPdfPCell.Border = iTextSharp.text.Rectangle.RIGHT_BORDER;
                header.AddCell(oPdfPCell);

                oPdfPCell = GetDeafultCell(false);
                oPdfPCell.AddElement(new iTextSharp.text.Paragraph(EmptyChar, _Font));
                oPdfPCell.Border = iTextSharp.text.Rectangle.LEFT_BORDER;
                header.AddCell(oPdfPCell);

                oPdfPCell = GetDeafultCell(false);
                oPdfPCell.AddElement(new iTextSharp.text.Paragraph(oDocumento.DestinatarioMerce.Indirizzo + " " + oDocumento.DestinatarioMerce.Civico, _Font));
                oPdfPCell.Border = iTextSharp.text.Rectangle.RIGHT_BORDER;
                header.AddCell(oPdfPCell);

                oPdfPCell = GetDeafultCell(false);
                oPdfPCell.AddElement(new iTextSharp.text.Paragraph(EmptyChar, _Font));
                oPdfPCell.Border = iTextSharp.text.Rectangle.LEFT_BORDER;
                header.AddCell(oPdfPCell);

                oPdfPCell = GetDeafultCell(false);
                oPdfPCell.AddElement(new iTextSharp.text.Paragraph(oDocumento.DestinatarioMerce.Cap + " - " + oDocumento.DestinatarioMerce.Localita + " - " + oDocumento.DestinatarioMerce.Prov, _Font));
                oPdfPCell.Border = iTextSharp.text.Rectangle.RIGHT_BORDER;
                header.AddCell(oPdfPCell);

                oPdfPCell = GetDeafultCell(false);
                oPdfPCell.AddElement(new iTextSharp.text.Paragraph(EmptyChar, _Font));
                oPdfPCell.Border = iTextSharp.text.Rectangle.LEFT_BORDER + iTextSharp.text.Rectangle.BOTTOM_BORDER;
                header.AddCell(oPdfPCell);

                oPdfPCell = GetDeafultCell(false);
                oPdfPCell.AddElement(new iTextSharp.text.Paragraph(GetTranslatePrintDocument("Cod.Fisc.") + "/" + GetTranslatePrintDocument("P.IVA") + " " + oDocumento.DestinatarioMerce.CodFisc + "/" + oDocumento.DestinatarioMerce.PartitaIVA, _Font));
                oPdfPCell.Border = iTextSharp.text.Rectangle.RIGHT_BORDER + iTextSharp.text.Rectangle.BOTTOM_BORDER;
                header.AddCell(oPdfPCell);
            }
            #endregion

            #region ### Immagine firma documento ###
            // The signature block is added only when the document holds a signature image. It goes
            // after every other section, so it ends up at the bottom of the table.
            if ((oDocumento.ImageFirma != null))
            {
                oPdfPCell = GetDeafultCell(false);
                oPdfPCell.AddElement(new iTextSharp.text.Paragraph(EmptyChar, _FontSpaziatura));
                oPdfPCell.Colspan = 2;
                header.AddCell(oPdfPCell);

                MemoryStream oMS = new MemoryStream();
                // The in-memory System.Drawing image is encoded as PNG into a stream. This gives
                // iTextSharp a byte array in a format it can decode, whatever the original image
                // format was.
                oDocumento.ImageFirma.Save(oMS, System.Drawing.Imaging.ImageFormat.Png);

                iTextSharp.text.Image oPdfimage;
                // ToArray copies the whole buffer no matter where the stream position is, so the
                // stream does not need rewinding after Save.
                oPdfimage = iTextSharp.text.Image.GetInstance(oMS.ToArray());
                // The signature is scaled like the document image, to fit 80 x 80 with its
                // proportions kept.
                oPdfimage.ScaleToFit((float)80, (float)80);

                // The caption and the signature image are stacked inside one cell spanning both
                // columns, so they stay together.
                oPdfPCell = GetDeafultCell(true);
                oPdfPCell.Colspan = 2;
                oPdfPCell.AddElement(new iTextSharp.text.Paragraph(GetTranslatePrintDocument("Firma per ricevuta") + ":", _Font));
                oPdfPCell.AddElement(oPdfimage);
                header.AddCell(oPdfPCell);
            }
            #endregion

            // The table is returned without being added to the document. The caller decides where
            // it is placed.
            return header;
        }
        /// <summary>
        /// Returns a five-column table. The first row holds captions (number, date, a reference
        /// caption spanning two columns, currency). The second row holds the values in the same
        /// slots (1 + 1 + 2 + 1 = 5 cells wide). A full-width payment terms row follows when terms
        /// exist. oDocumento must have non-null Riferimento, BarCodeRiferimento and Valuta, because
        /// they are used without checks.
        /// </summary>
        private PdfPTable GetHeaderDocumento()
        {
            string _Numero_documento = "";
            string _data_documento = "";
            string _rif_documento = "";
            string _barcodeRiferimento = "";
            iTextSharp.text.Paragraph oParagraph;

            // The widths are relative and add up to 99. With a 500pt print area they come out at
            // about 101, 45, 177, 152 and 25 points.
            PdfPTable header = new PdfPTable(new float[] { 20, 9, 35, 30, 5 });
            PdfPCell oPdfPCell;

            header.WidthPercentage = (float)100;
            header.TotalWidth = GetWidthPrintArea();
            header.DefaultCell.BorderColor = new iTextSharp.text.BaseColor(System.Drawing.Color.Black);
            header.DefaultCell.BorderWidth = (float)1;

            iTextSharp.text.Font _BigFont = oPdfDoc.GetFont(System.Drawing.FontStyle.Bold, 14);
            // The 6pt regular font is for the small captions in the first row. The 10pt bold font
            // is for the values and the payment terms.
            iTextSharp.text.Font _Font = oPdfDoc.GetFont(System.Drawing.FontStyle.Regular, 6);
            iTextSharp.text.Font _Font3 = oPdfDoc.GetFont(System.Drawing.FontStyle.Bold, 10);


            oPdfPCell = GetDeafultCell(false);
            oPdfPCell.AddElement(new iTextSharp.text.Paragraph(GetTranslatePrintDocument("Numero documento"), _Font));
            // Caption cells carry top and left borders. The value cells below carry bottom and
            // left borders, so each caption/value pair reads as one framed box.
            oPdfPCell.Border = iTextSharp.text.Rectangle.TOP_BORDER + iTextSharp.text.Rectangle.LEFT_BORDER;
            oPdfPCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
            header.AddCell(oPdfPCell);

            oPdfPCell = GetDeafultCell(false);
            oPdfPCell.AddElement(new iTextSharp.text.Paragraph(GetTranslatePrintDocument("Data documento"), _Font));
            oPdfPCell.Border = iTextSharp.text.Rectangle.TOP_BORDER + iTextSharp.text.Rectangle.LEFT_BORDER;
            oPdfPCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
            header.AddCell(oPdfPCell);


            oPdfPCell = GetDeafultCell(false);
            oPdfPCell.Colspan = 2;
            // The reference caption also shows the internal IdDoc, trimmed. For example, IdDoc
            // 1234 gives the translated label followed by " Id.:1234".
            oPdfPCell.AddElement(new iTextSharp.text.Paragraph(GetTranslatePrintDocument("Rif. documento") + " Id.:" + oDocumento.IdDoc.ToString().Trim(), _Font));
            oPdfPCell.Border = iTextSharp.text.Rectangle.TOP_BORDER + iTextSharp.text.Rectangle.LEFT_BORDER;
            oPdfPCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
            header.AddCell(oPdfPCell);

            oPdfPCell = GetDeafultCell(false);
            oPdfPCell.AddElement(new iTextSharp.text.Paragraph(GetTranslatePrintDocument("valuta"), _Font));
            // Only the last caption cell gets a right border, which closes the right edge of the
            // grid.
            oPdfPCell.Border = iTextSharp.text.Rectangle.TOP_BORDER + iTextSharp.text.Rectangle.RIGHT_BORDER + iTextSharp.text.Rectangle.LEFT_BORDER;
            oPdfPCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
            header.AddCell(oPdfPCell);


            // A positive counter gives a "year/counter" number, for example counter 57 gives
            // "yyyy/57" with the year padded to four digits. A counter of zero or less falls back
            // to the raw IdDoc.
            if (oDocumento.Contatore > 0)
            {
                // DateTime.MinValue means the document date is not set. In that case the insertion
                // date DataIns supplies the year.
                if (oDocumento.DataDocumento != System.DateTime.MinValue)
                {
                    _Numero_documento = oDocumento.DataDocumento.Year.ToString("0000") + "/" + oDocumento.Contatore.ToString();
                }
                else
                {
                    _Numero_documento = oDocumento.DataIns.Year.ToString("0000") + "/" + oDocumento.Contatore.ToString();
                }
            }
            else
            {
                _Numero_documento = oDocumento.IdDoc.ToString();
            }

            if (oDocumento.DataDocumento != System.DateTime.MinValue)
            {
                // The date is built by hand as dd/MM/yyyy with zero-padded parts, so the printed
                // format does not depend on the current culture.
                _data_documento = oDocumento.DataDocumento.Day.ToString("00") + "/" + oDocumento.DataDocumento.Month.ToString("00") + "/" + oDocumento.DataDocumento.Year.ToString("0000");
            }
            else
            {
                _data_documento = oDocumento.DataIns.Day.ToString("00") + "/" + oDocumento.DataIns.Month.ToString("00") + "/" + oDocumento.DataIns.Year.ToString("0000");
            }

            _rif_documento = oDocumento.Riferimento;
            // A blank reference is replaced by the IdDoc text, so the reference slot is not left
            // empty when Riferimento is blank.
            if ((_rif_documento.Trim() == ""))
            {
                _rif_documento = oDocumento.IdDoc.ToString();
            }

            _barcodeRiferimento = oDocumento.BarCodeRiferimento;


            oPdfPCell = GetDeafultCell(true);
            oPdfPCell.AddElement(new iTextSharp.text.Paragraph(_Numero_documento, _Font3));
            oPdfPCell.Border = iTextSharp.text.Rectangle.BOTTOM_BORDER + iTextSharp.text.Rectangle.LEFT_BORDER;
            header.AddCell(oPdfPCell);

            oPdfPCell = GetDeafultCell(true);
            oPdfPCell.AddElement(new iTextSharp.text.Paragraph(_data_documento, _Font3));
            oPdfPCell.Border = iTextSharp.text.Rectangle.BOTTOM_BORDER + iTextSharp.text.Rectangle.LEFT_BORDER;
            header.AddCell(oPdfPCell);

            // The barcode stays null unless generation succeeds. A failure is caught and ignored,
            // and the code then falls back to the text-only reference cell below.
            iTextSharp.text.Image oBarcodeImage = null;
            if ((_barcodeRiferimento.Trim() != ""))
            {
                try
                {
                    // A CODE128 barcode is requested for the reference barcode text, drawn through
                    // the shared PDF writer.
                    oBarcodeImage = clsPdfDocument.GetBarcode(oPdfDoc.Writer, _barcodeRiferimento, "CODE128", 15, 0);
                }
                catch (Exception)
                {
                }
            }

            // Text-only layout: the reference sits in one bold cell spanning the two reference
            // columns, matching the caption cell above it.
            if (oBarcodeImage == null)
            {
                oPdfPCell = GetDeafultCell(true);
                oPdfPCell.Colspan = 2;
                oPdfPCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
                oParagraph = new iTextSharp.text.Paragraph(_rif_documento, _Font3);
                oPdfPCell.AddElement(oParagraph);
                oPdfPCell.Border = iTextSharp.text.Rectangle.BOTTOM_BORDER + iTextSharp.text.Rectangle.LEFT_BORDER;
                header.AddCell(oPdfPCell);
            }
            else
            {
                // A nested three-column table holds the barcode. With no reference text the
                // barcode sits in the central 80% column. With reference text the columns change
                // to 40/50/10, so the text goes on the left and the barcode in the middle.
                PdfPTable oTableBarcode = new PdfPTable(new float[] { 10, 80, 10 });

                if ((_rif_documento.Trim() != ""))
                {
                    oTableBarcode = new PdfPTable(new float[] { 40, 50, 10 });
                }

                // The padding cells get white borders 2pt wide, so their borders do not show as
                // visible lines on a white page.
                float _width_border = 2;

                oTableBarcode.WidthPercentage = (float)100;
                oTableBarcode.TotalWidth = GetWidthPrintArea();
                oTableBarcode.DefaultCell.BorderColor = new iTextSharp.text.BaseColor(System.Drawing.Color.White);

                // The first nested row is three blank white-bordered cells, which form a spacer
                // above the barcode row.
                oPdfPCell = GetDeafultCell(false);
                oPdfPCell.HorizontalAlignment = PdfPCell.ALIGN_CENTER;
                oPdfPCell.VerticalAlignment = PdfPCell.ALIGN_MIDDLE;
                oParagraph = new iTextSharp.text.Paragraph(EmptyChar, _Font);
                oPdfPCell.BorderColor = new iTextSharp.text.BaseColor(System.Drawing.Color.White);
                oPdfPCell.BorderWidth = _width_border;
                oPdfPCell.BorderWidthTop = _width_border;
                oPdfPCell.BorderWidthLeft = _width_border;
                oPdfPCell.BorderWidthBottom = _width_border;
                oPdfPCell.BorderWidthRight = _width_border;
                oPdfPCell.AddElement(oParagraph);
                oTableBarcode.AddCell(oPdfPCell);

                oPdfPCell = GetDeafultCell(false);
                oPdfPCell.HorizontalAlignment = PdfPCell.ALIGN_CENTER;
                oPdfPCell.VerticalAlignment = PdfPCell.ALIGN_MIDDLE;
                oParagraph = new iTextSharp.text.Paragraph(EmptyChar, _Font);
                oPdfPCell.BorderColor = new iTextSharp.text.BaseColor(System.Drawing.Color.White);
                oPdfPCell.BorderWidth = _width_border;
                oPdfPCell.BorderWidthTop = _width_border;
                oPdfPCell.BorderWidthLeft = _width_border;
                oPdfPCell.BorderWidthBottom = _width_border;
                oPdfPCell.BorderWidthRight = _width_border;
                oPdfPCell.AddElement(oParagraph);
                oTableBarcode.AddCell(oPdfPCell);

                oPdfPCell = GetDeafultCell(false);
                oPdfPCell.HorizontalAlignment = PdfPCell.ALIGN_CENTER;
                oPdfPCell.VerticalAlignment = PdfPCell.ALIGN_MIDDLE;
                oParagraph = new iTextSharp.text.Paragraph(EmptyChar, _Font);
                oPdfPCell.BorderColor = new iTextSharp.text.BaseColor(System.Drawing.Color.White);
                oPdfPCell.BorderWidth = _width_border;
                oPdfPCell.BorderWidthTop = _width_border;
                oPdfPCell.BorderWidthLeft = _width_border;
                oPdfPCell.BorderWidthBottom = _width_border;
                oPdfPCell.BorderWidthRight = _width_border;
                oPdfPCell.AddElement(oParagraph);
                oTableBarcode.AddCell(oPdfPCell);

                if ((_rif_documento.Trim() != ""))
                {
                    // Reference layout: bold reference text in the 40% column, the barcode in the
                    // 50% column, and a blank cell in the last 10% column.
                    oPdfPCell = GetDeafultCell(false);
                    oPdfPCell.HorizontalAlignment = PdfPCell.ALIGN_CENTER;
                    oPdfPCell.VerticalAlignment = PdfPCell.ALIGN_MIDDLE;
                    oParagraph = new iTextSharp.text.Paragraph(_rif_documento, _Font3);
                    oPdfPCell.AddElement(oParagraph);
                    oTableBarcode.AddCell(oPdfPCell);

                    oPdfPCell = GetDeafultCell(false);
                    // The white 5pt top border on the barcode cell cannot be seen, but it makes
                    // the top edge of the barcode cell thicker than the 2pt border on the padding
                    // cells.
                    oPdfPCell.BorderWidthTop = 5;
                    oPdfPCell.BorderColor = new iTextSharp.text.BaseColor(System.Drawing.Color.White);
                    oPdfPCell.VerticalAlignment = PdfPCell.ALIGN_CENTER;
                    oPdfPCell.AddElement(oBarcodeImage);
                    oTableBarcode.AddCell(oPdfPCell);

                    oPdfPCell = GetDeafultCell(false);
                    oPdfPCell.HorizontalAlignment = PdfPCell.ALIGN_CENTER;
                    oPdfPCell.VerticalAlignment = PdfPCell.ALIGN_MIDDLE;
                    oParagraph = new iTextSharp.text.Paragraph(EmptyChar, _Font);
                    oPdfPCell.BorderColor = new iTextSharp.text.BaseColor(System.Drawing.Color.White);
                    oPdfPCell.BorderWidth = _width_border;
                    oPdfPCell.BorderWidthTop = _width_border;
                    oPdfPCell.BorderWidthLeft = _width_border;
                    oPdfPCell.BorderWidthBottom = _width_border;
                    oPdfPCell.BorderWidthRight = _width_border;
                    oPdfPCell.AddElement(oParagraph);
                    oTableBarcode.AddCell(oPdfPCell);
                }
                else
                {
                    // No-reference layout: the barcode sits alone in the middle column, with blank
                    // bold-font cells on either side.
                    oPdfPCell = GetDeafultCell(false);
                    oPdfPCell.BorderWidthTop = 5;
                    oPdfPCell.BorderColor = new iTextSharp.text.BaseColor(System.Drawing.Color.White);
                    oPdfPCell.AddElement(new iTextSharp.text.Paragraph(EmptyChar, _Font3));
                    oTableBarcode.AddCell(oPdfPCell);

                    oPdfPCell = GetDeafultCell(false);
                    oPdfPCell.BorderWidthTop = 5;
                    oPdfPCell.BorderColor = new iTextSharp.text.BaseColor(System.Drawing.Color.White);
                    oPdfPCell.VerticalAlignment = PdfPCell.ALIGN_CENTER;
                    oPdfPCell.AddElement(oBarcodeImage);
                    oTableBarcode.AddCell(oPdfPCell);

                    oPdfPCell = GetDeafultCell(false);
                    oPdfPCell.BorderWidthTop = 5;
                    oPdfPCell.BorderColor = new iTextSharp.text.BaseColor(System.Drawing.Color.White);
                    oPdfPCell.AddElement(new iTextSharp.text.Paragraph(EmptyChar, _Font3));
                    oTableBarcode.AddCell(oPdfPCell);
                }

                // Seconda Riga
                oPdfPCell = GetDeafultCell(false);
                // The closing spacer row has exactly three cells. iTextSharp does not render an
                // incomplete final row, so the nested table must end on a full row.
                oPdfPCell.HorizontalAlignment = PdfPCell.ALIGN_CENTER;
                oPdfPCell.VerticalAlignment = PdfPCell.ALIGN_MIDDLE;
                oParagraph = new iTextSharp.text.Paragraph(EmptyChar, _Font);
                oPdfPCell.BorderColor = new iTextSharp.text.BaseColor(System.Drawing.Color.White);
                oPdfPCell.BorderWidth = _width_border;
                oPdfPCell.BorderWidthTop = _width_border;
                oPdfPCell.BorderWidthLeft = _width_border;
                oPdfPCell.BorderWidthBottom = _width_border;
                oPdfPCell.BorderWidthRight = _width_border;
                oPdfPCell.AddElement(oParagraph);
                oTableBarcode.AddCell(oPdfPCell);

                oPdfPCell = GetDeafultCell(false);
                oPdfPCell.HorizontalAlignment = PdfPCell.ALIGN_CENTER;
                oPdfPCell.VerticalAlignment = PdfPCell.ALIGN_MIDDLE;
                oParagraph = new iTextSharp.text.Paragraph(EmptyChar, _Font);
                oPdfPCell.BorderColor = new iTextSharp.text.BaseColor(System.Drawing.Color.White);
                oPdfPCell.BorderWidth = _width_border;
                oPdfPCell.BorderWidthTop = _width_border;
                oPdfPCell.BorderWidthLeft = _width_border;
                oPdfPCell.BorderWidthBottom = _width_border;
                oPdfPCell.BorderWidthRight = _width_border;
                oPdfPCell.AddElement(oParagraph);
                oTableBarcode.AddCell(oPdfPCell);

                oPdfPCell = GetDeafultCell(false);
                oPdfPCell.HorizontalAlignment = PdfPCell.ALIGN_CENTER;
                oPdfPCell.VerticalAlignment = PdfPCell.ALIGN_MIDDLE;
                oParagraph = new iTextSharp.text.Paragraph(EmptyChar, _Font);
                oPdfPCell.BorderColor = new iTextSharp.text.BaseColor(System.Drawing.Color.White);
                oPdfPCell.BorderWidth = _width_border;
                oPdfPCell.BorderWidthTop = _width_border;
                oPdfPCell.BorderWidthLeft = _width_border;
                oPdfPCell.BorderWidthBottom = _width_border;
                oPdfPCell.BorderWidthRight = _width_border;
                oPdfPCell.AddElement(oParagraph);
                oTableBarcode.AddCell(oPdfPCell);


                // The nested table goes into a two-column cell in place of the text-only reference
                // cell. Its top, bottom and left borders frame it like the neighbouring value
                // cells.
                oPdfPCell = GetDeafultCell(true);
                oPdfPCell.Colspan = 2;
                oPdfPCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
                oPdfPCell.AddElement(oTableBarcode);
                oPdfPCell.Border = iTextSharp.text.Rectangle.TOP_BORDER + iTextSharp.text.Rectangle.BOTTOM_BORDER + iTextSharp.text.Rectangle.LEFT_BORDER;
                header.AddCell(oPdfPCell);
            }


            oPdfPCell = GetDeafultCell(false);
            // The currency value is the IdValuta code in bold. Its right, left and bottom borders
            // close the lower-right corner of the grid.
            oPdfPCell.AddElement(new iTextSharp.text.Paragraph(oDocumento.Valuta.IdValuta, _Font3));
            oPdfPCell.Border = iTextSharp.text.Rectangle.RIGHT_BORDER + iTextSharp.text.Rectangle.LEFT_BORDER + iTextSharp.text.Rectangle.BOTTOM_BORDER;
            header.AddCell(oPdfPCell);

            // The payment terms row is added only when terms exist. Its caption and description
            // are stacked in one cell spanning all five columns.
            if ((oDocumento.CondizioniDiPagamento != null))
            {
                oPdfPCell = GetDeafultCell(true);
                oPdfPCell.AddElement(new iTextSharp.text.Paragraph(GetTranslatePrintDocument("Condizioni di pagamento"), _Font3));
                oPdfPCell.AddElement(new iTextSharp.text.Paragraph(oDocumento.CondizioniDiPagamento.Descr, _Font3));
                oPdfPCell.Border = iTextSharp.text.Rectangle.BOTTOM_BORDER + iTextSharp.text.Rectangle.LEFT_BORDER + iTextSharp.text.Rectangle.RIGHT_BORDER;
                oPdfPCell.Colspan = 5;
                header.AddCell(oPdfPCell);
            }


            // As with the other header, the table is returned without being added. The caller
            // positions it.
            return header;
        }
        #endregion
    }
}
