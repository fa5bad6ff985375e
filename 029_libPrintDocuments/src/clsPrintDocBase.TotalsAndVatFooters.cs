/*
 * Builds the footer tables of a printed PDF document with iTextSharp: a configurable totals band,
 * a VAT summary with payment due dates, and narrower receipt versions of both. Each method reads
 * the shared document object oDocumento, the font source oPdfDoc, the money format FormatCurrencty
 * and the placeholder EmptyChar, and returns a finished PdfPTable for the caller to place.
 * GetFooterBody returns null when no footer columns are configured. When ShowTotals is false,
 * GetFooterBody and GetFooterIVACondPag still draw their captions and borders but leave the value
 * cells blank. The VAT table stacks all its values as paragraphs inside the six tall cells of one
 * row, and keeps them level by measuring wrapped descriptions in a scratch table.
 */
using ClassiArticolo.ClassiArticoli;
using iTextSharp.text;
using iTextSharp.text.pdf;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using Font = iTextSharp.text.Font;
using Rectangle = iTextSharp.text.Rectangle;

namespace libPrintDocuments
{
    public partial class clsPrintDocBase
    {
        /// <summary>
        /// Builds the totals band from oConfigFooterColumns: one row of column captions and one row
        /// of values, with one column per configured item in the collection's enumeration order.
        /// Returns null when the configuration is missing or has no items, so callers must check
        /// the result before adding it.
        /// </summary>
        PdfPTable GetFooterBody(bool ShowTotals)
        {
            if (oConfigFooterColumns != null && oConfigFooterColumns.Items != null && oConfigFooterColumns.Items.Count > 0)
            {
                //Compone la collonge della tabella allo scopo di ridurre le larghezze delle colonne
                // e adattarle al numero di colonne

                //Calcola dimenzioni colonne
                float[] widths = new float[oConfigFooterColumns.Items.Count];  // percentage of total width
                int i = 0;
                // Each item's Percentuale becomes a relative column width. iTextSharp scales these
                // against the table width, so they need not add up to 100: for example 20, 30 and
                // 30 give shares of 2/8, 3/8 and 3/8.
                foreach (DictionaryEntry de in oConfigFooterColumns.Items)
                {
                    widths[i] = ((clsItemConfigCell)de.Value).Percentuale;
                    i++;
                }
                // iTextSharp takes the column count from the length of the widths array, so every
                // row below must add exactly Items.Count cells to stay complete.
                PdfPTable FooterTable = new PdfPTable(widths);
                FooterTable.WidthPercentage = 100; // percentage
                // An absolute TotalWidth equal to the printable area lets iTextSharp lay out and
                // measure rows before the table is placed; WidthPercentage 100 makes it span the
                // page when added.
                FooterTable.TotalWidth = GetWidthPrintArea(); // your full width, rather than percentageage
                FooterTable.DefaultCell.BorderColor = new BaseColor(Color.Black);
                FooterTable.DefaultCell.BorderWidth = 1;

                // The 6pt font is used for the captions and the 14pt bold font for the values,
                // including the blank value row.
                Font FontLeggenda = oPdfDoc.GetFont(FontStyle.Regular, 6);
                Font FontBoldTotaliBody = oPdfDoc.GetFont(FontStyle.Bold, 14);


                //Intestazione
                i = 0;
                foreach (DictionaryEntry de in oConfigFooterColumns.Items)
                {
                    PdfPCell cell = GetDeafultCell(false, ((clsItemConfigCell)de.Value).Descrizione, FontLeggenda, 1);

                    // The border pattern is shared by all rows. The first column draws a 1pt left
                    // edge, inner columns draw a 0.5pt left divider, and the last column also
                    // draws a 1pt right edge; every cell has a 1pt top line. With a single
                    // configured column the first branch wins, so that column gets no right edge.
                    if (i == 0)
                    {
                        cell.Border = Rectangle.LEFT_BORDER | Rectangle.TOP_BORDER;
                        cell.BorderWidthLeft = 1;
                        cell.BorderWidthTop = 1;
                    }
                    else if (i < oConfigFooterColumns.Items.Count - 1)
                    {
                        cell.Border = Rectangle.LEFT_BORDER | Rectangle.TOP_BORDER;
                        cell.BorderWidthLeft = 0.5F;
                        cell.BorderWidthTop = 1;
                    }
                    else
                    {
                        cell.Border = Rectangle.RIGHT_BORDER | Rectangle.LEFT_BORDER | Rectangle.TOP_BORDER;
                        cell.BorderWidthLeft = 0.5F;
                        cell.BorderWidthTop = 1;
                        cell.BorderWidthRight = 1;
                    }
                    cell.BorderWidthTop = 1;
                    FooterTable.AddCell(cell);

                    i++;
                }

                // Totals are computed only when requested; otherwise the else branch adds a blank
                // row of the same shape.
                if (ShowTotals)
                {

                    //Reupero tutti i totali
                    decimal ToatalQta = 0;
                    decimal TotalConf = 0;

                    decimal TotaleScontato;
                    decimal TotaleIva;
                    decimal TotaleIvascontata;
                    decimal TotaleImponibile;
                    decimal TotaleImponibileScontato;

                    decimal TotaleOrdinatoScontato;
                    decimal TotaleImporto;
                    decimal TotaleImportoScontato;
                    decimal PercSconto;

                    TotaleScontato = new decimal();
                    TotaleIva = new decimal();
                    TotaleIvascontata = new decimal();
                    TotaleOrdinatoScontato=new decimal();
                    TotaleImponibile = new decimal();
                    TotaleImponibileScontato = new decimal();
                    TotaleImporto = new decimal();
                    TotaleImportoScontato = new decimal();

                    PercSconto = oDocumento.PercSconto;

                    // The row pass sums quantities, package counts, gross amounts and discounted
                    // amounts. TotaleOrdinatoScontato collects each row's discount as Importo
                    // minus ImportoScontato: rows 100→90 and 50→45 give 15.
                    foreach (clsRigaDocumento riga in oDocumento.Righe)
                    {
                        ToatalQta += riga.Qta;
                        TotalConf += riga.NumConfezioni;

                        TotaleOrdinatoScontato += riga.Importo - riga.ImportoScontato;

                        TotaleImporto += riga.Importo;
                        TotaleImportoScontato += riga.ImportoScontato;
                    }



                    // The VAT pass runs over the per-rate summary. TotaleScontato is taxable minus
                    // discounted taxable, TotaleIva is gross minus taxable, and TotaleIvascontata
                    // is discounted gross minus discounted taxable, each summed over the rates.
                    // One rate with taxable 100, discounted taxable 90, gross 122 and discounted
                    // gross 109.8 yields a discount of 10, VAT of 22 and discounted VAT of 19.8.
                    foreach (DictionaryEntry de in oDocumento.GetTotaliIVA(oDocumento.Connection))
                    {
                        clsRigaRiepilogoIvaDocumento riga = (clsRigaRiepilogoIvaDocumento)de.Value;
                        TotaleImponibile += riga.TotaleImponibilePerAliquota;
                        TotaleImponibileScontato += riga.TotaleImponibileScontatoPerAliquota;

                        TotaleScontato += riga.TotaleImponibilePerAliquota - riga.TotaleImponibileScontatoPerAliquota;
                        TotaleIva += riga.TotaleImportoPerAliquota - riga.TotaleImponibilePerAliquota;
                        TotaleIvascontata += riga.TotaleImportoScontatoPerAliquota - riga.TotaleImponibileScontatoPerAliquota;
                    }



                    // When the document has its own discount percentage, the document's Importo
                    // minus ImportoScontato is added to the row discounts, and the discounted
                    // gross becomes the document's ImportoScontato instead of the row sum. For
                    // example, rows 150→135 plus a document total of 135→121.5 give a gross
                    // discount of 15 + 13.5 = 28.5 and a discounted gross of 121.5.
                    if (PercSconto != 0)
                    {
                        TotaleOrdinatoScontato += oDocumento.Importo - oDocumento.ImportoScontato;
                        TotaleImportoScontato = oDocumento.ImportoScontato;

                        // The three discounted VAT figures are zeroed and rebuilt from a fresh
                        // GetTotaliIVA call. TotaleImponibile and TotaleIva keep their values from
                        // the first pass.
                        TotaleScontato = 0;
                        TotaleIvascontata = 0;

                        TotaleImponibileScontato = 0;

                        foreach (DictionaryEntry de in oDocumento.GetTotaliIVA(oDocumento.Connection))
                        {
                            clsRigaRiepilogoIvaDocumento riga = (clsRigaRiepilogoIvaDocumento)de.Value;
                            TotaleIvascontata += riga.TotaleImportoScontatoPerAliquota - riga.TotaleImponibileScontatoPerAliquota;
                            TotaleImponibileScontato += riga.TotaleImponibileScontatoPerAliquota;
                            TotaleScontato += riga.TotaleImponibilePerAliquota - riga.TotaleImponibileScontatoPerAliquota;
                        }
                    }

                    // In the value row, each configured column shows the total named by its
                    // CodiceCampo, and an unrecognised code leaves the cell empty. Quantities use
                    // default decimal formatting; money uses FormatCurrencty.
                    i = 0;
                    foreach (DictionaryEntry de in oConfigFooterColumns.Items)
                    {
                        string sTemp = "";
                        clsItemConfigCell cell = (clsItemConfigCell)de.Value;
                        switch (cell.CodiceCampo)
                        {
                            case "QTA":
                                sTemp = ToatalQta.ToString();
                                break;
                            case "NUM_CONFEZIONI":
                                sTemp = TotalConf.ToString();
                                break;
                            case "QTA/NUM_CONFEZIONI":
                                // A total quantity of 12 and 3 packages print as "12/3".
                                sTemp = ToatalQta.ToString() + "/" + TotalConf.ToString();
                                break;
                            case "TOT_SCONTO_NETTO":
                                sTemp = TotaleScontato.ToString(FormatCurrencty);
                                break;
                            case "TOT_SCONTO_LORDO":
                                sTemp = TotaleOrdinatoScontato.ToString(FormatCurrencty);
                                break;
                            case "IVA":
                                sTemp = TotaleIva.ToString(FormatCurrencty);
                                break;
                            case "IVA_SCONTATA":
                                sTemp = TotaleIvascontata.ToString(FormatCurrencty);
                                break;
                            case "TOT_NETTO":
                                sTemp = TotaleImponibile.ToString(FormatCurrencty);
                                break;
                            case "TOT_NETTO_SCONTATO":
                                sTemp = TotaleImponibileScontato.ToString(FormatCurrencty);
                                break;
                            case "TOT_LORDO":
                                sTemp = TotaleImporto.ToString(FormatCurrencty);
                                break;
                            case "TOT_LORDO_SCONTATO":
                                sTemp = TotaleImportoScontato.ToString(FormatCurrencty);
                                break;
                        }

                        // Only an empty first column is replaced by EmptyChar; later empty columns
                        // stay as empty text.
                        if (i == 0 && sTemp.Trim() == "")
                        {
                            sTemp = EmptyChar;
                        }
                        // The value is wrapped in a Paragraph and added with AddElement, which
                        // puts the cell in composite mode, so the paragraph's own Alignment
                        // decides the horizontal placement.
                        PdfPCell cellNew = GetDeafultCell(false);
                        Paragraph pCellTotalBody = null;
                        pCellTotalBody = new Paragraph(sTemp, FontBoldTotaliBody);
                        // The horizontal alignment is taken per column from the configuration
                        // item.
                        pCellTotalBody.Alignment = cell.PdfAling;
                        pCellTotalBody.Trim();
                        cellNew.AddElement(pCellTotalBody);
                        // Value cells also carry a bottom border flag with a 1pt width, which
                        // closes the band underneath.
                        cellNew.Border = Rectangle.LEFT_BORDER | Rectangle.TOP_BORDER | Rectangle.BOTTOM_BORDER;
                        if (i == 0)
                        {
                            cellNew.BorderWidthLeft = 1;
                            cellNew.BorderWidthTop = 1;
                        }
                        else if (i < oConfigFooterColumns.Items.Count - 1)
                        {
                            cellNew.BorderWidthLeft = 0.5F;
                            cellNew.BorderWidthTop = 1;
                        }
                        else
                        {
                            cellNew.Border = Rectangle.RIGHT_BORDER | Rectangle.LEFT_BORDER | Rectangle.TOP_BORDER;
                            cellNew.BorderWidthLeft = 0.5F;
                            cellNew.BorderWidthTop = 1;
                            cellNew.BorderWidthRight = 1;
                        }

                        cellNew.BorderWidthBottom = 1;
                        cellNew.Normalize();
                        FooterTable.AddCell(cellNew);

                        i++;
                    }
                }
                else
                {

                    // Without totals, a row of EmptyChar cells in the 14pt value font is still
                    // added, with the same borders as the caption row. The band therefore keeps
                    // one value row of height whether or not totals are shown.
                    i = 0;
                    foreach (DictionaryEntry de in oConfigFooterColumns.Items)
                    {

                        PdfPCell cell = GetDeafultCell(false, EmptyChar, FontBoldTotaliBody, 1);
                        if (i == 0)
                        {
                            cell.Border = Rectangle.LEFT_BORDER | Rectangle.TOP_BORDER;
                            cell.BorderWidthLeft = 1;
                            cell.BorderWidthTop = 1;
                        }
                        else if (i < oConfigFooterColumns.Items.Count - 1)
                        {
                            cell.Border = Rectangle.LEFT_BORDER | Rectangle.TOP_BORDER;
                            cell.BorderWidthLeft = 0.5F;
                            cell.BorderWidthTop = 1;
                        }
                        else
                        {
                            cell.Border = Rectangle.RIGHT_BORDER | Rectangle.LEFT_BORDER | Rectangle.TOP_BORDER;
                            cell.BorderWidthLeft = 0.5F;
                            cell.BorderWidthTop = 1;
                            cell.BorderWidthRight = 1;
                        }
                        FooterTable.AddCell(cell);


                        i++;
                    }

                    
                }


                return FooterTable;

            }
            else
            {
                return null;
            }
        }
        /// <summary>
        /// Receipt version of the totals band: a row with the translated "TOTALE" label,
        /// right-aligned and spanning two columns, followed by the document's discounted total. The
        /// column layout comes from GetDefaultTableScontrino.
        /// </summary>
        PdfPTable GetFooterBody_Scontrino(bool ShowTotals)
        {
            decimal TotaleDocumentoScontato = oDocumento.ImportoScontato;



            PdfPTable configFooter = GetDefaultTableScontrino();



            Font FontBoldHeaderBody = oPdfDoc.GetFont(FontStyle.Regular, 10);

            // The label goes through GetTranslatePrintDocument, so the printed word follows the
            // document's language setting.
            PdfPCell cell = GetDeafultCell(true, GetTranslatePrintDocument("TOTALE"), FontBoldHeaderBody, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleRight));

            cell.Colspan = 2;


            configFooter.AddCell(cell);
            // The amount is the document-level ImportoScontato, not a sum over rows, formatted
            // with FormatCurrencty.
            cell = GetDeafultCell(true, TotaleDocumentoScontato.ToString(FormatCurrencty), FontBoldHeaderBody, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleRight));



            configFooter.AddCell(cell);




            return configFooter;
        }


        /// <summary>
        /// Builds the VAT and payment-terms block. It has a caption row (Cod.IVA, Imponibile, %
        /// IVA, Imposta, Scadenze and an empty sixth caption) followed by one data row of six
        /// cells, each collecting one paragraph per VAT rate or per due date. Only
        /// FooterIVACondPagTable is returned; the second table is used only for measuring.
        /// </summary>
        PdfPTable GetFooterIVACondPag(bool ShowTotals)
        {
            // Six relative widths summing to 84 cover, in order: VAT description, taxable amount,
            // rate, tax, due date and due amount.
            PdfPTable FooterIVACondPagTable = new PdfPTable(new float[] { 33, 13, 4, 13, 8, 13 });
            FooterIVACondPagTable.WidthPercentage = 100; // percentage
            FooterIVACondPagTable.TotalWidth = GetWidthPrintArea(); // your full width, rather than percentageage
            FooterIVACondPagTable.DefaultCell.BorderColor = new BaseColor(Color.Black);
            FooterIVACondPagTable.DefaultCell.BorderWidth = 1;

            // This scratch table has the same widths and TotalWidth as the real one. Its
            // TotalHeight is read before and after adding a description, and that works only
            // because TotalWidth is set, which lets iTextSharp wrap the text at the real column
            // width.
            PdfPTable FooterIVACondPagTable2 = new PdfPTable(new float[] { 33, 13, 4, 13, 8, 13 });
            FooterIVACondPagTable2.WidthPercentage = 100; // percentage
            FooterIVACondPagTable2.TotalWidth = GetWidthPrintArea(); // your full width, rather than percentageage
            FooterIVACondPagTable2.DefaultCell.BorderColor = new BaseColor(Color.Black);
            FooterIVACondPagTable2.DefaultCell.BorderWidth = 1;
            // Columns
            PdfPCell cell;
            Font FontLeggenda = oPdfDoc.GetFont(FontStyle.Regular, 6);
            Font FontBoldTotaliFooter = oPdfDoc.GetFont(FontStyle.Bold, 9);

            cell = GetDeafultCell(false, GetTranslatePrintDocument("Cod.IVA"), FontLeggenda, 0);
            cell.VerticalAlignment = Element.ALIGN_TOP;

            cell.Border = Rectangle.LEFT_BORDER | Rectangle.TOP_BORDER;
            cell.BorderWidthLeft = 1;
            cell.BorderWidthTop = 1;

            FooterIVACondPagTable.AddCell(cell);

            cell = GetDeafultCell(false, GetTranslatePrintDocument("Imponibile"), FontLeggenda, 0);
            cell.VerticalAlignment = Element.ALIGN_TOP;
            cell.Border = Rectangle.LEFT_BORDER | Rectangle.TOP_BORDER;
            cell.BorderWidthLeft = 0.5F;

            cell.BorderWidthTop = 1;
            FooterIVACondPagTable.AddCell(cell);


            cell = GetDeafultCell(false, "% " + GetTranslatePrintDocument("IVA"), FontLeggenda, 0);
            cell.VerticalAlignment = Element.ALIGN_TOP;
            cell.Border = Rectangle.LEFT_BORDER | Rectangle.TOP_BORDER;
            cell.BorderWidthLeft = 0.5F;
            cell.BorderWidthTop = 1;
            FooterIVACondPagTable.AddCell(cell);


            cell = GetDeafultCell(false, GetTranslatePrintDocument("Imposta"), FontLeggenda, 0);
            cell.VerticalAlignment = Element.ALIGN_TOP;
            cell.Border = Rectangle.LEFT_BORDER | Rectangle.TOP_BORDER;
            cell.BorderWidthLeft = 0.5F;
            cell.BorderWidthTop = 1;
            FooterIVACondPagTable.AddCell(cell);



            // The Scadenze caption starts with a 1pt left edge that separates the VAT part from
            // the payment part, and its empty neighbour closes the table on the right.
            cell = GetDeafultCell(false, GetTranslatePrintDocument("Scadenze"), FontLeggenda, 0);
            cell.VerticalAlignment = Element.ALIGN_TOP;
            cell.Border = Rectangle.LEFT_BORDER | Rectangle.TOP_BORDER;
            cell.BorderWidthLeft = 1;
            cell.BorderWidthTop = 1;
            FooterIVACondPagTable.AddCell(cell);
            cell = GetDeafultCell(false, EmptyChar, FontLeggenda, 0);
            cell.VerticalAlignment = Element.ALIGN_TOP;
            cell.Border = Rectangle.RIGHT_BORDER | Rectangle.TOP_BORDER;
            cell.BorderWidthRight = 1;
            cell.BorderWidthTop = 1;
            FooterIVACondPagTable.AddCell(cell);


            // The three centre cells collect the taxable amounts, rates and tax amounts, one
            // paragraph per VAT line, with 0.5pt dividers and a 1pt bottom line.
            PdfPCell cellcentro, cellcentro2, cellcentro3;
            cellcentro = GetDeafultCell(false);
            cellcentro.VerticalAlignment = Element.ALIGN_TOP;
            //Deve essere completamente area totale
            cellcentro.Border = Rectangle.LEFT_BORDER | Rectangle.BOTTOM_BORDER;
            cellcentro.BorderWidthLeft = 0.5F;
            cellcentro.BorderWidthBottom = 1;

            cellcentro2 = GetDeafultCell(false);
            cellcentro2.VerticalAlignment = Element.ALIGN_TOP;
            //Deve essere completamente area totale
            cellcentro2.Border = Rectangle.LEFT_BORDER | Rectangle.BOTTOM_BORDER;
            cellcentro2.BorderWidthLeft = 0.5F;
            cellcentro2.BorderWidthBottom = 1;

            cellcentro3 = GetDeafultCell(false);
            cellcentro3.VerticalAlignment = Element.ALIGN_TOP;
            //Deve essere completamente area totale
            cellcentro3.Border = Rectangle.LEFT_BORDER | Rectangle.BOTTOM_BORDER;
            cellcentro3.BorderWidthLeft = 0.5F;
            cellcentro3.BorderWidthBottom = 1;

            // cellIva collects the descriptions; cellscadData and cellscadImporto collect the due
            // dates and amounts. Their thicker edges match the outer and middle lines of the
            // caption row.
            PdfPCell cellIva, cellscadData, cellscadImporto;
            cellIva = GetDeafultCell(false);
            cellIva.VerticalAlignment = Element.ALIGN_TOP;
            //Deve essere completamente area totale
            cellIva.Border = Rectangle.LEFT_BORDER | Rectangle.BOTTOM_BORDER;
            cellIva.BorderWidthLeft = 1;
            cellIva.BorderWidthBottom = 1;


            cellscadData = GetDeafultCell(false);
            cellscadData.VerticalAlignment = Element.ALIGN_TOP;
            //Deve essere completamente area totale
            cellscadData.Border = Rectangle.LEFT_BORDER | Rectangle.BOTTOM_BORDER;
            cellscadData.BorderWidthLeft = 1;
            cellscadData.BorderWidthBottom = 1;

            cellscadImporto = GetDeafultCell(false);
            cellscadImporto.VerticalAlignment = Element.ALIGN_TOP;
            //Deve essere completamente area totale
            cellscadImporto.Border = Rectangle.BOTTOM_BORDER | Rectangle.RIGHT_BORDER;
            cellscadImporto.BorderWidthRight = 1;
            cellscadImporto.BorderWidthBottom = 1;

            // VisibleRecord records whether any paragraph was put into the data cells, which is
            // checked before the row is added.
            bool VisibleRecord = false;

            if (ShowTotals)
            {

                // VAT lines are reordered. Each RiepilogoIVA entry, keyed by IdIva, is re-keyed by
                // the smallest IdVend among rows with IdStato 0 that use that VAT code, so rates
                // print in the order of their earliest row: rows with IdVend 7 for rate A and 3
                // for rate B put B first. An entry with no matching row gets key 0, and
                // SortedList.Add throws ArgumentException if two entries end up with the same key.
                System.Collections.SortedList listTmp = oDocumento.RiepilogoIVA;
                SortedList listIVA = new SortedList();

                foreach (DictionaryEntry de in listTmp)
                {
                    long IdVendMin = 0;
                    foreach (clsRigaDocumento riga in oDocumento.Righe)
                    {
                        if (riga.IdStato == 0)
                        {
                            if (riga.Iva.IdIva == (long)de.Key)
                            {
                                if (IdVendMin == 0 || IdVendMin > riga.IdVend)
                                {
                                    IdVendMin = riga.IdVend;
                                }
                            }
                        }
                    }
                    listIVA.Add(IdVendMin, de.Value);
                }

                foreach (DictionaryEntry de in listIVA)
                {
                    VisibleRecord = true;
                    clsRigaRiepilogoIvaDocumento riga = (clsRigaRiepilogoIvaDocumento)de.Value;

                    Paragraph p = null;

                    // The description gets a parenthesised legend marker in front when
                    // listLegendaIVA has an entry keyed by the rate's text followed by its
                    // description.
                    string sTempLegenda = riga.Iva.Descr;

                    if (listLegendaIVA.ContainsKey(riga.Iva.Perc.ToString() + riga.Iva.Descr))
                    {
                        sTempLegenda = string.Format("({0})", listLegendaIVA[riga.Iva.Perc.ToString() + riga.Iva.Descr]) + " " + riga.Iva.Descr;
                    }


                    p = new Paragraph(sTempLegenda, FontBoldTotaliFooter);
                    p.Alignment = Element.ALIGN_LEFT;
                    // The same description paragraph goes into cellIva here and into the scratch
                    // cell below for measuring.
                    cellIva.AddElement(p);


                    // To measure the height, the description is laid into a new row of the scratch
                    // table: one bordered cell plus five empty ones to complete the six columns.
                    // The growth of TotalHeight is the height of the wrapped description.
                    float TotalHeight = FooterIVACondPagTable2.TotalHeight;

                    //Aggiungo una cella vuota per il bordo
                    cell = GetDeafultCell(false);
                    cell.VerticalAlignment = Element.ALIGN_TOP;
                    cell.Border = Rectangle.LEFT_BORDER | Rectangle.BOTTOM_BORDER;
                    cell.BorderWidthLeft = 1;
                    cell.BorderWidthBottom = 1;
                    cell.AddElement(p);
                    FooterIVACondPagTable2.AddCell(cell);
                    for (int i = 0; i < 5; i++)
                    {
                        cell = GetDeafultCell(false);
                        FooterIVACondPagTable2.AddCell(cell);
                    }

                    //Calcolo altezza della cella imponibile
                    float cellheight = FooterIVACondPagTable2.TotalHeight - TotalHeight;
                    // This local EmptyChar hides the class member of the same name inside this
                    // loop. Each full 18.5 points of height becomes one line break placed before
                    // the values in the three centre cells, which keeps each rate's figures level
                    // with the end of its description. A height of 40 gives (int)2.16 = 2, so "##"
                    // becomes two CR-LF pairs; heights up to 18.5 add nothing, and heights between
                    // 18.5 and 37 keep a single "#", giving one break.
                    string EmptyChar = "";
                    if (cellheight > 18.5)
                    {
                        EmptyChar = "#".PadRight((int)(cellheight / 18.5), '#').Replace("#", "\r\n");
                    }

                    p = new Paragraph(EmptyChar + riga.TotaleImponibileScontatoPerAliquota.ToString(FormatCurrencty), FontBoldTotaliFooter);
                    p.Alignment = Element.ALIGN_RIGHT;
                    cellcentro.AddElement(p);


                    p = new Paragraph(EmptyChar + riga.Iva.Perc.ToString(), FontBoldTotaliFooter);
                    p.Alignment = Element.ALIGN_CENTER;

                    cellcentro2.AddElement(p);


                    // Tax per rate is discounted gross minus discounted taxable, for example 109.8
                    // - 90 = 19.8.
                    p = new Paragraph(EmptyChar + (riga.TotaleImportoScontatoPerAliquota - riga.TotaleImponibileScontatoPerAliquota).ToString(FormatCurrencty), FontBoldTotaliFooter);
                    p.Alignment = Element.ALIGN_RIGHT;

                    cellcentro3.AddElement(p);
                }

                // For split payment, fixed legal wording goes in the description column and empty
                // paragraphs go into the three centre columns; no height padding is applied to
                // them.
                if (oDocumento.SplitPayment)
                {
                    VisibleRecord = true;
                    Paragraph p = null;
                    p = new Paragraph("scissione dei pagamenti ovvero split payment ai sensi art.17-ter del DPR n.633 del 1972", FontBoldTotaliFooter);
                    p.Alignment = Element.ALIGN_LEFT;
                    cellIva.AddElement(p);

                    p = new Paragraph("", FontBoldTotaliFooter);
                    p.Alignment = Element.ALIGN_RIGHT;
                    cellcentro.AddElement(p);


                    p = new Paragraph("", FontBoldTotaliFooter);
                    p.Alignment = Element.ALIGN_CENTER;

                    cellcentro2.AddElement(p);


                    p = new Paragraph("", FontBoldTotaliFooter);
                    p.Alignment = Element.ALIGN_RIGHT;

                    cellcentro3.AddElement(p);


                }

                // When there is exactly one installment and its date matches the document's
                // insertion date or document date (date part only), the text "Vista Fattura"
                // replaces the date. The loop over that single element just picks up its
                // DataScadenza; DateTime.MinValue is only the starting value.
                bool RinominaDataScadenzaInVistaFattura = false;
                if(oDocumento.Scadenze.Count==1)
                {
                    DateTime DataInioscadenza = DateTime.MinValue;
                    foreach(clsScadenza scadenza in oDocumento.Scadenze)
                    {
                        if(scadenza.DataScadenza>DataInioscadenza)
                        {
                            DataInioscadenza = scadenza.DataScadenza;
                        }
                    }

                    if (DataInioscadenza.Date ==oDocumento.DataIns.Date || DataInioscadenza.Date==oDocumento.DataDocumento.Date)
                    {
                        RinominaDataScadenzaInVistaFattura = true;
                    }
                }

                // Each installment adds its date, built as two-digit day and month and a
                // four-digit year separated by slashes, to cellscadData, and its amount in
                // FormatCurrencty to cellscadImporto.
                foreach (clsScadenza scadenza in oDocumento.Scadenze)
                {
                    VisibleRecord = true;
                    Paragraph p = null;
                    if (RinominaDataScadenzaInVistaFattura)
                    {
                        p = new Paragraph("Vista Fattura", FontBoldTotaliFooter);
                    }
                    else
                    {
                         p = new Paragraph(scadenza.DataScadenza.Day.ToString("00") + "/" + scadenza.DataScadenza.Month.ToString("00") + "/" + scadenza.DataScadenza.Year.ToString("0000"), FontBoldTotaliFooter);
                    }
                    
                    p.Alignment = Element.ALIGN_CENTER;
                    cellscadData.AddElement(p);


                    p = new Paragraph(scadenza.Importo.ToString(FormatCurrencty), FontBoldTotaliFooter);
                    p.Alignment = Element.ALIGN_RIGHT;
                    cellscadImporto.AddElement(p);

                }
            }



            // Rows
            if (!VisibleRecord)
            {
                // When nothing was added (totals hidden, or no VAT lines, split payment or
                // installments), the description cell gets one paragraph holding the class member
                // EmptyChar, so the data row is not left empty.
                Paragraph p = null;
                p = new Paragraph(EmptyChar, FontBoldTotaliFooter);
                p.Alignment = Element.ALIGN_LEFT;
                cellIva.AddElement(p);
            }



            // The six collected cells form the single data row under the captions, and they must
            // be added in the same order as the caption columns.
            FooterIVACondPagTable.AddCell(cellIva);
            FooterIVACondPagTable.AddCell(cellcentro);
            FooterIVACondPagTable.AddCell(cellcentro2);
            FooterIVACondPagTable.AddCell(cellcentro3);
            FooterIVACondPagTable.AddCell(cellscadData);
            FooterIVACondPagTable.AddCell(cellscadImporto);

            return FooterIVACondPagTable;


        }
        /// <summary>
        /// Receipt VAT summary in four columns (description, rate, taxable, tax) with no default
        /// borders. It holds a thin spacer row, a caption row, one row per RiepilogoIVA entry in
        /// the list's key order, an optional split-payment row, and a closing row. Unlike
        /// GetFooterIVACondPag, it does not reorder by row and has no due-date section.
        /// </summary>
        PdfPTable GetFooterIVACondPag_Scontrino(bool ShowTotals)
        {
            PdfPTable FooterIVACondPagTable = new PdfPTable(new float[] { 50, 10, 20, 20 });
            FooterIVACondPagTable.WidthPercentage = 100; // percentage
            FooterIVACondPagTable.TotalWidth = GetWidthPrintArea(); // your full width, rather than percentageage
            FooterIVACondPagTable.DefaultCell.BorderColor = new BaseColor(Color.Black);
            FooterIVACondPagTable.DefaultCell.BorderWidth = 0;

            // Columns

            PdfPCell cell;
            Font FontLeggenda = oPdfDoc.GetFont(FontStyle.Regular, 8);
            // The 1pt font keeps the spacer and closing rows as thin as the cell padding allows.
            Font FontLineHeight = oPdfDoc.GetFont(FontStyle.Regular, 1);

            // The spacer spans all four columns, so it fills a whole row by itself.
            cell = GetDeafultCell(false, EmptyChar, FontLineHeight, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleLeft));
            cell.Colspan = 4;
            cell.VerticalAlignment = Element.ALIGN_TOP;
            FooterIVACondPagTable.AddCell(cell);

            cell = GetDeafultCell(true, GetTranslatePrintDocument("Cod.IVA"), FontLeggenda, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleLeft));
            cell.VerticalAlignment = Element.ALIGN_TOP;
            FooterIVACondPagTable.AddCell(cell);



            cell = GetDeafultCell(true, "% " + GetTranslatePrintDocument("IVA"), FontLeggenda, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleCenter));
            cell.VerticalAlignment = Element.ALIGN_TOP;
            FooterIVACondPagTable.AddCell(cell);


            cell = GetDeafultCell(true, GetTranslatePrintDocument("Imponibile"), FontLeggenda, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleCenter));
            cell.VerticalAlignment = Element.ALIGN_TOP;
            FooterIVACondPagTable.AddCell(cell);


            cell = GetDeafultCell(true, GetTranslatePrintDocument("Imposta"), FontLeggenda, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleCenter));
            cell.VerticalAlignment = Element.ALIGN_TOP;
            FooterIVACondPagTable.AddCell(cell);


            if (ShowTotals)
            {
                // Each entry yields one row of four cells, all as plain text in the 8pt font.
                foreach (DictionaryEntry de in oDocumento.RiepilogoIVA)
                {
                    clsRigaRiepilogoIvaDocumento riga = (clsRigaRiepilogoIvaDocumento)de.Value;

                    string sTempLegenda = riga.Iva.Descr;
                    if (listLegendaIVA.ContainsKey(riga.Iva.Perc.ToString() + riga.Iva.Descr))
                    {
                        sTempLegenda = string.Format("({0})", listLegendaIVA[riga.Iva.Perc.ToString() + riga.Iva.Descr]) + " " + riga.Iva.Descr;
                    }

                    // Every cell in a rate row has a left border and the last one also has a right
                    // border, so only vertical dividers are drawn between the rows.
                    cell = GetDeafultCell(false, sTempLegenda, FontLeggenda, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleLeft));
                    cell.VerticalAlignment = Element.ALIGN_TOP;
                    cell.Border = Rectangle.LEFT_BORDER;
                    FooterIVACondPagTable.AddCell(cell);


                    cell = GetDeafultCell(false, riga.Iva.Perc.ToString(), FontLeggenda, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleCenter));
                    cell.VerticalAlignment = Element.ALIGN_TOP;
                    cell.Border = Rectangle.LEFT_BORDER;
                    FooterIVACondPagTable.AddCell(cell);

                    cell = GetDeafultCell(false, riga.TotaleImponibileScontatoPerAliquota.ToString(FormatCurrencty), FontLeggenda, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleRight));
                    cell.VerticalAlignment = Element.ALIGN_TOP;
                    cell.Border = Rectangle.LEFT_BORDER;
                    FooterIVACondPagTable.AddCell(cell);

                    // Tax is discounted gross minus discounted taxable, computed the same way as
                    // in the full-size VAT table.
                    cell = GetDeafultCell(false, (riga.TotaleImportoScontatoPerAliquota - riga.TotaleImponibileScontatoPerAliquota).ToString(FormatCurrencty), FontLeggenda, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleRight));
                    cell.VerticalAlignment = Element.ALIGN_TOP;
                    cell.Border = Rectangle.LEFT_BORDER | Rectangle.RIGHT_BORDER;
                    FooterIVACondPagTable.AddCell(cell);
                }



                // The split-payment row holds the legal text plus three EmptyChar cells, which
                // keeps the row at four cells.
                if (oDocumento.SplitPayment)
                {



                    cell = GetDeafultCell(false, "scissione dei pagamenti ovvero split payment ai sensi art.17-ter del DPR n.633 del 1972", FontLeggenda, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleLeft));
                    cell.VerticalAlignment = Element.ALIGN_TOP;
                    cell.Border = Rectangle.LEFT_BORDER;
                    FooterIVACondPagTable.AddCell(cell);


                    cell = GetDeafultCell(false, EmptyChar, FontLeggenda, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleLeft));
                    cell.VerticalAlignment = Element.ALIGN_TOP;
                    cell.Border = Rectangle.LEFT_BORDER;
                    FooterIVACondPagTable.AddCell(cell);


                    cell = GetDeafultCell(false, EmptyChar, FontLeggenda, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleLeft));
                    cell.VerticalAlignment = Element.ALIGN_TOP;
                    cell.Border = Rectangle.LEFT_BORDER;
                    FooterIVACondPagTable.AddCell(cell);

                    cell = GetDeafultCell(false, EmptyChar, FontLeggenda, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleLeft));
                    cell.VerticalAlignment = Element.ALIGN_TOP;
                    cell.Border = Rectangle.LEFT_BORDER | Rectangle.RIGHT_BORDER;
                    FooterIVACondPagTable.AddCell(cell);

                }





            }



            // The closing row of four thin cells with bottom, left and right borders draws the
            // line under the vertical dividers and completes the table whether or not totals were
            // shown.
            cell = GetDeafultCell(false, EmptyChar, FontLineHeight, 0);
            cell.VerticalAlignment = Element.ALIGN_TOP;
            cell.Border = Rectangle.BOTTOM_BORDER | Rectangle.LEFT_BORDER | Rectangle.RIGHT_BORDER;
            FooterIVACondPagTable.AddCell(cell);
            cell = GetDeafultCell(false, EmptyChar, FontLineHeight, 0);
            cell.VerticalAlignment = Element.ALIGN_TOP;
            cell.Border = Rectangle.BOTTOM_BORDER | Rectangle.LEFT_BORDER | Rectangle.RIGHT_BORDER;
            FooterIVACondPagTable.AddCell(cell);
            cell = GetDeafultCell(false, EmptyChar, FontLineHeight, 0);
            cell.VerticalAlignment = Element.ALIGN_TOP;
            cell.Border = Rectangle.BOTTOM_BORDER | Rectangle.LEFT_BORDER | Rectangle.RIGHT_BORDER;
            FooterIVACondPagTable.AddCell(cell);
            cell = GetDeafultCell(false, EmptyChar, FontLineHeight, 0);
            cell.VerticalAlignment = Element.ALIGN_TOP;
            cell.Border = Rectangle.BOTTOM_BORDER | Rectangle.LEFT_BORDER | Rectangle.RIGHT_BORDER;
            FooterIVACondPagTable.AddCell(cell);

            return FooterIVACondPagTable;
        }
    }
}
