/*
 * Builds the receipt-style body rows and the discount and totals footers that clsPrintDocBase
 * places in an iTextSharp PDF of a sales document. AddRowBody_Scontrino turns one document row
 * into three cells of a receipt table: quantity, description with any discount text, and
 * discounted amount. GetFooterScontoDoc builds a footer table whose columns follow the configured
 * body columns, so each total lines up under its body column. GetFooterScontoDoc_Scontrino builds
 * the compact receipt footer, whose rows span three columns. Both footer methods read the shared
 * oDocumento, oPdfDoc and FormatCurrencty state, and each returns null when its own condition for
 * a discount or total is not met.
 */
using System;
using System.Collections.Generic;
using ClassiArticolo.ClassiArticoli;
using iTextSharp.text.pdf;
using iTextSharp.text;
using System.Drawing;
using ClassiArticoli = ClassiArticolo.ClassiArticoli;

namespace libPrintDocuments
{
    /// <summary>
    /// Classe che implementa tutti i metodi di stampa base di un documento e come impostare gli elementi del documento in PRINT
    /// </summary>
    public partial class clsPrintDocBase
    {
        /// <summary>
        /// Adds exactly three cells to oTab for one row, so the table takes three cells per row:
        /// quantity, description and discounted line amount. Every value starts as an empty string.
        /// A missing article, listino or discount therefore leaves that cell or text blank.
        /// </summary>
        private void AddRowBody_Scontrino(iTextSharp.text.pdf.PdfPTable oTab, ClassiArticoli.clsRigaDocumento oRiga)
        {
            PdfPCell oCell = null;

            // The same 8pt regular font is used by all three cells of the row.
            iTextSharp.text.Font cellfont = oPdfDoc.GetFont(FontStyle.Regular, 8);

            string codice = (oRiga == null || oRiga.Articolo == null) ? EmptyChar : oRiga.Articolo.Codice;
            string desc = "";
            string descestesa = "";
            string qta = "";
            string scontovalore = "";
            string sconto = "";
            string importotot = "";
            string importototscontato = "";
            // descsconto holds the signed difference between the discounted and undiscounted
            // amounts. It is set only when a listino is present and the two amounts differ.
            string descsconto = "";

            // A null row takes the else branch, which still adds three empty cells so the table
            // grid stays complete.
            if (oRiga != null)
            {
                if (oRiga.Articolo != null)
                {
                    //Stampa standard
                    codice = oRiga.Articolo.Codice;
                    string barcode = oRiga.Articolo.BarCode;
                    #region Decodifiche Articolo
                    if (oRiga.Articolo.ListaDecodeArticolo != null)
                    {
                        foreach (System.Collections.DictionaryEntry oDecodeArt in oRiga.Articolo.ListaDecodeArticolo)
                        {
                            ClassiArticoli.clsDecodeArticolo oDecodeTab = (ClassiArticoli.clsDecodeArticolo)oDecodeArt.Value;
                            if (oDecodeTab.IdAnagrafica == IdAnagraficaArticoli)
                            {
                                string codextern = oDecodeTab.CodExtern;
                                string catalogo = oDecodeTab.CodCatalogo;
                                string barcodedecode = oDecodeTab.BarCode;
                            }
                        }
                    }
                    #endregion
                    // desc joins the article name and its property description with a line break.
                    // Line breaks are turned into spaces later, before printing.
                    desc = oRiga.Articolo.Nome + "\r\n" + oRiga.Articolo.GetDescAllNomiValoriProprietaArticolo_PRINT(false);
                    descestesa = oRiga.Articolo.Nome;
                }
                // Quantity is printed with Qta's default ToString, not with the currency format.
                qta = oRiga.Qta.ToString();
                decimal qtaconf = oRiga.Qta;
                string qta2 = oRiga.NumConfezioni.ToString();
                if (oRiga.ScalaUdm != null)
                {
                    string SiglaUnImisura = oRiga.ScalaUdm.Sigla;
                }
                #region Sconti
                // Each positive percentage is appended in the order PercIdSconto, PercSconto1,
                // PercSconto2. The first one gets the "Sconto " prefix and later ones are joined
                // with " + ". Example: 10 and 5 give "Sconto 10% + 5%".
                if (oRiga.PercIdSconto > 0)
                {
                    string sScontoIdEstesa = oRiga.PercIdSconto.ToString() + "%";
                    sconto = sconto + (sconto.Trim() == "" ? "Sconto " : " + ") + oRiga.PercIdSconto.ToString() + "%";
                }
                if (oRiga.PercSconto1 > 0)
                {
                    string sScontoIdEstesa = oRiga.PercSconto1.ToString() + "%";
                    sconto = sconto + (sconto.Trim() == "" ? "Sconto " : " + ") + oRiga.PercSconto1.ToString() + "%";
                }
                if (oRiga.PercSconto2 > 0)
                {
                    string sScontoIdEstesa = oRiga.PercSconto2.ToString() + "%";
                    sconto = sconto + (sconto.Trim() == "" ? "Sconto " : " + ") + oRiga.PercSconto2.ToString() + "%";
                }
                // A value discount is turned into a percentage only when the three percentage
                // fields sum to zero.
                if (oRiga.ValSconto > 0 && (oRiga.PercIdSconto + oRiga.PercSconto1 + oRiga.PercSconto2) == 0)
                {

                    //Calcolo Perc Sconto su 1 prezzo totale scontato valore unitario senza iva
                    string sPercSconto = "";
                    try
                    {
                        // The percentage is ValSconto over the undiscounted Importo. Example:
                        // ValSconto 5 on Importo 50 gives 10. When Importo is zero the decimal
                        // division throws, and the catch leaves sPercSconto empty, so the text
                        // reads "(-%)".
                        decimal percsconto = (oRiga.ValSconto * 100) / oRiga.Importo;
                        // When the value has no fraction at two decimals it prints as a whole
                        // number, so 10 prints as "10". Otherwise it uses FormatCurrencty: 3 on 40
                        // gives 7.5 in that format.
                        if (System.Math.Truncate(percsconto) == System.Math.Round(percsconto, 2)) sPercSconto = System.Math.Truncate(percsconto).ToString();
                        else sPercSconto = percsconto.ToString(FormatCurrencty);
                    }
                    catch (Exception)
                    {

                    }
                    // The format string supplies its own leading space, so with an empty sconto
                    // the result reads like "Sconto  (-10%)".
                    scontovalore = scontovalore + (sconto.Trim() == "" ? "Sconto " : "") + string.Format(" (-{0}%)", sPercSconto);
                }
                #endregion
                if (oRiga.Iva != null)
                {
                    string ivaperc = oRiga.Iva.Perc.ToString();
                    string ivadescr = oRiga.Iva.Descr;
                }

                if (oRiga.Listino != null)
                {
                    // The unit price divides by quantity only when Qta is positive. Zero or
                    // negative quantities fall back to a formatted 0, which avoids a division by
                    // zero.
                    string prezzounitario = (oRiga.Qta > 0 ? (oRiga.ImportoScontato / oRiga.Qta).ToString(FormatCurrencty) : 0.ToString(FormatCurrencty));
                    string prezzolistino = oRiga.PrezzoLordo.ToString(FormatCurrencty);
                    // importotot and importototscontato are set only here. Without a listino both
                    // stay empty, compare equal, and no discount text is added to the description.
                    importotot = oRiga.Importo.ToString(FormatCurrencty);
                    importototscontato = oRiga.ImportoScontato.ToString(FormatCurrencty);
                    // The difference is discounted minus undiscounted, so a discount prints as a
                    // negative number: Importo 50 and ImportoScontato 45 give -5 in
                    // FormatCurrencty. The "Sconto " prefix is added only when no value-discount
                    // text exists.
                    if (oRiga.ImportoScontato != oRiga.Importo)
                        descsconto = (scontovalore.Trim() == "" ? "Sconto " : "") + (oRiga.ImportoScontato - oRiga.Importo).ToString(FormatCurrencty);
                }
                #region QUANTITA
                // The quantity cell is right aligned and top aligned, so it sits level with the
                // first line of a wrapped description. It has only a left border.
                oCell = GetDeafultCell(false, qta, cellfont, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleRight));
                oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
                oCell.Border = iTextSharp.text.Rectangle.LEFT_BORDER;
                oTab.AddCell(oCell);
                #endregion
                #region DESCRIZIONE
                // Falls back to the article name when desc is empty. Every form of line break is
                // replaced with a space, so the description wraps as a single paragraph.
                string descstampa = (string.IsNullOrEmpty(desc) ? descestesa : desc).Replace("\r\n", " ").Replace("\r", " ").Replace("\n", " ");
                // Discount text is added only when the two formatted totals differ. A difference
                // that vanishes after formatting with FormatCurrencty adds nothing.
                if (importotot != importototscontato)
                {
                    // This chooses which discount texts to show. When both texts exist it shows
                    // the percentage text, the value text and the amount. With only value text it
                    // shows that text plus the amount, and with only percentage text it shows that
                    // text. When neither exists it shows just the signed difference.
                    if (!string.IsNullOrEmpty(sconto) && !string.IsNullOrEmpty(scontovalore) && scontovalore != sconto)
                    {
                        //sconto righe e sconto totale
                        if (scontovalore != sconto)
                        {
                            descstampa = descstampa + (string.IsNullOrEmpty(sconto) ? "" : " " + sconto);
                            descstampa = descstampa + (string.IsNullOrEmpty(scontovalore) ? "" : " " + scontovalore) + (string.IsNullOrEmpty(descsconto) ? "" : " " + descsconto);
                        }
                        else
                            descstampa = descstampa + (string.IsNullOrEmpty(scontovalore) ? "" : " " + scontovalore) + (string.IsNullOrEmpty(descsconto) ? "" : " " + descsconto);
                    }
                    else if (string.IsNullOrEmpty(sconto) && !string.IsNullOrEmpty(scontovalore))
                        descstampa = descstampa + (string.IsNullOrEmpty(scontovalore) ? "" : " " + scontovalore) + (string.IsNullOrEmpty(descsconto) ? "" : " " + descsconto);
                    else if (!string.IsNullOrEmpty(sconto) && string.IsNullOrEmpty(scontovalore))//Sconto solo su riga
                        descstampa = descstampa + (string.IsNullOrEmpty(sconto) ? "" : " " + sconto);
                    else
                        descstampa = descstampa + (string.IsNullOrEmpty(descsconto) ? "" : " " + descsconto);
                }

                // The description goes into a Paragraph added with AddElement, so the paragraph's
                // own left alignment and wrapping control the layout inside the cell.
                oCell = GetDeafultCell(false, "", cellfont, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleLeft));
                Paragraph p = null;
                p = new Paragraph(descstampa, cellfont);
                p.Alignment = iTextSharp.text.Rectangle.ALIGN_LEFT;
                oCell.AddElement(p);
                oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
                oCell.Border = iTextSharp.text.Rectangle.LEFT_BORDER;
                oTab.AddCell(oCell);
                #endregion
                #region PREZZO/SCONTATO
                // The amount cell shows the discounted line total and closes the row with both a
                // left and a right border.
                oCell = GetDeafultCell(false, importototscontato, cellfont, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleRight));
                oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
                oCell.Border = iTextSharp.text.Rectangle.LEFT_BORDER | iTextSharp.text.Rectangle.RIGHT_BORDER;
                oTab.AddCell(oCell);
                #endregion





            }
            else
            {
                // For a null row, three blank cells with left and right borders keep the vertical
                // rules continuous down the table.
                oCell = GetDeafultCell(false, EmptyChar, cellfont, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleLeft));
                oCell.Border = iTextSharp.text.Rectangle.LEFT_BORDER | iTextSharp.text.Rectangle.RIGHT_BORDER;
                oTab.AddCell(oCell);

                oCell = GetDeafultCell(false, EmptyChar, cellfont, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleLeft));
                oCell.Border = iTextSharp.text.Rectangle.LEFT_BORDER | iTextSharp.text.Rectangle.RIGHT_BORDER;
                oTab.AddCell(oCell);

                oCell = GetDeafultCell(false, EmptyChar, cellfont, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleLeft));
                oCell.Border = iTextSharp.text.Rectangle.LEFT_BORDER | iTextSharp.text.Rectangle.RIGHT_BORDER;
                oTab.AddCell(oCell);
            }
        }

        #region FOOTER DOC CON TOTALI E DATI FISCALI
        /// <summary>
        /// Builds the totals footer for a body laid out by oConfigBodyColumns, one cell per
        /// configured column. Each cell stacks several lines. A shared list of line slots, filled
        /// in a first pass, keeps those lines level across columns. It returns null when none of
        /// the triggering conditions below holds.
        /// </summary>
        PdfPTable GetFooterScontoDoc()
        {
            PdfPTable oTabTotali = null;
            //calcolo valori da body
            decimal TotaleDocumentoDaRighe = 0;
            decimal totaleimponibiledadocumentoconsconto = 0;
            // TotaleDocumentoDaRighe sums the Importo of every row. The second sum collects row
            // Imponibile and is later compared with the per-rate taxable totals.
            foreach (ClassiArticoli.clsRigaDocumento oRiga in oDocumento.Righe)
            {
                TotaleDocumentoDaRighe = TotaleDocumentoDaRighe + oRiga.Importo;
                totaleimponibiledadocumentoconsconto = totaleimponibiledadocumentoconsconto + oRiga.Imponibile;
            }
            bool lblaltriscontistampati = false;
            // The footer is built when any body column has one of the five total or discount
            // codes. Without such a column, a document percentage discount, or row totals greater
            // than oDocumento.Importo, still cause it to be built.
            foreach (System.Collections.DictionaryEntry oCelle in oConfigBodyColumns.Items)
            {
                clsItemConfigCell oCellaStampa = (clsItemConfigCell)oCelle.Value;
                if (oCellaStampa.CodiceCampo == "TOT_NETTO"
                    || oCellaStampa.CodiceCampo == "TOT_NETTO_SCONTATO"
||
oCellaStampa.CodiceCampo == "SCONTI"
||
oCellaStampa.CodiceCampo == "TOT_LORDO"
||
oCellaStampa.CodiceCampo == "TOT_LORDO_SCONTATO")
                {
                    lblaltriscontistampati = true;
                    break;
                }
            }
            if (lblaltriscontistampati || oDocumento.PercSconto > 0 || TotaleDocumentoDaRighe > oDocumento.Importo)
            {
                // The document's own Importo and ImportoScontato are used by the TOT_LORDO and
                // TOT_LORDO_SCONTATO cells.
                decimal TotaleDocumento = oDocumento.Importo;
                decimal TotaleDocumentoScontato = oDocumento.ImportoScontato;
				decimal ImportoSconto = oDocumento.Importo-oDocumento.ImportoScontato;
                decimal TotaleScontiDaRighe = 0;
                decimal totaleimponibilescontatoperaliquota = 0;
                decimal totaleimponibilescontatoperaliquotaconscontiderighe = 0;
                decimal totaleimponibilescontatoperaliquotasensoscontiderighe = 0;
                //Stampa sconto senza tot iva
                foreach (System.Collections.DictionaryEntry oIva in oDocumento.GetTotaliIVA(oDocumento.Connection))
                {
                    clsRigaRiepilogoIvaDocumento oRiepilogoIva = (clsRigaRiepilogoIvaDocumento)oIva.Value;
                    totaleimponibilescontatoperaliquota = totaleimponibilescontatoperaliquota + oRiepilogoIva.TotaleImponibilePerAliquota;
                    totaleimponibilescontatoperaliquotasensoscontiderighe = totaleimponibilescontatoperaliquotasensoscontiderighe + oRiepilogoIva.TotaleImponibilePerAliquotaSenzaScontiRiga;
                    totaleimponibilescontatoperaliquotaconscontiderighe = totaleimponibilescontatoperaliquotaconscontiderighe + oRiepilogoIva.TotaleImponibileScontatoPerAliquota;
                    decimal totalescontidamarginedagenrighe = oRiepilogoIva.TotaleImponibilePerAliquota - oRiepilogoIva.TotaleImponibileScontatoPerAliquota;
                    TotaleScontiDaRighe = TotaleScontiDaRighe + totalescontidamarginedagenrighe;
                }

                #region Calcolo larghezza colonne tabella ausiliaria Totali
                // One width per configured body column is taken from its Percentuale. The footer
                // columns therefore keep the same relative widths and sit under the body columns.
                float[] widths = new float[oConfigBodyColumns.Items.Count];
                int i2 = 0;
                foreach (System.Collections.DictionaryEntry oCelle in oConfigBodyColumns.Items)
                {
                    widths[i2] = ((clsItemConfigCell)oCelle.Value).Percentuale;
                    i2++;
                }
                #endregion

                oTabTotali = new PdfPTable(widths);
                oTabTotali.WidthPercentage = 100;
                // The absolute width comes from GetWidthPrintArea, so the footer spans the same
                // printable width.
                oTabTotali.TotalWidth = GetWidthPrintArea();
                oTabTotali.DefaultCell.BorderColor = new BaseColor(System.Drawing.Color.Black);
                oTabTotali.DefaultCell.BorderWidth = 1;
                iTextSharp.text.Font cellfont = oPdfDoc.GetFont(FontStyle.Regular, 8);
                PdfPCell oCell = null;
                //Valori stampati
                List<int> lblCellePosizionate = new List<int>();
                //Popolazione totali
                #region popolazione listaposizioni
                foreach (System.Collections.DictionaryEntry oCelle in oConfigBodyColumns.Items)
                {
                    // The first pass only decides which line slots exist. Slot 1 is the main
                    // total, 4 the discount label, 5 the discount amount and 6 the discounted
                    // total. Only slots 1, 4, 5 and 6 are ever added, and each is added once, by
                    // whichever column first needs it.
                    clsItemConfigCell oCellaStampa = (clsItemConfigCell)oCelle.Value;
                    string codicecampo = oCellaStampa.CodiceCampo;
                    if (codicecampo == "TOT_NETTO")
                    {

                        // TOT_NETTO reserves slots 4 and 5 for a document discount but not slot 6.
                        // Slot 6 appears only if another column adds it.
                        if (!lblCellePosizionate.Contains(1)) lblCellePosizionate.Add(1);

                        if (oDocumento.PercSconto > 0)
                        {
                            if (!lblCellePosizionate.Contains(4)) lblCellePosizionate.Add(4);
                            if (!lblCellePosizionate.Contains(5)) lblCellePosizionate.Add(5);
                        }
                    }
                    if (codicecampo == "TOT_NETTO_SCONTATO")
                    {

                        if (!lblCellePosizionate.Contains(1)) lblCellePosizionate.Add(1);

                        if (oDocumento.PercSconto > 0)
                        {
                            if (!lblCellePosizionate.Contains(4)) lblCellePosizionate.Add(4);
                            if (!lblCellePosizionate.Contains(5)) lblCellePosizionate.Add(5);
                            if (!lblCellePosizionate.Contains(6)) lblCellePosizionate.Add(6);
                        }
                    }
                    if (codicecampo == "SCONTI")
                    {

                        // SCONTI reserves slot 1 only when the row Imponibile sum is greater than
                        // the per-rate taxable sum. It reserves slots 4 to 6 only for a document
                        // percentage.
                        if (totaleimponibiledadocumentoconsconto > totaleimponibilescontatoperaliquota || oDocumento.PercSconto > 0)
                        {

                            if (totaleimponibiledadocumentoconsconto > totaleimponibilescontatoperaliquota)
                                if (!lblCellePosizionate.Contains(1)) lblCellePosizionate.Add(1);

                            if (oDocumento.PercSconto > 0)
                            {
                                if (!lblCellePosizionate.Contains(4)) lblCellePosizionate.Add(4);
                                if (!lblCellePosizionate.Contains(5)) lblCellePosizionate.Add(5);
                                if (!lblCellePosizionate.Contains(6)) lblCellePosizionate.Add(6);
                            }
                        }
                    }

                    else if (codicecampo == "TOT_LORDO")
                    {

                        if (!lblCellePosizionate.Contains(1)) lblCellePosizionate.Add(1);

                        if (oDocumento.PercSconto > 0)
                        {
                            if (!lblCellePosizionate.Contains(4)) lblCellePosizionate.Add(4);
                            if (!lblCellePosizionate.Contains(5)) lblCellePosizionate.Add(5);
                            if (!lblCellePosizionate.Contains(6)) lblCellePosizionate.Add(6);
                        }
                    }
                    else if (codicecampo == "TOT_LORDO_SCONTATO")
                    {

                        if (!lblCellePosizionate.Contains(1)) lblCellePosizionate.Add(1);
                        if (oDocumento.PercSconto > 0)
                        {
                            if (!lblCellePosizionate.Contains(4)) lblCellePosizionate.Add(4);
                            if (!lblCellePosizionate.Contains(5)) lblCellePosizionate.Add(5);
                            if (!lblCellePosizionate.Contains(6)) lblCellePosizionate.Add(6);
                        }
                    }
                }
                #endregion
                //Popolazione valori
                int j = 0;
                // The second pass builds each column's cell. Values are stored by slot, and the
                // sorted shared slot list is walked; a slot with no value becomes "\r\n". Every
                // column that builds this list therefore prints one line per slot. Example: with
                // slots {1,4,5,6}, a column holding only slot 1 prints its value and then three
                // blank lines.
                foreach (System.Collections.DictionaryEntry oCelle in oConfigBodyColumns.Items)
                {
                    clsItemConfigCell oCellaStampa = (clsItemConfigCell)oCelle.Value;

                    // Columns whose code matches no case keep this single EmptyChar line.
                    string[] lbl = new string[] { EmptyChar };
                    Dictionary<int, string> ValoriRighechiusura = new Dictionary<int, string>();
                    List<string> lblToStampareTot = new List<string>();
                    string codicecampo = oCellaStampa.CodiceCampo;
                    switch (codicecampo)
                    {
                        case "DESCRIZIONE":
                        case "DESCRIZIONE_ESTESA":
                            ValoriRighechiusura.Add(1, "Totali");
                            lblCellePosizionate.Sort();
                            foreach (int i in lblCellePosizionate)
                                lblToStampareTot.Add((!ValoriRighechiusura.ContainsKey(i) ? "\r\n" : ValoriRighechiusura[i]));
                            break;
                        case "TOT_NETTO":
                            // Slot 1 is the net total before row discounts, summed from
                            // TotaleImponibilePerAliquotaSenzaScontiRiga.
                            ValoriRighechiusura.Add(1, totaleimponibilescontatoperaliquotasensoscontiderighe.ToString(FormatCurrencty));
                            if (oDocumento.PercSconto > 0)
                            {
                                ValoriRighechiusura.Add(4, GetTranslatePrintDocument("sconto") + " " + oDocumento.PercSconto.ToString() + "%");
                                // Slot 5 is the discounted per-rate taxable minus the plain
                                // per-rate taxable, so a discount prints as a negative number.
                                // Example: plain 100 and discounted 90 give -10.
                                ValoriRighechiusura.Add(5, (totaleimponibilescontatoperaliquotaconscontiderighe - totaleimponibilescontatoperaliquota).ToString(FormatCurrencty));
                                ValoriRighechiusura.Add(6, totaleimponibilescontatoperaliquotaconscontiderighe.ToString(FormatCurrencty));
                            }

                            lblCellePosizionate.Sort();
                            foreach (int i in lblCellePosizionate)
                                lblToStampareTot.Add((!ValoriRighechiusura.ContainsKey(i) ? "\r\n" : ValoriRighechiusura[i]));
                            lbl = lblToStampareTot.ToArray();
                            break;
                        case "TOT_NETTO_SCONTATO":
                            // TOT_NETTO_SCONTATO puts the plain per-rate taxable sum in slot 1,
                            // then the same discount lines as TOT_NETTO.
                            ValoriRighechiusura.Add(1, totaleimponibilescontatoperaliquota.ToString(FormatCurrencty));
                            if (oDocumento.PercSconto > 0)
                            {
                                ValoriRighechiusura.Add(4, GetTranslatePrintDocument("sconto") + " " + oDocumento.PercSconto.ToString() + "%");
                                ValoriRighechiusura.Add(5, (totaleimponibilescontatoperaliquotaconscontiderighe - totaleimponibilescontatoperaliquota).ToString(FormatCurrencty));
                                ValoriRighechiusura.Add(6, totaleimponibilescontatoperaliquotaconscontiderighe.ToString(FormatCurrencty));
                            }

                            lblCellePosizionate.Sort();
                            foreach (int i in lblCellePosizionate)
                                lblToStampareTot.Add((!ValoriRighechiusura.ContainsKey(i) ? "\r\n" : ValoriRighechiusura[i]));
                            lbl = lblToStampareTot.ToArray();
                            break;
                        case "SCONTI":
                            // SCONTI fills its cell only under the same condition used when its
                            // slots were reserved. Otherwise lbl keeps its single EmptyChar.
                            if (totaleimponibiledadocumentoconsconto > totaleimponibilescontatoperaliquota || oDocumento.PercSconto > 0)
                            {
                                if (totaleimponibiledadocumentoconsconto != totaleimponibilescontatoperaliquota)
                                    ValoriRighechiusura.Add(1, (totaleimponibilescontatoperaliquota - totaleimponibiledadocumentoconsconto).ToString(FormatCurrencty));
                                if (oDocumento.PercSconto > 0)
                                {
                                    ValoriRighechiusura.Add(4, GetTranslatePrintDocument("sconto") + " " + oDocumento.PercSconto.ToString() + "%");
                                    ValoriRighechiusura.Add(5, (totaleimponibilescontatoperaliquotaconscontiderighe - totaleimponibilescontatoperaliquota).ToString(FormatCurrencty));
                                    ValoriRighechiusura.Add(6, totaleimponibilescontatoperaliquotaconscontiderighe.ToString(FormatCurrencty));
                                }

                                lblCellePosizionate.Sort();
                                foreach (int i in lblCellePosizionate)
                                    lblToStampareTot.Add((!ValoriRighechiusura.ContainsKey(i) ? "\r\n" : ValoriRighechiusura[i]));
                                lbl = lblToStampareTot.ToArray();
                            }
                            break;
                        case "TOT_LORDO":
                            // Slot 1 is the sum of row Importo, not oDocumento.Importo. The
                            // discount lines use document amounts: slot 5 is ImportoScontato minus
                            // Importo (100 and 90 give -10), and slot 6 is ImportoScontato.
                            ValoriRighechiusura.Add(1, TotaleDocumentoDaRighe.ToString(FormatCurrencty));
                            if (oDocumento.PercSconto > 0)
                            {
                                ValoriRighechiusura.Add(4, GetTranslatePrintDocument("sconto") + " " + oDocumento.PercSconto.ToString() + "%");
                                ValoriRighechiusura.Add(5, (TotaleDocumentoScontato - TotaleDocumento).ToString(FormatCurrencty));
                                ValoriRighechiusura.Add(6, TotaleDocumentoScontato.ToString(FormatCurrencty));
                            }

                            lblCellePosizionate.Sort();
                            foreach (int i in lblCellePosizionate)
                                lblToStampareTot.Add((!ValoriRighechiusura.ContainsKey(i) ? "\r\n" : ValoriRighechiusura[i]));
                            lbl = lblToStampareTot.ToArray();
                            break;
                        case "TOT_LORDO_SCONTATO":
                            // Same as TOT_LORDO except that slot 1 uses oDocumento.Importo instead
                            // of the row sum.
                            ValoriRighechiusura.Add(1, TotaleDocumento.ToString(FormatCurrencty));
                            if (oDocumento.PercSconto > 0)
                            {
                                ValoriRighechiusura.Add(4, GetTranslatePrintDocument("sconto") + " " + oDocumento.PercSconto.ToString() + "%");
                                ValoriRighechiusura.Add(5, (TotaleDocumentoScontato - TotaleDocumento).ToString(FormatCurrencty));
                                ValoriRighechiusura.Add(6, TotaleDocumentoScontato.ToString(FormatCurrencty));
                            }

                            lblCellePosizionate.Sort();
                            foreach (int i in lblCellePosizionate)
                                lblToStampareTot.Add((!ValoriRighechiusura.ContainsKey(i) ? "\r\n" : ValoriRighechiusura[i]));
                            lbl = lblToStampareTot.ToArray();
                            break;
                    }


                    #region STAMPA TOTALI
                    // Each line of lbl becomes its own Paragraph with the column's configured
                    // alignment, stacked inside one cell.
                    oCell = GetDeafultCell(false);
                    foreach (string s in lbl)
                    {
                        Paragraph p = new Paragraph(s, cellfont);
                        p.Alignment = oCellaStampa.PdfAling;
                        p.Trim();
                        oCell.AddElement(p);
                    }
                    // Every cell gets a top and a left border. The first column's left border has
                    // width 1, and the last column also gets a right border of width 1. With a
                    // single column only the first branch runs.
                    if (j == 0)
                    {
                        oCell.Border = iTextSharp.text.Rectangle.LEFT_BORDER | iTextSharp.text.Rectangle.TOP_BORDER;
                        oCell.BorderWidthLeft = 1;
                    }
                    else if (j < oConfigBodyColumns.Items.Count - 1)
                    {
                        oCell.Border = iTextSharp.text.Rectangle.LEFT_BORDER | iTextSharp.text.Rectangle.TOP_BORDER;
                    }
                    else if (j == oConfigBodyColumns.Items.Count - 1)
                    {
                        oCell.Border = iTextSharp.text.Rectangle.LEFT_BORDER | iTextSharp.text.Rectangle.RIGHT_BORDER | iTextSharp.text.Rectangle.TOP_BORDER;
                        oCell.BorderWidthRight = 1;
                    }
                    oTabTotali.AddCell(oCell);
                    j++;
                    #endregion
                }
            }
            // This is null when the triggering condition at the start was false.
            return oTabTotali;
        }
        #endregion
        /// <summary>
        /// Builds the receipt footer: a thin separator row, a "Totale" row with oDocumento.Importo,
        /// and a discount row with the signed difference. It returns null when there is no document
        /// percentage and ImportoScontato equals Importo.
        /// </summary>
        PdfPTable GetFooterScontoDoc_Scontrino()
        {
            decimal TotaleDocumento = 0;
            foreach (ClassiArticoli.clsRigaDocumento oRiga in oDocumento.Righe)
            {
                TotaleDocumento = TotaleDocumento + oRiga.Importo;
            }
            decimal TotaleDocumento2 = oDocumento.Importo;
            decimal TotaleDocumentoScontato = oDocumento.ImportoScontato;
            PdfPTable oTabTotali = null;

            // The footer appears for a document percentage discount or for any difference between
            // the discounted and undiscounted document amounts.
            if (oDocumento.PercSconto > 0 || TotaleDocumentoScontato != TotaleDocumento2)
            {
                #region Calcolo larghezza colonne tabella ausiliaria Totali
                // The column layout comes from GetDefaultTableScontrino, not from the body column
                // configuration.
                oTabTotali = GetDefaultTableScontrino();
                #endregion
                PdfPCell oCell = null;

                iTextSharp.text.Font cellfont = oPdfDoc.GetFont(FontStyle.Regular, 8);
                // The 1pt font keeps the separator row close to zero height, so it mostly just
                // draws its border.
                iTextSharp.text.Font emptyfont = oPdfDoc.GetFont(FontStyle.Regular, 1);

                //Vuoto

                oCell = GetDeafultCell(false, EmptyChar, emptyfont, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleCenter));
                // With Colspan 3 and only a top border, this row draws one rule across the full
                // receipt width.
                oCell.Border = iTextSharp.text.Rectangle.TOP_BORDER;
                oCell.Colspan = 3;
                oTabTotali.AddCell(oCell);

                //TOTALE
                oCell = GetDeafultCell(false, GetTranslatePrintDocument("Totale"), cellfont, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleRight));
                // The label spans two columns and the amount takes the third, matching the
                // three-cell body rows.
                oCell.Border = iTextSharp.text.Rectangle.TOP_BORDER | iTextSharp.text.Rectangle.LEFT_BORDER | iTextSharp.text.Rectangle.RIGHT_BORDER;
                oCell.Colspan = 2;
                oTabTotali.AddCell(oCell);
                oCell = GetDeafultCell(false, TotaleDocumento2.ToString(FormatCurrencty), cellfont, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleRight));
                oCell.Border = iTextSharp.text.Rectangle.TOP_BORDER | iTextSharp.text.Rectangle.LEFT_BORDER | iTextSharp.text.Rectangle.RIGHT_BORDER;
                oTabTotali.AddCell(oCell);

                // With a percentage, the label includes it, e.g. "Sconto 10%"; otherwise the label
                // is just the translated "Sconto". In both cases the amount is ImportoScontato
                // minus Importo, so Importo 100 and ImportoScontato 90 print -10.
                if (oDocumento.PercSconto > 0)
                {
                    oCell = GetDeafultCell(false, GetTranslatePrintDocument("Sconto") + " " + oDocumento.PercSconto.ToString() + "%", cellfont, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleRight));
                    oCell.Border = iTextSharp.text.Rectangle.BOTTOM_BORDER | iTextSharp.text.Rectangle.LEFT_BORDER | iTextSharp.text.Rectangle.RIGHT_BORDER;
                    oCell.Colspan = 2;
                    oTabTotali.AddCell(oCell);
                    oCell = GetDeafultCell(true, (TotaleDocumentoScontato - TotaleDocumento2).ToString(FormatCurrencty), cellfont, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleRight));
                    oCell.Border = iTextSharp.text.Rectangle.BOTTOM_BORDER | iTextSharp.text.Rectangle.LEFT_BORDER | iTextSharp.text.Rectangle.RIGHT_BORDER;
                    oTabTotali.AddCell(oCell);
                }
                else
                {
                    oCell = GetDeafultCell(true, GetTranslatePrintDocument("Sconto"), cellfont, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleRight));
                    oCell.Border = iTextSharp.text.Rectangle.BOTTOM_BORDER | iTextSharp.text.Rectangle.LEFT_BORDER | iTextSharp.text.Rectangle.RIGHT_BORDER;
                    oCell.Colspan = 2;
                    oTabTotali.AddCell(oCell);
                    oCell = GetDeafultCell(true, (TotaleDocumentoScontato - TotaleDocumento2).ToString(FormatCurrencty), cellfont, clsItemConfigCell.GetPdfAlign(ContentAlignment.MiddleRight));
                    oCell.Border = iTextSharp.text.Rectangle.BOTTOM_BORDER | iTextSharp.text.Rectangle.LEFT_BORDER | iTextSharp.text.Rectangle.RIGHT_BORDER;
                    oTabTotali.AddCell(oCell);
                }
            }
            return oTabTotali;
        }
    }
}
