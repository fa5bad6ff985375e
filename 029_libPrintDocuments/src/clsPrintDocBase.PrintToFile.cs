/*
 * Renders the document in oDocumento to an A4 PDF with iTextSharp, placing every table at absolute
 * coordinates on the page's direct content. PrintToFile lays the document out twice. Each time it
 * splits a growing body table into per-page row slices by measured height and pads each page with
 * blank rows. Pages before the last get reduced footers and the closing page gets full ones, for
 * one copy or two labelled copies. The print-area helpers read page size and margins from oPdfDoc,
 * so they work only after PrintToFile has created and sized it. GetHeaderAnagrafica builds the
 * sender and recipient header from oDocumento plus an image read from the database.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using System.IO;
using Priradex.Data;

using ClassiArticolo;

using iTextSharp;
using iTextSharp.text;
using iTextSharp.text.pdf;

using Font = iTextSharp.text.Font;

namespace libPrintDocuments
{
	/// <summary>
	/// Descrizione di riepilogo per clsPrintDocBase.
	/// </summary>
	
	/// <summary>
	/// Class che si appoggia alle classClassipecifiche dei Documneti per la Stampa del Doc;
	/// Le classi che rappresentano il Documento sono in libClassi/ClassiArticoli.cs
	/// 
	/// </summary>
	
	/// <summary>
	/// Versione PDF
	/// </summary>
	public partial class clsPrintDocBase
	{
		/// <summary>
		/// Builds the PDF in two full passes and overwrites FilePdf each time. The first pass only
		/// counts pages into nTotalPage, so the second can print "page n of total" footers. Errors
		/// are caught and discarded, so the caller gets no exception; the partial file is removed.
		/// </summary>
		public void PrintToFile(string FilePdf, string cDescCopia1, string cDescCopia2, bool Silent)
		{
			// DescCopia holds the label of the copy being printed; it starts as the first label
			// and the copy loop below overwrites it, while DescCopia1 and DescCopia2 keep both
			// labels.
			DescCopia = cDescCopia1;
			DescCopia1 = cDescCopia1;
			DescCopia2 = cDescCopia2;
			
			// A fresh dictionary on each call, so entries from an earlier print do not carry over.
			listLegendaIVA = new Dictionary<string, string>();
			
			frmPrintWait oWait=null;
			
			// With Silent true no wait form is created, and every later progress call is skipped
			// by the oWait null checks.
			if(!Silent)
			{
				oWait=new frmPrintWait();
			}
			
			if(oWait!=null)
			{
				oWait.UpdatePgBar(0, 0, 100);
				oWait.Show();
			}
			
			try
			{
				int nTotalRows=0;
				if(oWait!=null)
				{
					// Progress maximum is rows times 2 passes times copies: the factor is 2 when
					// DescCopia is blank, 4 otherwise. Example: 10 rows and two copies give 40.
					// Each copy also adds one step before its rows.
					oWait.UpdatePgBar(nTotalRows, 0, (oDocumento.Righe.Count * (DescCopia.Trim() == "" ? 2 : 4)));
				}
				
				long nTotalPage=0;
				bool CalculateTotalPage=true;
				
				// Both passes build the same layout; j=0 is the counting pass and j=1 the final
				// one.
				for(int j=0; j<=1; j++)
				{					
					CalculateTotalPage=(j==0);
					
					// Pass one sets nTotalPage only when a page closes because the next row does
					// not fit, never for the closing page, so adding one gives the page total.
					// Example: rows that break once leave 1 after pass one, and pass two prints 2.
					// Because nPageNumber restarts for each copy, this is a per-copy count.
					if(!CalculateTotalPage)
						nTotalPage++;

					// The file is deleted before each pass, so the second pass's output replaces
					// the counting pass's file.
					if(File.Exists(FilePdf))
						File.Delete(FilePdf);
					
					float MarginLeft=20f;
					float MarginBottom=10f;
					float MarginTop=20f;
					float MarginRight=10f;
					
					oPdfDoc=new clsPdfDocument(FilePdf);
					oPdfDoc.DocPdf.SetPageSize(PageSize.A4);
					// iTextSharp's SetMargins takes left, right, top, bottom, so this call sets
					// left 20, right 20, top 10, bottom 10. GetWidthPrintArea and
					// GetHeightPrintArea read those values: on A4 (595×842 points) the print area
					// is 555 wide and 822 high.
					oPdfDoc.DocPdf.SetMargins(MarginLeft, MarginTop, MarginBottom, MarginRight);

					oPdfDoc.DocPdf.Open();

					// One copy when DescCopia is blank, two otherwise. The bound is re-read from
					// DescCopia before each copy and the body overwrites DescCopia, so the value
					// one pass leaves behind is the one the next pass starts from.
					for(int i=1; i <= (DescCopia.Trim() == "" ? 1 : 2); i++ )
					{
						if(i==1)
							DescCopia=DescCopia1;
						else 
							DescCopia=DescCopia2;
						
						// Page numbering restarts for each copy.
						nPageNumber=0;
						
						// These tables are built once per copy. tabBody gains one row per document
						// row and is written in slices, one slice per page.
						PdfPTable tabHeaderAnagrafica=GetHeaderAnagrafica();
						PdfPTable tabHeaderIntestDoc=GetHeaderDocumento();
						PdfPTable tabHeaderIntegrativo=GetHeaderBodyIntegrativo();
						PdfPTable tabHeaderColumn=GetHeaderBody();
						PdfPTable tabBody=GetTabBody();
						PdfPTable tabFooterScontoTot=null;
						// Footers are first built in their closing-page form (argument true), only
						// to size the body height available on every page.
						PdfPTable tabFooter=GetFooterBody(true);
						PdfPTable tabFooterAliquoteIVA=null;
						PdfPTable tabFooterTrasporto=null;
						PdfPTable tabFooterPagamenti=null;
						PdfPTable tabFooterNote=null;
						
						// During pass one nTotalPage is still 0 here.
						PdfPTable tabFooterPagina=GetFooterPage(false, nTotalPage); 
						
						// The VAT/payment-terms and payments footers apply only to type ids 2, 10,
						// 12 and 18; transport applies only to 14, 22, 26 and 32.
						bool ViewIvaCondPag=(((oDocumento.TipoDocumento.IdTipoDocumento == 2) || (oDocumento.TipoDocumento.IdTipoDocumento == 18) || (oDocumento.TipoDocumento.IdTipoDocumento == 10) || (oDocumento.TipoDocumento.IdTipoDocumento == 12)));
						bool ViewTrasporto=((oDocumento.TipoDocumento.IdTipoDocumento == 22) || (oDocumento.TipoDocumento.IdTipoDocumento == 14) || (oDocumento.TipoDocumento.IdTipoDocumento == 26) || (oDocumento.TipoDocumento.IdTipoDocumento == 32));
						bool ViewPagamenti=(((oDocumento.TipoDocumento.IdTipoDocumento == 2) || (oDocumento.TipoDocumento.IdTipoDocumento == 10) || (oDocumento.TipoDocumento.IdTipoDocumento == 18) || (oDocumento.TipoDocumento.IdTipoDocumento == 12)));

						// HideCurrencyValues drops the VAT and payments footers and leaves
						// tabFooterScontoTot null, so no discount table is sized or drawn.
						if(this.HideCurrencyValues)
						{
							ViewIvaCondPag=false;
							ViewPagamenti=false;
						}
						else
						{
							tabFooterScontoTot=GetFooterScontoDoc();
						}
						
						if(ViewIvaCondPag)
							tabFooterAliquoteIVA=GetFooterIVACondPag(true);

						if(ViewTrasporto)						
							tabFooterTrasporto=GetFooterTrasporto(true);
						
						if(ViewPagamenti)
							tabFooterPagamenti=GetFooterPagamenti(true);
						
						// A notes footer is added when a note exists or the card list has at least
						// one entry.
						if(((oDocumento.Note != null) || ((oDocumento.Cards != null) &&
						                                 (oDocumento.Cards.List != null) &&
						                                 (oDocumento.Cards.List.Count > 0))))
							tabFooterNote=GetFooterNote(true);
						
						// One progress step per copy, before its rows.
						nTotalRows++;
						
						if(oWait!=null)
						{
							oWait.UpdatePgBar(nTotalRows);
						}
						
						// cPrintAreaHeight also serves as the y of the top of the first header
						// table; all tables are placed downward from it, since PDF y grows upward.
						float cPrintAreaHeight=GetHeightPrintArea();
						float cHeaderHeight=tabHeaderAnagrafica.TotalHeight + tabHeaderIntestDoc.TotalHeight + tabHeaderColumn.TotalHeight + (tabHeaderIntegrativo!=null ? tabHeaderIntegrativo.TotalHeight : 0);						
						
						float cFooterHeight=(tabFooter!=null ? tabFooter.TotalHeight : 0);
						
						if(tabFooterScontoTot!=null) 
							cFooterHeight+=tabFooterScontoTot.TotalHeight;
						
						if(tabFooterAliquoteIVA!=null) 
							cFooterHeight+=tabFooterAliquoteIVA.TotalHeight;
						
						if(tabFooterTrasporto!=null) 
							cFooterHeight+=tabFooterTrasporto.TotalHeight;
						
						if(tabFooterPagamenti!=null) 
							cFooterHeight+=tabFooterPagamenti.TotalHeight;
						
						if(tabFooterNote!=null) 
							cFooterHeight+=tabFooterNote.TotalHeight;
						
						if(tabFooterPagina!=null) 
							cFooterHeight+=tabFooterPagina.TotalHeight;
						
						cFooterHeight+=MarginBottom;
						
						// Body height available per page: the print area less all headers, the
						// full closing-page footers, the bottom margin and a 5-point gap. Example:
						// 822 - 200 header - 150 footers with margin - 5 = 467.
						float cTotalPrintableHeight=cPrintAreaHeight - cHeaderHeight - cFooterHeight-5;
						
						int nBeginRow=0;
						int nEndRow=0;
						
						float cCurrentPrintedHeight=0;
						
						// Footers rebuilt in their intermediate-page form (false); these are the
						// ones drawn on pages before the last.
						tabFooter=GetFooterBody(false);
						
						float cInitFooterHeight=(tabFooter!=null ? tabFooter.TotalHeight : 0);
						
						if(tabFooterScontoTot!=null)
							cInitFooterHeight+=tabFooterScontoTot.TotalHeight;
						
						if(ViewIvaCondPag)
						{
							tabFooterAliquoteIVA=GetFooterIVACondPag(false);
							cInitFooterHeight+=tabFooterAliquoteIVA.TotalHeight;
						}
						
						if(ViewTrasporto)
						{
							tabFooterTrasporto=GetFooterTrasporto(false);
							cInitFooterHeight+=tabFooterTrasporto.TotalHeight;
						}
						
						if(ViewPagamenti)
						{
							tabFooterPagamenti=GetFooterPagamenti(false);
							cInitFooterHeight+=tabFooterPagamenti.TotalHeight;
						}
						
						if(((oDocumento.Note != null) || 
						    ((oDocumento.Cards != null) &&
						     (oDocumento.Cards.List != null) &&
						     (oDocumento.Cards.List.Count > 0))))
						{
							tabFooterNote=GetFooterNote(false);
							cInitFooterHeight+=tabFooterNote.TotalHeight;
						}
						
						if(tabFooterPagina!=null)
							cInitFooterHeight+=tabFooterPagina.TotalHeight;
						
						cInitFooterHeight+=MarginBottom;
						
						// cSpazioBianco is how much taller the closing footers are than the
						// intermediate ones; intermediate pages let the blank filler extend by
						// that much. Example: 150 against 110 gives 40.
						float cSpazioBianco=cFooterHeight-cInitFooterHeight;
						
						foreach ( ClassiArticolo.ClassiArticoli.clsRigaDocumento oCurrentRowDocument in oDocumento.Righe )
						{
							nTotalRows++;
							if(oWait!=null)
							{
								oWait.UpdatePgBar(nTotalRows);
							}
							
							float nCurrentRowHeight=0;
							
							// Each row is appended to tabBody first and its height read from the
							// table's last row, because a row's height is known only once it is
							// laid out at the table's width.
							AddRowBody(tabBody, oCurrentRowDocument);
							nCurrentRowHeight=tabBody.GetRowHeight(tabBody.Rows.Count - 1);
							
							// Overflow: the row at index nEndRow does not fit, so the page closes
							// with rows nBeginRow up to nEndRow, excluding it (WriteSelectedRows'
							// end index is exclusive), and that row moves to the next page.
							if(((cCurrentPrintedHeight + (nCurrentRowHeight))) > (cTotalPrintableHeight))
							{
								
								nPageNumber++;
								
								if(CalculateTotalPage)
								{
									// Only the counting pass records the page count.
									nTotalPage=nPageNumber;
								}
								
								tabHeaderAnagrafica.WriteSelectedRows(0, -1, MarginLeft, cPrintAreaHeight, oPdfDoc.Writer.DirectContent);
								tabHeaderIntestDoc.WriteSelectedRows(0, -1, MarginLeft, (cPrintAreaHeight - tabHeaderAnagrafica.TotalHeight), oPdfDoc.Writer.DirectContent);
								if(tabHeaderIntegrativo!=null)
								{
									tabHeaderIntegrativo.WriteSelectedRows(0, -1, MarginLeft, (cPrintAreaHeight - tabHeaderAnagrafica.TotalHeight) - tabHeaderIntestDoc.TotalHeight-5, oPdfDoc.Writer.DirectContent);
								}
								
								tabHeaderColumn.WriteSelectedRows(0, -1, MarginLeft,  (cPrintAreaHeight - tabHeaderAnagrafica.TotalHeight) - tabHeaderIntestDoc.TotalHeight - (tabHeaderIntegrativo!=null ? tabHeaderIntegrativo.TotalHeight : 0) - 5, oPdfDoc.Writer.DirectContent);
								tabBody.WriteSelectedRows(nBeginRow, nEndRow, MarginLeft,  cPrintAreaHeight - cHeaderHeight - 5, oPdfDoc.Writer.DirectContent);
								
								float nPrintedHeight=cCurrentPrintedHeight;
								// Intermediate pages skip the discount table and use smaller
								// footers, so filler may reach the printable height plus
								// cSpazioBianco plus the discount table's height.
								float nMaxHeight=cTotalPrintableHeight + cSpazioBianco + (tabFooterScontoTot!=null ? tabFooterScontoTot.TotalHeight : 0);
								
								// Filler rows are blank body rows (AddRowBody with null) added
								// while they fit under nMaxHeight; the last one added, which
								// failed the test, is not written. Example: printed 600, max 640,
								// row 15: rows are added at 615 and 630, 645 stops, so two rows
								// are written and nPrintedHeight ends at 630.
								PdfPTable tabRiempimento=GetTabBody();
								AddRowBody(tabRiempimento, null);
								nCurrentRowHeight=tabRiempimento.GetRowHeight(tabRiempimento.Rows.Count - 1);
								
								while(((nPrintedHeight + (nCurrentRowHeight))) < (nMaxHeight))
								{
									nPrintedHeight+=nCurrentRowHeight;
									AddRowBody(tabRiempimento, null);
									nCurrentRowHeight=tabRiempimento.GetRowHeight(tabRiempimento.Rows.Count - 1);
								}
								
								tabRiempimento.WriteSelectedRows(0, tabRiempimento.Rows.Count - 1, MarginLeft,  cPrintAreaHeight - cHeaderHeight - cCurrentPrintedHeight - 5, oPdfDoc.Writer.DirectContent);
								
								
								// Footers stack downward starting just below the filler; each
								// table's height is subtracted after it is drawn.
								float nHeightTable=(cPrintAreaHeight - cHeaderHeight - nPrintedHeight-5);
								
								if(tabFooter!=null)
								{
									tabFooter.WriteSelectedRows(0, -1, MarginLeft, nHeightTable, oPdfDoc.Writer.DirectContent);
								}
								
								nHeightTable-=(tabFooter!=null ? tabFooter.TotalHeight : 0);
								
								if(ViewIvaCondPag && tabFooterAliquoteIVA!=null)
								{
									tabFooterAliquoteIVA.WriteSelectedRows(0, -1, MarginLeft, nHeightTable, oPdfDoc.Writer.DirectContent);
									nHeightTable-= tabFooterAliquoteIVA.TotalHeight;
								}
								
								if(ViewPagamenti && tabFooterPagamenti!=null)
								{
									tabFooterPagamenti.WriteSelectedRows(0, -1, MarginLeft, nHeightTable, oPdfDoc.Writer.DirectContent);
									nHeightTable-= tabFooterPagamenti.TotalHeight;
								}
								
								if(ViewTrasporto && tabFooterTrasporto!=null)
								{
									tabFooterTrasporto.WriteSelectedRows(0, -1, MarginLeft, nHeightTable, oPdfDoc.Writer.DirectContent);
									nHeightTable-= tabFooterTrasporto.TotalHeight;
								}
								
								if(tabFooterNote!=null)
								{
									tabFooterNote.WriteSelectedRows(0, -1, MarginLeft, nHeightTable, oPdfDoc.Writer.DirectContent);
									nHeightTable-= tabFooterNote.TotalHeight;
								}
								
								if(tabFooterPagina!=null)
								{
									// The page footer is rebuilt before each draw with the current
									// nTotalPage instead of reusing the table built before the
									// loop.
									tabFooterPagina=GetFooterPage(false, nTotalPage);
									
									tabFooterPagina.WriteSelectedRows(0, -1, MarginLeft, nHeightTable, oPdfDoc.Writer.DirectContent);
								}
								
								//inserimento stamaptura doc cancellato
								if(oDocumento.StatoDocumento == ClassiArticolo.ClassiArticoli.clsDocumento.DefStatoDocumento.StatoDocumentiAnnullato){
									// A cancelled document gets "Annullato" overlaid on every
									// page, here and on the closing page.
									AddTextOver("Annullato", 100f, 45f, cHeaderHeight);
								}
								
								// The new page's body starts at the row that overflowed;
								// nCurrentRowHeight is re-read from the table's last row, which is
								// that row.
								cCurrentPrintedHeight=0;
								nBeginRow=nEndRow;
								nCurrentRowHeight=tabBody.GetRowHeight(tabBody.Rows.Count - 1);
								
								oPdfDoc.DocPdf.NewPage();
							}
							
							// The last document row closes the copy: it is counted in, then the
							// page is drawn with the closing-page footers. Because this check
							// follows the overflow branch, a last row that did not fit is drawn
							// alone at the top of a fresh page.
							if(nEndRow == (oDocumento.Righe.Count - 1))
							{
								nEndRow++;
								
								cCurrentPrintedHeight+=nCurrentRowHeight;
								
								nPageNumber++;
								
								tabHeaderAnagrafica.WriteSelectedRows(0, -1, MarginLeft, cPrintAreaHeight, oPdfDoc.Writer.DirectContent);
								tabHeaderIntestDoc.WriteSelectedRows(0, -1, MarginLeft, cPrintAreaHeight - tabHeaderAnagrafica.TotalHeight, oPdfDoc.Writer.DirectContent);
								if(tabHeaderIntegrativo!=null)
								{
									tabHeaderIntegrativo.WriteSelectedRows(0, -1, MarginLeft, cPrintAreaHeight - tabHeaderAnagrafica.TotalHeight - tabHeaderIntestDoc.TotalHeight - 5, oPdfDoc.Writer.DirectContent);
								}
								
								tabHeaderColumn.WriteSelectedRows(0, -1, MarginLeft,  cPrintAreaHeight - tabHeaderAnagrafica.TotalHeight - tabHeaderIntestDoc.TotalHeight - (tabHeaderIntegrativo!=null ? tabHeaderIntegrativo.TotalHeight : 0) - 5, oPdfDoc.Writer.DirectContent);
								tabBody.WriteSelectedRows(nBeginRow, nEndRow, MarginLeft,  cPrintAreaHeight - cHeaderHeight - 5, oPdfDoc.Writer.DirectContent);
								
								float nPrintedHeight=cCurrentPrintedHeight;
								// On the closing page the filler stops at cTotalPrintableHeight,
								// since the full footers need the rest.
								float nMaxHeight=cTotalPrintableHeight;
								
								PdfPTable tabRiempimento=GetTabBody();
								AddRowBody(tabRiempimento, null);
								nCurrentRowHeight=tabRiempimento.GetRowHeight(tabRiempimento.Rows.Count - 1);
								
								while(((nPrintedHeight + (nCurrentRowHeight))) < (nMaxHeight))
								{
									nPrintedHeight+=nCurrentRowHeight;
									AddRowBody(tabRiempimento, null);
									nCurrentRowHeight=tabRiempimento.GetRowHeight(tabRiempimento.Rows.Count - 1);
								}
								
								tabRiempimento.WriteSelectedRows(0, tabRiempimento.Rows.Count - 1, MarginLeft,  cPrintAreaHeight - cHeaderHeight -cCurrentPrintedHeight - 5, oPdfDoc.Writer.DirectContent);
								
								float nHeightTable=(cPrintAreaHeight - cHeaderHeight - nPrintedHeight - 5);
								
								// The discount table appears only on the closing page, above the
								// body footer.
								if(tabFooterScontoTot!=null){
									tabFooterScontoTot.WriteSelectedRows(0, -1, MarginLeft, nHeightTable, oPdfDoc.Writer.DirectContent);
									nHeightTable-=tabFooterScontoTot.TotalHeight;
								}
								
								// Each footer is rebuilt in its closing-page form, replacing the
								// intermediate one; the null checks on the old references decide
								// whether each footer is drawn at all.
								tabFooter=GetFooterBody(true);
								if(tabFooter!=null)
								{
									tabFooter.WriteSelectedRows(0, -1, MarginLeft, nHeightTable, oPdfDoc.Writer.DirectContent);
								}
								
								nHeightTable-=(tabFooter!=null ? tabFooter.TotalHeight : 0);
								
								if(ViewIvaCondPag && tabFooterAliquoteIVA!=null)
								{
									tabFooterAliquoteIVA=GetFooterIVACondPag(true);
									tabFooterAliquoteIVA.WriteSelectedRows(0, -1, MarginLeft, nHeightTable, oPdfDoc.Writer.DirectContent);
									nHeightTable-= tabFooterAliquoteIVA.TotalHeight;
								}
								
								if(ViewPagamenti && tabFooterPagamenti!=null)
								{
									tabFooterPagamenti=GetFooterPagamenti(true);
									tabFooterPagamenti.WriteSelectedRows(0, -1, MarginLeft, nHeightTable, oPdfDoc.Writer.DirectContent);
									nHeightTable-= tabFooterPagamenti.TotalHeight;
								}
								
								if(ViewTrasporto && tabFooterTrasporto!=null)
								{
									tabFooterTrasporto=GetFooterTrasporto(true);
									tabFooterTrasporto.WriteSelectedRows(0, -1, MarginLeft, nHeightTable, oPdfDoc.Writer.DirectContent);
									nHeightTable-= tabFooterTrasporto.TotalHeight;
								}
								
								if(tabFooterNote!=null)
								{
									tabFooterNote=GetFooterNote(true);
									tabFooterNote.WriteSelectedRows(0, -1, MarginLeft, nHeightTable, oPdfDoc.Writer.DirectContent);
									nHeightTable-= tabFooterNote.TotalHeight;
								}
								
								if(tabFooterPagina!=null)
								{
									tabFooterPagina=GetFooterPage(true, nTotalPage);
									tabFooterPagina.WriteSelectedRows(0, -1, MarginLeft, nHeightTable, oPdfDoc.Writer.DirectContent);
								}
								
								//Gestione trattino per documenti cancellati
								if(oDocumento.StatoDocumento== ClassiArticolo.ClassiArticoli.clsDocumento.DefStatoDocumento.StatoDocumentiAnnullato){
									AddTextOver("Annullato", 100f, 45f, cHeaderHeight);
								}
								
								// After the closing page, a fresh page opens when the body plus
								// the discount table plus one more row height exceeds the
								// printable height. Otherwise, with two copies, only the first
								// copy gets a page break, so the second starts on its own page.
								if(((cCurrentPrintedHeight + (tabFooterScontoTot!=null ? tabFooterScontoTot.TotalHeight : 0) + nCurrentRowHeight)) > (cTotalPrintableHeight))
								{
									cCurrentPrintedHeight=0;
									nBeginRow=nEndRow;
									
									oPdfDoc.DocPdf.NewPage();
								}
								else
								{
									if((DescCopia.Trim() == "" ? 1 : 2) > 1)
									{
										if(i < (DescCopia.Trim() == "" ? 1 : 2))
										{
											oPdfDoc.DocPdf.NewPage();
										}
									}
								}
							}
							else
							{
								// A row that fits just widens the slice pending for the current
								// page.
								cCurrentPrintedHeight+=nCurrentRowHeight;
								nEndRow++;
							}
						}
					}
					
					// Closing finishes this pass's file; the one written by the second pass is the
					// one kept.
					oPdfDoc.DocPdf.Close();
					oPdfDoc.DocPdf.Dispose();
				}
				
			}
			catch(Exception ex)
			{
				ex.ToString();
				RemovePartialPdf(FilePdf);
			}
			finally
			{
				// The wait form is closed and disposed whether or not building failed.
				if(oWait!=null)
				{
					oWait.Close();
					oWait.Dispose();
				}
			}
		}
		
		/// <summary>
		/// Width between the left and right margins; the header tables use it as their total width,
		/// so oPdfDoc must already exist and be sized.
		/// </summary>
		private float GetWidthPrintArea()
		{
			return oPdfDoc.DocPdf.PageSize.Width-oPdfDoc.DocPdf.LeftMargin-oPdfDoc.DocPdf.RightMargin;
		}

		/// <summary>
		/// Height between the top and bottom margins; PrintToFile uses it both for the body budget
		/// and as the top y for drawing.
		/// </summary>
		private float GetHeightPrintArea()
		{
			return oPdfDoc.DocPdf.PageSize.Height-oPdfDoc.DocPdf.TopMargin-oPdfDoc.DocPdf.BottomMargin;
		}

		/// <summary>
		/// Passes empty content, so the cell gets no paragraph and only the border choice matters.
		/// </summary>
		private PdfPCell GetDeafultCell(bool Borders)
		{
			return this.GetDeafultCell(Borders, "", null, 0);
		}

		/// <summary>
		/// Both GetDefaultCell overloads forward to GetDeafultCell; this one uses alignment 0,
		/// which iTextSharp treats as left.
		/// </summary>
		private PdfPCell GetDefaultCell(bool Borders, string cContent, Font oFont)
		{
			return GetDeafultCell(Borders, cContent, oFont, 0);
		}

		private PdfPCell GetDefaultCell(bool Borders, string cContent, Font oFont, int nAlign)
		{
			return GetDeafultCell(Borders, cContent, oFont, nAlign);
		}

		/// <summary>
		/// The cell gets a BOX border or none, left and middle alignment and 3 points of bottom
		/// padding. Blank or whitespace content leaves it empty; any other content becomes one
		/// paragraph in the given font and alignment.
		/// </summary>
		private PdfPCell GetDeafultCell(bool Borders, string cContent, Font oFont, int nAlign)
		{
			PdfPCell Cell=new PdfPCell();
			
			if(Borders)
				Cell.Border=PdfPCell.BOX;
			else
				Cell.Border=PdfPCell.NO_BORDER;
			
			Cell.HorizontalAlignment=PdfPCell.ALIGN_LEFT;
			Cell.VerticalAlignment=PdfPCell.ALIGN_MIDDLE;
			Cell.PaddingBottom=3f;
			
			if(cContent.Trim()!="")
			{
				Paragraph gp=new Paragraph(cContent, oFont);
				gp.Alignment=nAlign;
				gp.Trim();
				
				Cell.AddElement(gp);
				Cell.Normalize();
			}
			
			return Cell;
		}
		
		/// <summary>
		/// Two equal columns sized to the print width. Cells are added in pairs, so each pair forms
		/// one row: the left column holds sender (Mittente) data, the right holds recipient or
		/// goods-delivery data.
		/// </summary>
		private PdfPTable GetHeaderAnagrafica()
		{
			PdfPTable tabAnagrafica=new PdfPTable(new float[]{50, 50});
			tabAnagrafica.WidthPercentage=100;
			tabAnagrafica.TotalWidth=GetWidthPrintArea();
			
			tabAnagrafica.DefaultCell.BorderColor=new BaseColor(Color.Black);
			tabAnagrafica.DefaultCell.BorderWidth=1;
			
			PdfPCell Cell;
			
			Font Font=oPdfDoc.GetFont(FontStyle.Regular, 8);
			Font FontDef=oPdfDoc.GetFont(FontStyle.Regular, 10);
			Font FontBold=oPdfDoc.GetFont(FontStyle.Bold, 10);
			Font FontTitle=oPdfDoc.GetFont(FontStyle.Bold, 14);

			try
			{
				// The title row is added only when the document and its connection exist.
				// Exceptions from the query or image are swallowed below, and the header goes on
				// with the rows that follow.
				if((oDocumento != null) && (oDocumento.Connection != null))
				{
					string cDescrStatoInDocChiusi="";
					
					// For type ids 38 and 16 the title adds the progress-state description shared
					// by the rows. Rows without a state are ignored, and a second, different
					// description clears it and stops the scan. Example: "A", none, "A" gives "A";
					// "A", "B" gives blank.
					if(oDocumento.TipoDocumento.IdTipoDocumento==38 || oDocumento.TipoDocumento.IdTipoDocumento==16)
					{
						foreach ( ClassiArticolo.ClassiArticoli.clsRigaDocumento oCurrentRowDocument in oDocumento.Righe )
						{
							if(oCurrentRowDocument.StatoAvanzamento!=null)
							{
								if(cDescrStatoInDocChiusi.Trim()=="")
								{
									cDescrStatoInDocChiusi=oCurrentRowDocument.StatoAvanzamento.Descr;
								}
								else if(cDescrStatoInDocChiusi!=oCurrentRowDocument.StatoAvanzamento.Descr)
								{
									cDescrStatoInDocChiusi="";
									break;
								}
							}
						}
					}
					
					
					// The image is looked up by document type; when no row matches, the first
					// recordset is closed and the row with IDTIP_DOC 0 is used instead.
					IRecordSet rslt_ImmagineTipoDoc = (IRecordSet)oDocumento.Connection.ExecuteQuery("SELECT IMMAGINE FROM IMMAGINI_TIPO_DOCUMENTO WHERE IDTIP_DOC = :pIDTIP_DOC", new clsParameters(":pIDTIP_DOC", oDocumento.TipoDocumento.IdTipoDocumento));
					
					if(rslt_ImmagineTipoDoc.EOF)
					{
						rslt_ImmagineTipoDoc.Close();
						rslt_ImmagineTipoDoc = (IRecordSet)oDocumento.Connection.ExecuteQuery("SELECT IMMAGINE FROM IMMAGINI_TIPO_DOCUMENTO WHERE IDTIP_DOC = 0");
					}
					
					// With no image, or a null one, an EmptyChar cell holds the left column so the
					// title still lands on the right.
					if(!(rslt_ImmagineTipoDoc.EOF) && !(rslt_ImmagineTipoDoc.Fields("immagine").IsNull))
					{
						iTextSharp.text.Image Image=iTextSharp.text.Image.GetInstance((byte[]) rslt_ImmagineTipoDoc.Fields("immagine").Value);
						// ScaleToFit keeps the aspect ratio within an 80×80-point box.
						Image.ScaleToFit(80, 80);
						
						Cell=GetDeafultCell(false);
						Cell.AddElement(Image);
						tabAnagrafica.AddCell(Cell);
						
						Cell=GetDeafultCell(false);
						Cell.AddElement(new Paragraph(oDocumento.TipoDocumento.Descr + (cDescrStatoInDocChiusi.Trim()=="" ? "" : "\r\n"+ cDescrStatoInDocChiusi), FontTitle));
						tabAnagrafica.AddCell(Cell);
					}
					else
					{
						Cell=GetDeafultCell(false);
						Cell.AddElement(new Paragraph(EmptyChar, FontTitle));
						tabAnagrafica.AddCell(Cell);
						
						Cell=GetDeafultCell(false);
						Cell.AddElement(new Paragraph(oDocumento.TipoDocumento.Descr + (cDescrStatoInDocChiusi.Trim()=="" ? "" : "\r\n"+ cDescrStatoInDocChiusi), FontTitle));
						tabAnagrafica.AddCell(Cell);
					}
					
					rslt_ImmagineTipoDoc.Close();
				}
			}
			catch{}
			
			// An empty left cell pairs with the "Destinatario" label on the right; each row below
			// then pairs sender on the left with recipient on the right.
			Cell=GetDeafultCell(false);
			Cell.AddElement(new Paragraph(EmptyChar, FontBold));
			tabAnagrafica.AddCell(Cell);
			
			Cell=GetDeafultCell(false);
			Cell.AddElement(new Paragraph(GetTranslatePrintDocument("Destinatario") + ":", Font));
			tabAnagrafica.AddCell(Cell);
			
			Cell=GetDeafultCell(false);
			Cell.AddElement(new Paragraph(oDocumento.Mittente.Descr, FontBold));
			tabAnagrafica.AddCell(Cell);

			Cell=GetDeafultCell(false);
			Cell.AddElement(new Paragraph(oDocumento.Destinatario.Descr, FontBold));
			tabAnagrafica.AddCell(Cell);
			
			Cell=GetDeafultCell(false);
			Cell.AddElement(new Paragraph(oDocumento.Mittente.Indirizzo + " " + oDocumento.Mittente.Civico, FontDef));
			tabAnagrafica.AddCell(Cell);
			
			Cell=GetDeafultCell(false);
			Cell.AddElement(new Paragraph(oDocumento.Destinatario.Indirizzo + " " + oDocumento.Destinatario.Civico, FontDef));
			tabAnagrafica.AddCell(Cell);
			
			Cell=GetDeafultCell(false);
			Cell.AddElement(new Paragraph(oDocumento.Mittente.Cap + " - " + oDocumento.Mittente.Localita + " - " + oDocumento.Mittente.Prov, FontDef));
			tabAnagrafica.AddCell(Cell);
			
			Cell=GetDeafultCell(false);
			Cell.AddElement(new Paragraph(oDocumento.Destinatario.Cap + " - " + oDocumento.Destinatario.Localita + " - " + oDocumento.Destinatario.Prov, FontDef));
			tabAnagrafica.AddCell(Cell);

			Cell=GetDeafultCell(false);
			
			// Sender tax ids: equal fiscal code and VAT number print once as P.IVA, differing ones
			// print both, a single one prints alone, and two blanks print the combined label with
			// empty values. Example: "123" and "123" give "P.IVA 123".
			if(oDocumento.Mittente.CodFisc.Trim()!="" && oDocumento.Mittente.PartitaIVA.Trim()!="")
			{
				if(oDocumento.Mittente.CodFisc.Trim()==oDocumento.Mittente.PartitaIVA.Trim())
				{
					Cell.AddElement(new Paragraph(GetTranslatePrintDocument("P.IVA") + " " + oDocumento.Mittente.PartitaIVA, FontDef));
				}
				else
				{
					Cell.AddElement(new Paragraph(GetTranslatePrintDocument("Cod.Fisc./P.IVA") + " " + oDocumento.Mittente.CodFisc + "/" + oDocumento.Mittente.PartitaIVA, FontDef));
				}
			} 
			else if(oDocumento.Mittente.CodFisc.Trim()=="" && oDocumento.Mittente.PartitaIVA.Trim()!="")
			{
				Cell.AddElement(new Paragraph(GetTranslatePrintDocument("P.IVA") + " " + oDocumento.Mittente.PartitaIVA, FontDef));
			}
			else if(oDocumento.Mittente.CodFisc.Trim()!="" && oDocumento.Mittente.PartitaIVA.Trim()=="")
			{
				Cell.AddElement(new Paragraph(GetTranslatePrintDocument("Cod.Fisc") + " " + oDocumento.Mittente.CodFisc, FontDef));
			}
			else if(oDocumento.Mittente.CodFisc.Trim()=="" && oDocumento.Mittente.PartitaIVA.Trim()=="")
			{
				Cell.AddElement(new Paragraph(GetTranslatePrintDocument("Cod.Fisc.") + "/" + GetTranslatePrintDocument("P.IVA") + " " + oDocumento.Mittente.CodFisc + "/" + oDocumento.Mittente.PartitaIVA, FontDef));
			}
			tabAnagrafica.AddCell(Cell);
			
			Cell=GetDeafultCell(false);
			// The recipient always gets the combined label, even when a value is blank.
			Cell.AddElement(new Paragraph(GetTranslatePrintDocument("Cod.Fisc.") + "/" + GetTranslatePrintDocument("P.IVA") + " " + oDocumento.Destinatario.CodFisc + "/" + oDocumento.Destinatario.PartitaIVA, FontDef));
			tabAnagrafica.AddCell(Cell);
			
			// Each goods-delivery branch adds 10 cells, so 5 rows, keeping the header height the
			// same whichever branch runs. Type 38 with a different recipient shows the sender's
			// data on the right; otherwise a distinct DestinatarioMerce is shown; otherwise "IDEM"
			// plus blank cells.
			if(oDocumento.TipoDocumento.IdTipoDocumento==38 && oDocumento.Destinatario.IdAnagrafica!=oDocumento.Mittente.IdAnagrafica)
			{
				Cell=GetDeafultCell(false);
				tabAnagrafica.AddCell(Cell);
				
				Cell=GetDeafultCell(false);
				Cell.AddElement(new Paragraph(GetTranslatePrintDocument("Consegna Merce") + ":", FontDef));
				tabAnagrafica.AddCell(Cell);
				
				Cell=GetDeafultCell(false);
				tabAnagrafica.AddCell(Cell);
				
				Cell=GetDeafultCell(false);
				Cell.AddElement(new Paragraph(oDocumento.Mittente.Descr, FontDef));
				tabAnagrafica.AddCell(Cell);

				Cell=GetDeafultCell(false);
				tabAnagrafica.AddCell(Cell);
				
				Cell=GetDeafultCell(false);
				Cell.AddElement(new Paragraph(oDocumento.Mittente.Indirizzo + " " + oDocumento.Mittente.Civico, FontDef));
				tabAnagrafica.AddCell(Cell);
				
				Cell=GetDeafultCell(false);
				tabAnagrafica.AddCell(Cell);
				
				Cell=GetDeafultCell(false);
				Cell.AddElement(new Paragraph(oDocumento.Mittente.Cap + " - " + oDocumento.Mittente.Localita + " - " + oDocumento.Mittente.Prov, FontDef));
				tabAnagrafica.AddCell(Cell);
				
				Cell=GetDeafultCell(false);
				tabAnagrafica.AddCell(Cell);
				
				Cell=GetDeafultCell(false);
				Cell.AddElement(new Paragraph(GetTranslatePrintDocument("Cod.Fisc.") + "/" + GetTranslatePrintDocument("P.IVA") + " " + oDocumento.Mittente.CodFisc + "/" + oDocumento.Mittente.PartitaIVA, FontDef));
				tabAnagrafica.AddCell(Cell);
			}
			else if(oDocumento.Destinatario.IdAnagrafica!=oDocumento.DestinatarioMerce.IdAnagrafica)
			{
				Cell=GetDeafultCell(false);
				tabAnagrafica.AddCell(Cell);
				
				Cell=GetDeafultCell(false);
				Cell.AddElement(new Paragraph(GetTranslatePrintDocument("Consegna Merce") + ":", FontDef));
				tabAnagrafica.AddCell(Cell);
				
				Cell=GetDeafultCell(false);
				tabAnagrafica.AddCell(Cell);
				
				Cell=GetDeafultCell(false);
				Cell.AddElement(new Paragraph(oDocumento.DestinatarioMerce.Descr, FontDef));
				tabAnagrafica.AddCell(Cell);

				Cell=GetDeafultCell(false);
				tabAnagrafica.AddCell(Cell);
				
				Cell=GetDeafultCell(false);
				Cell.AddElement(new Paragraph(oDocumento.DestinatarioMerce.Indirizzo + " " + oDocumento.DestinatarioMerce.Civico, FontDef));
				tabAnagrafica.AddCell(Cell);
				
				Cell=GetDeafultCell(false);
				tabAnagrafica.AddCell(Cell);
				
				Cell=GetDeafultCell(false);
				Cell.AddElement(new Paragraph(oDocumento.DestinatarioMerce.Cap + " - " + oDocumento.DestinatarioMerce.Localita + " - " + oDocumento.DestinatarioMerce.Prov, FontDef));
				tabAnagrafica.AddCell(Cell);
				
				Cell=GetDeafultCell(false);
				tabAnagrafica.AddCell(Cell);
				
				Cell=GetDeafultCell(false);
				Cell.AddElement(new Paragraph(GetTranslatePrintDocument("Cod.Fisc.") + "/" + GetTranslatePrintDocument("P.IVA") + " " + oDocumento.DestinatarioMerce.CodFisc + "/" + oDocumento.DestinatarioMerce.PartitaIVA, FontDef));
				tabAnagrafica.AddCell(Cell);
			}
			else
			{
				Cell=GetDeafultCell(false);
				tabAnagrafica.AddCell(Cell);
				
				Cell=GetDeafultCell(false);
				Cell.AddElement(new Paragraph(GetTranslatePrintDocument("Consegna Merce") + ": " + GetTranslatePrintDocument("IDEM"), FontDef));
				tabAnagrafica.AddCell(Cell);
				
				Cell=GetDeafultCell(false);
				tabAnagrafica.AddCell(Cell);
				
				Cell=GetDeafultCell(false);
				tabAnagrafica.AddCell(Cell);

				Cell=GetDeafultCell(false);
				tabAnagrafica.AddCell(Cell);
				
				Cell=GetDeafultCell(false);
				tabAnagrafica.AddCell(Cell);
				
				Cell=GetDeafultCell(false);
				tabAnagrafica.AddCell(Cell);
				
				Cell=GetDeafultCell(false);
				tabAnagrafica.AddCell(Cell);
				
				Cell=GetDeafultCell(false);
				tabAnagrafica.AddCell(Cell);
				
				Cell=GetDeafultCell(false);
				tabAnagrafica.AddCell(Cell);
			}
			
			// The signature is saved as PNG into memory, turned into an iTextSharp image, fit
			// within 80×80 points and placed under its label in a bordered right cell, after an
			// empty left cell.
			if(oDocumento.ImageFirma!=null)
			{
				System.IO.MemoryStream stream = new System.IO.MemoryStream();
				
				oDocumento.ImageFirma.Save(stream, System.Drawing.Imaging.ImageFormat.Png);
				
				iTextSharp.text.Image itsImageFirma=iTextSharp.text.Image.GetInstance(stream.ToArray());
				
				itsImageFirma.ScaleToFit(80, 80);
				
				Cell=GetDeafultCell(false);
				tabAnagrafica.AddCell(Cell);
				
				Cell=GetDeafultCell(true);
				Cell.AddElement(new Paragraph(GetTranslatePrintDocument("Firma per ricevuta") + ":", FontDef));
				Cell.AddElement(itsImageFirma);
				tabAnagrafica.AddCell(Cell);
			}
			
			return tabAnagrafica;
		}
	}
}
