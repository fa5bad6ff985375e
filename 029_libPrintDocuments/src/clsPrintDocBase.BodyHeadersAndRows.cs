/*
 * Builds the iTextSharp tables that make up a printed document: a header block with document
 * number, date and currency, a column-header row, optional supplementary header text, and the body
 * rows for each document line. Most pieces exist in two layouts: one whose columns come from the
 * configured entries in oConfigBodyColumns.Items, and a fixed three-column layout used by the
 * _Scontrino methods. Configured widths, header cells and row cells are all produced by walking
 * oConfigBodyColumns.Items, so a header and the rows beneath it line up only if that collection is
 * unchanged and keeps its order between calls. The methods read shared state (oDocumento, oPdfDoc,
 * ListReferenceFatturaElettronica, IdAnagraficaArticoli), and AddRowBody adds entries to
 * listLegendaIVA as rows are written, so a given VAT rate and description keep one legend letter
 * across the whole document.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using ClassiArticolo;
using ClassiArticolo.ClassiArticoli;
using iTextSharp;
using iTextSharp.text.pdf;
using iTextSharp.text;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Collections;
using System.ComponentModel.Design;
using System.Drawing.Printing;
using System.Windows.Forms;
using EvPdfViewer;
using System.Runtime.Remoting.Metadata;
using Font = iTextSharp.text.Font;

namespace libPrintDocuments
{
    public partial class clsPrintDocBase
    {
        /// <summary>
        /// Returns the receipt-layout document header: a spacer row, a label row and a value row
        /// for number, date and currency, then a reference block, then payment conditions when the
        /// document has them.
        /// </summary>
        private iTextSharp.text.pdf.PdfPTable GetHeaderDocumento_Scontrino()
        {
            string cDataDocumento = "";
            string cNumeroDocumento = "";
            string cRiferimento = "";
            
            // Relative widths 40/40/20: number and date get the wide columns and the currency code
            // the narrow third one.
            PdfPTable oTab = new PdfPTable(new float[] { 40, 40, 20 });
            oTab.WidthPercentage = 100;
            oTab.TotalWidth = GetWidthPrintArea();
            oTab.DefaultCell.BorderColor = new BaseColor((Color.Black));
            oTab.DefaultCell.BorderWidth = 1;
            PdfPCell oCell;

            Font fontContent = oPdfDoc.GetFont(FontStyle.Regular, 8);
            // A 1-point font keeps the spacer row that opens the table almost as thin as possible.
            Font fontEmpty = oPdfDoc.GetFont(FontStyle.Regular, 1);
            // A positive counter gives a number of the form four-digit year, slash, counter. The
            // year comes from DataDocumento, or from DataIns when DataDocumento is unset
            // (DateTime.MinValue). Without a counter the document id is printed instead.
            if (oDocumento.Contatore > 0)
            {
                if (oDocumento.DataDocumento != DateTime.MinValue)
                {
                    cNumeroDocumento = oDocumento.DataDocumento.Year.ToString("0000") + "/" + oDocumento.Contatore.ToString();
                }
                else
                {
                    cNumeroDocumento = oDocumento.DataIns.Year.ToString("0000") + "/" + oDocumento.Contatore.ToString();
                }
            }
            else
            {
                cNumeroDocumento = oDocumento.IdDoc.ToString();
            }

            // Full-width spacer row spanning all three columns, holding EmptyChar in the 1-point
            // font.
            oCell = GetDeafultCell(false, EmptyChar, fontEmpty, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleCenter));
            oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
            oCell.Colspan = 3;
            oTab.AddCell(oCell);

            // The date is built as dd/MM/yyyy from its parts, so the output does not depend on the
            // current culture's date format, and it uses the same DataDocumento-or-DataIns
            // fallback as the number.
            if (oDocumento.DataDocumento != DateTime.MinValue)
            {
                cDataDocumento = oDocumento.DataDocumento.Day.ToString("00") + "/" + oDocumento.DataDocumento.Month.ToString("00") + "/" + oDocumento.DataDocumento.Year.ToString("0000");
            }
            else
            {
                cDataDocumento = oDocumento.DataIns.Day.ToString("00") + "/" + oDocumento.DataIns.Month.ToString("00") + "/" + oDocumento.DataIns.Year.ToString("0000");
            }

            // A blank reference falls back to the document id, so the reference block below still
            // has text to print.
            cRiferimento = oDocumento.Riferimento;
            if (cRiferimento.Trim() == "")
            {
                cRiferimento = oDocumento.IdDoc.ToString();
            }

            string cBarCodeDoc = oDocumento.BarCodeRiferimento;
            // The first label cell and the first value cell draw all four borders, while the
            // others omit the left border, so the shared edges between neighbouring cells are not
            // drawn twice.
            oCell = GetDeafultCell(false, GetTranslatePrintDocument("Numero documento"), fontContent, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleCenter));
            oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
            oCell.Border = PdfPCell.TOP_BORDER + PdfPCell.BOTTOM_BORDER + PdfPCell.LEFT_BORDER + PdfPCell.RIGHT_BORDER;
            oTab.AddCell(oCell);
            oCell = GetDeafultCell(false, GetTranslatePrintDocument("Data documento"), fontContent, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleCenter));
            oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
            oCell.Border = PdfPCell.TOP_BORDER + PdfPCell.RIGHT_BORDER + PdfPCell.BOTTOM_BORDER;
            oTab.AddCell(oCell);
            oCell = GetDeafultCell(false, GetTranslatePrintDocument("Valuta"), fontContent, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleCenter));
            oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
            oCell.Border = PdfPCell.TOP_BORDER + PdfPCell.BOTTOM_BORDER + PdfPCell.RIGHT_BORDER;
            oTab.AddCell(oCell);
            oCell = GetDeafultCell(false, cNumeroDocumento, fontContent, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleCenter));
            oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
            oCell.Border = PdfPCell.TOP_BORDER + PdfPCell.BOTTOM_BORDER + PdfPCell.LEFT_BORDER + PdfPCell.RIGHT_BORDER;
            oTab.AddCell(oCell);
            oCell = GetDeafultCell(false, cDataDocumento, fontContent, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleCenter));
            oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
            oCell.Border = PdfPCell.TOP_BORDER + PdfPCell.RIGHT_BORDER + PdfPCell.BOTTOM_BORDER;
            oTab.AddCell(oCell);
            // The currency column shows Valuta.IdValuta, so oDocumento.Valuta must be set when
            // this header is built.
            oCell = GetDeafultCell(false, oDocumento.Valuta.IdValuta, fontContent, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleCenter));
            oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
            oCell.Border = PdfPCell.TOP_BORDER + PdfPCell.RIGHT_BORDER + PdfPCell.BOTTOM_BORDER;
            oTab.AddCell(oCell);
            // Blank references were already replaced by the id above, so this block is skipped
            // only when both the reference and the id text are empty.
            if (!String.IsNullOrEmpty(cRiferimento))
            {
                oCell = GetDeafultCell(false);
                // The reference block is two full-width rows. The first has only side borders and
                // the second adds a bottom border, so together they draw one closed box under the
                // value row.
                oCell.AddElement(new Paragraph(GetTranslatePrintDocument("Rif. documento") + " Id.:" + oDocumento.IdDoc.ToString().Trim(), fontContent));
                oCell.Border = PdfPCell.LEFT_BORDER + PdfPCell.RIGHT_BORDER;
                oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
                oCell.Colspan = 3;
                oTab.AddCell(oCell);
                oCell = GetDeafultCell(false);
                oCell.AddElement(new Paragraph(cRiferimento, fontContent));
                oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
                oCell.Colspan = 3;
                oCell.Border = PdfPCell.BOTTOM_BORDER + PdfPCell.LEFT_BORDER + PdfPCell.RIGHT_BORDER;
                oTab.AddCell(oCell);
            }

            // Payment conditions are printed only when the document has a conditions object: a
            // label row, then its Descr on a second row.
            if (oDocumento.CondizioniDiPagamento != null)
            {
                oCell = GetDeafultCell(true);
                oCell.AddElement(new Paragraph(GetTranslatePrintDocument("Condizioni di pagamento"), fontContent));
                oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
                oCell.Colspan = 3;
                oTab.AddCell(oCell);
                oCell = GetDeafultCell(false);
                oCell.AddElement(new Paragraph(oDocumento.CondizioniDiPagamento.Descr, fontContent));
                oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
                oCell.Colspan = 3;
                oTab.AddCell(oCell);
            }
            return oTab;
        }


        /// <summary>
        /// Builds the column-header row for the configured body layout, one cell per entry in
        /// oConfigBodyColumns.Items, using each entry's Descrizione as the caption.
        /// </summary>
        private iTextSharp.text.pdf.PdfPTable GetHeaderBody()
        {
            // Each entry's Percentuale becomes its relative width, taken in enumeration order.
            // iTextSharp scales relative widths to the table width, so they need not add up to
            // 100.
            float[] colsWidth = new float[oConfigBodyColumns.Items.Count];
            int i = 0;
            foreach (DictionaryEntry oDe in oConfigBodyColumns.Items)
            {
                colsWidth[i] = ((clsItemConfigCell)oDe.Value).Percentuale;
                i++;
            }
            PdfPTable oTab = new PdfPTable(colsWidth);
            oTab.WidthPercentage = 100;
            oTab.TotalWidth = GetWidthPrintArea();
            oTab.DefaultCell.BorderColor = new BaseColor((Color.Black));
            oTab.DefaultCell.BorderWidth = 1;
            PdfPCell oCell;
            Font fontTable = oPdfDoc.GetFont(FontStyle.Bold, 14);
            Font fontCell = oPdfDoc.GetFont(FontStyle.Regular, 8);
            Font fontIvaCell = oPdfDoc.GetFont(FontStyle.Bold, 10);

            i = 0;
            foreach (DictionaryEntry oDe in oConfigBodyColumns.Items)
            {
                // Alignment 1 is iTextSharp's Element.ALIGN_CENTER, so every caption is centred
                // whatever the column's own alignment.
                oCell = GetDeafultCell(false, ((clsItemConfigCell)oDe.Value).Descrizione, fontCell, 1);
                // The first column gets a 1-point left edge as the outer frame, middle columns get
                // a 0.5-point left edge as separators, and the last also gets a 1-point right
                // edge. For four columns: col0 left 1, col1 and col2 left 0.5, col3 left 0.5 and
                // right 1. With a single column only the first branch runs, so no right edge is
                // drawn.
                if (i == 0)
                {
                    oCell.Border = PdfPCell.TOP_BORDER + PdfPCell.BOTTOM_BORDER + PdfPCell.LEFT_BORDER;
                    oCell.BorderWidthLeft = 1;
                }
                else
                {
                    if (i < oConfigBodyColumns.Items.Count - 1)
                    {
                        oCell.Border = PdfPCell.TOP_BORDER + PdfPCell.BOTTOM_BORDER + PdfPCell.LEFT_BORDER;
                        oCell.BorderWidthLeft = 0.5f;
                    }
                    else
                    {
                        oCell.Border = PdfPCell.TOP_BORDER + PdfPCell.BOTTOM_BORDER + PdfPCell.LEFT_BORDER + PdfPCell.RIGHT_BORDER;
                        oCell.BorderWidthLeft = 0.5f;
                        oCell.BorderWidthRight = 1;
                    }
                }
                // The top edge is forced to 1 point on every caption so the header row starts with
                // a uniform outer line.
                oCell.BorderWidthTop = 1;
                oTab.AddCell(oCell);
                i++;
            }
            return oTab;
        }

        /// <summary>
        /// Fixed three-column table for the receipt layout, with relative widths 10/60/30 for
        /// quantity, description and total. The default cell has no border, so only borders set on
        /// individual cells appear.
        /// </summary>
        private PdfPTable GetDefaultTableScontrino()
        {
            PdfPTable oTab = new PdfPTable(new float[] { 10, 60, 30 });
            oTab.WidthPercentage = 100;
            oTab.TotalWidth = GetWidthPrintArea();
            oTab.DefaultCell.BorderColor = new BaseColor((Color.Black));
            oTab.DefaultCell.BorderWidth = 0;
            return oTab;
        }


        /// <summary>
        /// Receipt column header: a thin spacer row, then captions for quantity, description and
        /// total on the table from GetDefaultTableScontrino, so they sit over the same columns as
        /// the body rows.
        /// </summary>
        private PdfPTable GetHeaderBody_Scontrino()
        {
            PdfPTable oTab = GetDefaultTableScontrino();

            Font fontLabel = oPdfDoc.GetFont(FontStyle.Regular, 8);
            Font fontEmpty = oPdfDoc.GetFont(FontStyle.Regular, 1);

            PdfPCell oCell;

            oCell = GetDeafultCell(false, EmptyChar, fontEmpty, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleCenter));
            oCell.Colspan = 3;
            oTab.AddCell(oCell);

            oCell = GetDeafultCell(true, GetTranslatePrintDocument("Q.tà"), fontLabel, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleCenter));
            oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
            oTab.AddCell(oCell);
            oCell = GetDeafultCell(true, GetTranslatePrintDocument("Descrizione"), fontLabel, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleLeft));
            oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
            oTab.AddCell(oCell);
            oCell = GetDeafultCell(true, GetTranslatePrintDocument("Totale"), fontLabel, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleCenter));
            oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
            oTab.AddCell(oCell);
            return oTab;
        }


        /// <summary>
        /// Builds a one-column table of supplementary header lines. These come from the
        /// descriptions configured for the document's type and from every "PRINT_"-prefixed field
        /// in ListReferenceFatturaElettronica. When no line is produced it returns null, so callers
        /// must check for null before adding the table.
        /// </summary>
        private PdfPTable GetHeaderBodyIntegrativo()
        {
            PdfPTable oTab = new PdfPTable(1);
            oTab.WidthPercentage = 100;
            oTab.TotalWidth = GetWidthPrintArea();
            oTab.DefaultCell.BorderColor = new BaseColor((Color.Black));
            oTab.DefaultCell.BorderWidth = 1;
            PdfPCell oCell;
            Font fontTable = oPdfDoc.GetFont(FontStyle.Bold, 14);
            Font fontCell = oPdfDoc.GetFont(FontStyle.Regular, 8);
            Font fontIvaCell = oPdfDoc.GetFont(FontStyle.Bold, 10);

            List<String> listAliquote = new List<String>();

            bool bAdd = false;
            
            // The lookup returns a dictionary keyed by document type id; only the list under the
            // current document's type is used, and a null result or a missing or empty list adds
            // nothing.
            Dictionary<long, List<clsDescrizioneIntegrativaDocumento>> listDescrizioni = clsDescrizioneIntegrativaDocumento.GetDescrizioniIntegrative(oDocumento.Connection, true, oDocumento.TipoDocumento.IdTipoDocumento);
            if (listDescrizioni!=null && listDescrizioni.ContainsKey(oDocumento.TipoDocumento.IdTipoDocumento) && listDescrizioni[oDocumento.TipoDocumento.IdTipoDocumento].Count > 0)
            {
                foreach (clsDescrizioneIntegrativaDocumento oDescrizioneIntegrativa in listDescrizioni[oDocumento.TipoDocumento.IdTipoDocumento])
                {
                    // Descriptions whose TestoHeader is blank after trimming are skipped and do
                    // not count towards bAdd.
                    if (oDescrizioneIntegrativa.TestoHeader.Trim() != "")
                    {
                        bAdd = true;
                        oCell = GetDeafultCell(false, oDescrizioneIntegrativa.TestoHeader, fontCell, 0);
                        oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
                        oCell.Border = PdfPCell.TOP_BORDER + PdfPCell.LEFT_BORDER + PdfPCell.RIGHT_BORDER + PdfPCell.BOTTOM_BORDER;
                        oTab.AddCell(oCell);
                    }
                }
            }
            // Each reference entry holds a set of named values. Only names beginning with "PRINT_"
            // and having a non-null value are printed.
            if (ListReferenceFatturaElettronica != null && ListReferenceFatturaElettronica.Count > 0)
            {
                foreach (var oItem in ListReferenceFatturaElettronica)
                {
                    if (oItem.Value != null)
                    {
                        foreach (KeyValuePair<string, object> oFieldReference in oItem.Value)
                        {                            
                            // Substring(6) strips the six-character "PRINT_" prefix, so a key
                            // "PRINT_Note" with value "abc" prints as "Note abc".
                            if (oFieldReference.Key.StartsWith("PRINT_") && oFieldReference.Value!=null)
                            {
                                // An exception while building one field's cell is swallowed, so
                                // that field is left out and the remaining fields are still
                                // processed.
                                try
                                {
                                    string cTitoloFieldReferenceXml = oFieldReference.Key.Substring(6);
                                    string cDescri = oFieldReference.Value.ToString();
                                    bAdd = true;
                                    oCell = GetDeafultCell(false, cTitoloFieldReferenceXml + " " + cDescri, fontCell, 0);
                                    oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
                                    oCell.Border = PdfPCell.TOP_BORDER + PdfPCell.LEFT_BORDER + PdfPCell.RIGHT_BORDER + PdfPCell.BOTTOM_BORDER;
                                    oTab.AddCell(oCell);
                                }
                                catch (Exception oErr)
                                {
                                }

                            }
                        }

                    }
                }
            }

            // With nothing added, the empty table is replaced by null rather than returned with no
            // rows.
            if (!bAdd)
            {
                oTab = null;
            }


            return oTab;
        }




        /// <summary>
        /// Receipt version of GetHeaderBodyIntegrativo. It gathers the same lines from the same two
        /// sources and also returns null when none is found, but builds cells with
        /// GetDeafultCell(true, ...) and sets no explicit borders.
        /// </summary>
        private PdfPTable GetHeaderBodyIntegrativo_Scontrino()
        {
            PdfPTable oTab = new PdfPTable(1);
            oTab.WidthPercentage = 100;
            oTab.TotalWidth = GetWidthPrintArea();
            oTab.DefaultCell.BorderColor = new BaseColor((Color.Black));
            oTab.DefaultCell.BorderWidth = 1;
            PdfPCell oCell;
            Font fontCell = oPdfDoc.GetFont(FontStyle.Regular, 8);

            List<String> listAliquote = new List<String>();

            bool bAdd = false;

            Dictionary<long, List<clsDescrizioneIntegrativaDocumento>> listDescrizioni = clsDescrizioneIntegrativaDocumento.GetDescrizioniIntegrative(oDocumento.Connection, true, oDocumento.TipoDocumento.IdTipoDocumento);
            if (listDescrizioni != null && listDescrizioni.ContainsKey(oDocumento.TipoDocumento.IdTipoDocumento) && listDescrizioni[oDocumento.TipoDocumento.IdTipoDocumento].Count > 0)
            {
                foreach (clsDescrizioneIntegrativaDocumento oDescrizioneIntegrativa in listDescrizioni[oDocumento.TipoDocumento.IdTipoDocumento])
                {
                    // Only non-blank TestoHeader values produce a line and set bAdd.
                    if (oDescrizioneIntegrativa.TestoHeader.Trim() != "")
                    {
                        bAdd = true;
                        oCell = GetDeafultCell(true, oDescrizioneIntegrativa.TestoHeader, fontCell, 0);
                        oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
                        oTab.AddCell(oCell);
                    }
                }
            }
            if (ListReferenceFatturaElettronica != null && ListReferenceFatturaElettronica.Count > 0)
            {
                foreach (var oItem in ListReferenceFatturaElettronica)
                {
                    if (oItem.Value != null)
                    {
                        foreach (KeyValuePair<string, object> oFieldReference in oItem.Value)
                        {
                            // The "PRINT_" prefix is removed and the rest of the key is followed
                            // by a space and the value text, as in the non-receipt version.
                            if (oFieldReference.Key.StartsWith("PRINT_") && oFieldReference.Value != null)
                            {
                                // An exception for one field drops only that field's line.
                                try
                                {
                                    string cTitoloFieldReferenceXml = oFieldReference.Key.Substring(6);
                                    string cDescri = oFieldReference.Value.ToString();
                                    bAdd = true;
                                    oCell = GetDeafultCell(true, cTitoloFieldReferenceXml + " " + cDescri, fontCell, 0);
                                    oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
                                    oTab.AddCell(oCell);
                                }
                                catch (Exception oErr)
                                {
                                }

                            }
                        }

                    }
                }
            }

            // Returning null tells the caller that the receipt has no supplementary header to
            // print.
            if (!bAdd)
            {
                oTab = null;
            }


            return oTab;
        }


        /// <summary>
        /// Creates the empty body table for the configured layout. Widths are derived exactly as in
        /// GetHeaderBody, so the rows added by AddRowBody and AddRowBodyDesc fall under the
        /// matching captions.
        /// </summary>
        private PdfPTable GetTabBody()
        {
            float[] colsWidth = new float[oConfigBodyColumns.Items.Count];
            int i = 0;
            foreach (DictionaryEntry oDe in oConfigBodyColumns.Items)
            {
                colsWidth[i] = ((clsItemConfigCell)oDe.Value).Percentuale;
                i++;
            }
            PdfPTable oTab = new PdfPTable(colsWidth);
            oTab.WidthPercentage = 100;
            oTab.TotalWidth = GetWidthPrintArea();
            oTab.DefaultCell.BorderColor = new BaseColor((Color.Black));
            oTab.DefaultCell.BorderWidth = 1;
            return oTab;
        }


        /// <summary>
        /// The receipt body uses the same fixed 10/60/30 table as its column header, so rows align
        /// with the captions.
        /// </summary>
        private PdfPTable GetTabBody_Scontrino()
        {
            return GetDefaultTableScontrino();
        }



        /// <summary>
        /// Adds a text-only row to the configured body table. The text goes into every DESCRIZIONE
        /// or DESCRIZIONE_ESTESA column, and all other columns are left empty.
        /// </summary>
        private void AddRowBodyDesc(PdfPTable oTab, string cDescription)
        {
            PdfPCell oCell;
            Font fontCell = oPdfDoc.GetFont(FontStyle.Regular, 8);

            int i = 0;
            foreach (DictionaryEntry oDe in oConfigBodyColumns.Items)
            {
                var oItem = (clsItemConfigCell)oDe.Value;
                string cValTmp = "";
                switch (oItem.CodiceCampo)
                {
                    case "DESCRIZIONE":
                        cValTmp = cDescription;
                        break;
                    case "DESCRIZIONE_ESTESA":
                        cValTmp = cDescription;
                        break;
                }
                // An empty first cell gets EmptyChar instead of "", so the row's leading cell
                // always holds some content.
                if (i == 0 && cValTmp.Trim() == "")
                {
                    cValTmp = EmptyChar;
                }
                oCell = GetDeafultCell(false, cValTmp, fontCell, oItem.PdfAling);
                // Rows draw only vertical lines (a 1-point outer left edge, plain left separators,
                // and a 1-point right edge on the last column) and no top or bottom. Consecutive
                // rows therefore read as continuous columns under the header.
                if (i == 0)
                {
                    oCell.Border = PdfPCell.LEFT_BORDER;
                    oCell.BorderWidthLeft = 1;

                }
                else
                {
                    if (i < oConfigBodyColumns.Items.Count - 1)
                    {
                        oCell.Border = PdfPCell.LEFT_BORDER;
                    }
                    else
                    {
                        oCell.Border = PdfPCell.LEFT_BORDER + PdfPCell.RIGHT_BORDER;
                        oCell.BorderWidthRight = 1;
                    }
                }

                oTab.AddCell(oCell);
                i++;
            }

        }

        /// <summary>
        /// Receipt version of a text-only row: one left-aligned cell spanning all three columns,
        /// with side borders only, so it joins the vertical frame of the rows around it.
        /// </summary>
        private void AddRowBodyDesc_Scontrino(PdfPTable oTab, string cDescription)
        {
            PdfPCell oCell;
            Font fontCell = oPdfDoc.GetFont(FontStyle.Regular, 8);
            oCell = GetDeafultCell(false, cDescription, fontCell, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleLeft));
            oCell.Colspan = 3;
            oCell.Border = PdfPCell.LEFT_BORDER + PdfPCell.RIGHT_BORDER;            
            oTab.AddCell(oCell);
        }



        /// <summary>
        /// Adds one document line to the configured body table. It first computes a formatted
        /// string for every supported field code, then walks oConfigBodyColumns.Items and puts in
        /// each column the string for its CodiceCampo; unknown codes give an empty cell. A null
        /// oRiga leaves every field empty except the code, which is EmptyChar.
        /// </summary>
        private void AddRowBody(PdfPTable oTab, clsRigaDocumento oRiga)
        {
            PdfPCell oCell;
            Font fontCell = oPdfDoc.GetFont(FontStyle.Regular, 8);
            string cCodice = oRiga != null && oRiga.Articolo != null ? oRiga.Articolo.Codice : EmptyChar;
            string cBC = "";            
            string cCodF = "";
            string cCodCat = "";
            string cBCF = "";
            string cDescr = "";
            string cDescrE = "";
            string cQta = "";
            string cQtaCf = "";
            string cSigla = "";
            string cPercSc0 = "";
            string cPercSc1 = "";
            string cPercSc2 = "";
            string cScontoNetto = "";
            string cScontoLordo = "";
            string cSconti = "";
            string cPercIva = "";
            string cDescrIva = "";
            string cPrezzoNetto = "";
            string cPrezzoNettoScontato = "";
            string cTotNetto = "";
            string cTotNettoScontato = "";
            string cPrezzoLordo = "";
            string cPrezzoLordoScontato = "";
            string cTotLordo = "";
            string cTotLordoScontato = "";
            if (oRiga != null)
            {
                if(oRiga.Articolo!=null)
                {
                    cCodice = oRiga.Articolo.Codice;
                    cBC= oRiga.Articolo.BarCode;

                    // Supplier code, catalogue code and supplier barcode come from the article's
                    // decode entries whose IdAnagrafica equals IdAnagraficaArticoli. If several
                    // match, the last one enumerated wins.
                    if (oRiga.Articolo.ListaDecodeArticolo != null)
                    {
                        foreach (DictionaryEntry oItem in oRiga.Articolo.ListaDecodeArticolo)
                        {
                            clsDecodeArticolo oDec = (clsDecodeArticolo)oItem.Value;
                            if (oDec.IdAnagrafica == IdAnagraficaArticoli)
                            {
                                cCodF= oDec.CodExtern;
                                cCodCat= oDec.CodCatalogo;
                                cBCF= oDec.BarCode;
                            }
                        }
                    }
                    

                    // The extended description is the article name followed by a CRLF and the text
                    // returned by GetDescAllNomiValoriProprietaArticolo_PRINT(false), so it prints
                    // on two or more lines.
                    cDescrE = oRiga.Articolo.Nome + "\r\n" + oRiga.Articolo.GetDescAllNomiValoriProprietaArticolo_PRINT(false);
                    cDescr = oRiga.Articolo.Nome;

                }
                cQta = oRiga.Qta.ToString();
                cQtaCf = oRiga.NumConfezioni.ToString();
                if (oRiga.ScalaUdm != null)
                {
                    cSigla = oRiga.ScalaUdm.Sigla;
                }
                
                // Each positive percentage discount fills its own field and is appended to cSconti
                // with " + " between items. For PercIdSconto 10 and PercSconto1 5 the result is
                // "10% + 5%", with "10%" and "5%" in the separate fields.
                if (oRiga.PercIdSconto > 0)
                {
                    cPercSc0 = oRiga.PercIdSconto.ToString() + "%";
                    cSconti = cSconti + (cSconti.Trim() == "" ? "" : " + ") + oRiga.PercIdSconto.ToString() + "%";
                }
                if (oRiga.PercSconto1 > 0)
                {
                    cPercSc1 = oRiga.PercSconto1.ToString() + "%";
                    cSconti = cSconti + (cSconti.Trim() == "" ? "" : " + ") + oRiga.PercSconto1.ToString() + "%";
                }
                if (oRiga.PercSconto2 > 0)
                {
                    cPercSc2 = oRiga.PercSconto2.ToString() + "%";
                    cSconti = cSconti + (cSconti.Trim() == "" ? "" : " + ") + oRiga.PercSconto2.ToString() + "%";
                }
                // A value discount is shown only when no percentage discount is set. Its
                // percentage is ValSconto * 100 / Importo.
                if (oRiga.ValSconto > 0 && (oRiga.PercIdSconto + oRiga.PercSconto1 + oRiga.PercSconto2) == 0)
                {
                    string cPerSc = "";
                    try
                    {
                        // For example, ValSconto 5 with Importo 20 gives 25, whose truncated and
                        // 2-decimal rounded values agree, so "25" is printed. ValSconto 3 with
                        // Importo 9 gives 33.33..., which differs from 33, so FormatCurrencty is
                        // used. A zero Importo throws, the exception is caught, and cPerSc stays
                        // empty so the suffix reads "(%)".
                        decimal nPerSc = oRiga.ValSconto * 100 / oRiga.Importo;
                        if (Math.Truncate(nPerSc) == Math.Round(nPerSc, 2))
                        {
                            cPerSc = Math.Truncate(nPerSc).ToString();
                        }
                        else
                        {
                            cPerSc = nPerSc.ToString(FormatCurrencty);
                        }
                    }
                    catch (Exception oErr)
                    {
                    }
                    if (oRiga.Iva != null && oRiga.Listino != null)
                    {
                        // The net discount converts the gross ValSconto to its taxable part with
                        // the line's VAT and the price list's rounding rule, and it is printed
                        // with a leading minus. It needs both Iva and Listino.
                        cScontoNetto = cScontoNetto + "-" + oRiga.Iva.CalcImponibile(oRiga.ValSconto, oRiga.Listino.Arrotondamento).ToString(FormatCurrencty) + string.Format(" ({0}%)", cPerSc);
                    }
                    cScontoLordo = cScontoLordo + "-" + oRiga.ValSconto.ToString(FormatCurrencty) + string.Format(" ({0}%)", cPerSc);
                    // With a value discount, the SCONTI column shows the net figure; when Iva or
                    // Listino is missing, that figure is empty, so the column is empty too.
                    cSconti = cScontoNetto;
                }
                if (oRiga.Iva != null)
                {
                    cPercIva = oRiga.Iva.Perc.ToString();
                    cDescrIva = oRiga.Iva.Descr;
                }
                   
                // All price and total fields depend on a price list being attached; without one
                // they stay empty.
                if (oRiga.Listino != null)
                {
                    cPrezzoNetto = oRiga.PrezzoNetto.ToString(FormatCurrencty);
                    // Discounted unit prices divide line totals by Qta. For example,
                    // ImponibileScontato 30 with Qta 3 gives 10. A zero or negative quantity
                    // prints zero instead of dividing.
                    if (oRiga.Qta > 0)
                    {
                        cPrezzoNettoScontato = (oRiga.ImponibileScontato / oRiga.Qta).ToString(FormatCurrencty);
                        cPrezzoLordoScontato = (oRiga.ImportoScontato / oRiga.Qta).ToString(FormatCurrencty);
                        
                    }
                    else
                    {
                        cPrezzoNettoScontato = ((decimal)0).ToString(FormatCurrencty);
                        cPrezzoLordoScontato = ((decimal)0).ToString(FormatCurrencty);                        
                    }
                    cTotNetto  = oRiga.Imponibile.ToString(FormatCurrencty);
                    cTotNettoScontato = oRiga.ImponibileScontato.ToString(FormatCurrencty);
                    cPrezzoLordo = oRiga.PrezzoLordo.ToString(FormatCurrencty);
                    cTotLordo = oRiga.Importo.ToString(FormatCurrencty);
                    cTotLordoScontato = oRiga.ImportoScontato.ToString(FormatCurrencty);
                }
            }
            // The cells are emitted in the same order as the widths in GetTabBody, one per
            // configured column.
            int i = 0;
            foreach (DictionaryEntry oDe in oConfigBodyColumns.Items)
            {
                var oItem = (clsItemConfigCell)oDe.Value;
                string cValTmp = "";
                switch (oItem.CodiceCampo) 
                {
                    case "CODICE":
                        cValTmp = cCodice;
                        break;
                    case "BAR_CODE":
                        cValTmp = cBC;
                        break;
                    case "CODICE_FORNITORE":
                        cValTmp = cCodF;
                        break;
                    case "CODICE_CATALOGO":
                        cValTmp = cCodCat;
                        break;
                    case "BAR_CODE_FORNITORE":
                        cValTmp = cBCF;
                        break;
                    case "DESCRIZIONE":
                        cValTmp = cDescr;
                        break;
                    case "DESCRIZIONE_ESTESA":
                        cValTmp = cDescrE;
                        break;
                    case "QTA":
                        cValTmp = cQta;
                        break;
                    case "NUM_CONFEZIONI":
                        cValTmp = cQtaCf;
                        break;
                    // Combined column printing quantity and package count as "Qta/NumConfezioni",
                    // for example "12/3".
                    case "QTA/NUM_CONFEZIONI":
                        cValTmp = cQta +"/" +cQtaCf;
                        break;
                    case "SIGLA_UDM":
                        cValTmp = cSigla;
                        break;
                    case "PERC_IDSCONTO":
                        cValTmp = cPercSc0;
                        break;
                    case "PRC_SCONTO1":
                        cValTmp = cPercSc1;
                        break;
                    case "PRC_SCONTO2":
                        cValTmp = cPercSc2;
                        break;
                    case "SCONTI":
                        cValTmp = cSconti;
                        break;
                    case "PERC_IVA":
                        cValTmp = cPercIva;
                        break;
                    case "DESC_IVA":
                        // The VAT column prints a legend letter in brackets rather than the
                        // description. The key is the rate text joined to the description, and
                        // listLegendaIVA keeps the letters for the whole document.
                        if (oRiga != null)
                        {
                            if (!listLegendaIVA.ContainsKey(cPercIva + cDescrIva))
                            {
                                // A new key gets the first character of this list that no existing
                                // legend entry uses. With "A" and "B" already taken, the next new
                                // rate and description pair gets "C".
                                string cAlfabeto = "ABCDEFGHIJKLMNOPQRSTUVWXYZ123456789";
                                foreach (KeyValuePair<string, string> oKeyVal in listLegendaIVA)
                                {
                                    if (cAlfabeto.Contains(oKeyVal.Value))
                                    {
                                        cAlfabeto = cAlfabeto.Replace(oKeyVal.Value, "");
                                    }
                                }
                                listLegendaIVA.Add(cPercIva + cDescrIva, cAlfabeto.Substring(0, 1));
                            }

                            if (listLegendaIVA.ContainsKey(cPercIva + cDescrIva))
                            {
                                cValTmp =    string.Format("({0})",listLegendaIVA[cPercIva + cDescrIva]);
                            }
                            else
                            {
                                cValTmp = cDescrIva;
                            }
                        }
                            
                        break;
                    case "PREZZO_NETTO":
                        cValTmp = cPrezzoNetto;
                        break;
                    case "PREZZO_NETTO_SCONTATO":
                        cValTmp = cPrezzoNettoScontato;
                        break;
                    case "TOT_NETTO":
                        cValTmp = cTotNetto;
                        break;
                    case "TOT_NETTO_SCONTATO":
                        cValTmp = cTotNettoScontato;
                        break;
                    case "PREZZO_LORDO":
                        cValTmp = cPrezzoLordo;
                        break;
                    case "PREZZO_LORDO_SCONTATO":
                        cValTmp = cPrezzoLordoScontato;
                        break;
                    case "TOT_LORDO":
                        cValTmp = cTotLordo;
                        break;
                    case "TOT_LORDO_SCONTATO":
                        cValTmp = cTotLordoScontato;
                        break;

                }
                // A non-empty barcode value is drawn as an EAN13 barcode image from
                // clsPdfDocument.GetBarcode, placed in a cell with empty text, instead of printing
                // the digits.
                if (cValTmp.Trim() != "" && (oItem.CodiceCampo == "BAR_CODE" || oItem.CodiceCampo == "BAR_CODE_FORNITORE"))
                {
                    var barcode = clsPdfDocument.GetBarcode(oPdfDoc.Writer, cValTmp, "EAN13", 0);
                    oCell = GetDeafultCell(false, "", fontCell, oItem.PdfAling);
                    oCell.AddElement(barcode);
                }
                else
                {
                    // As in AddRowBodyDesc, an empty first cell gets EmptyChar so the row's
                    // leading cell always holds content.
                    if (i == 0 && cValTmp.Trim() == "")
                    {
                        cValTmp = EmptyChar;
                    }
                    oCell = GetDeafultCell(false, cValTmp, fontCell, oItem.PdfAling);
                }

                // Borders follow the same vertical-only pattern as AddRowBodyDesc, so product rows
                // and text rows form one continuous frame under the column header.
                if (i == 0)
                {
                    oCell.Border = PdfPCell.LEFT_BORDER;
                    oCell.BorderWidthLeft = 1;

                }
                else
                {
                    if (i < oConfigBodyColumns.Items.Count - 1)
                    {
                        oCell.Border = PdfPCell.LEFT_BORDER;
                    }
                    else
                    {
                        oCell.Border = PdfPCell.LEFT_BORDER + PdfPCell.RIGHT_BORDER;
                        oCell.BorderWidthRight = 1;
                    }
                }

                oTab.AddCell(oCell);
                i++;
            }
        }
    }
}
