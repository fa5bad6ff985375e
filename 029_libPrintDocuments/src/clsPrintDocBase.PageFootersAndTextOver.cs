/*
 * Builds the footer tables and background text for document printing. GetFooterNote_Scontrino
 * gathers note lines, card descriptions and the document type's extra footer texts into one
 * single-column table. It creates that table only when a source has content. GetFooterPage and
 * GetFooterPage_Scontrino build a three-column page footer from the shared fields nPageNumber and
 * DescCopia. The AddTextOver overloads draw gray rotated text under the page content, and the
 * shorter two work out a central position and pass it to the four-coordinate overload.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using iTextSharp.text;
using iTextSharp.text.pdf;
using ClassiArticolo.ClassiArticoli;
using Font = iTextSharp.text.Font;

namespace libPrintDocuments
{
	public partial class clsPrintDocBase
	{
		/// <summary>
		/// Static, so a single dictionary is shared by every instance of the class.
		/// </summary>
		private static Dictionary<string, string> oTranslatePrintDocument = new Dictionary<string, string>();
		
		/// <summary>
		/// Returns null when there are no note rows, no cards and no non-blank extra footer text,
		/// so callers must test the result before measuring or writing it.
		/// </summary>
		private PdfPTable GetFooterNote_Scontrino(bool ShowTotals)
		{
			PdfPTable oTab = null;
			PdfPCell oCell;
			
			Font oNoteFont = oPdfDoc.GetFont(FontStyle.Regular, 8);
			
			if ( oDocumento.Note != null )
			{
				// Keys are the running count, which flattens the rows of all notes in their
				// original order; two notes with 2 and 1 rows give keys 0, 1, 2.
				SortedList oListNote = new SortedList();
				foreach(object obj in oDocumento.Note)
				{
					foreach(DictionaryEntry de in ((clsNota)obj).Righe)
						oListNote.Add(oListNote.Count, de.Value.ToString());
				}
				
				if ( oListNote.Count == 0 )
				{
					oListNote.Add(0,EmptyChar);
				}
				else
				{
					if (oTab == null)
					{
						// The table gets an explicit TotalWidth so iTextSharp can compute its
						// height before it is written at absolute coordinates. The same lazy
						// creation repeats for cards and extra texts, so whichever source comes
						// first creates the table.
						oTab = new PdfPTable(new float[] {100.0f});
						oTab.WidthPercentage = 100.0f;
						oTab.TotalWidth = GetWidthPrintArea();
						oTab.DefaultCell.BorderColor = new BaseColor(Color.Black);
						oTab.DefaultCell.BorderWidth = 0.0f;
					}
				
					// A "Note:" heading cell comes first, then one borderless row for each
					// collected line.
					oCell = GetDeafultCell(false, "Note:", oNoteFont, 0);
					oCell.VerticalAlignment= PdfPCell.ALIGN_TOP;
					oTab.AddCell(oCell);
					
					int i = 0;
					foreach(DictionaryEntry de in oListNote)
					{
						i++;
						oCell = GetDeafultCell(false, de.Value.ToString(), oNoteFont, 0);
						oCell.VerticalAlignment= PdfPCell.ALIGN_TOP;
						oTab.AddCell(oCell);
					}
					
				}
			}
			
			
			if (oDocumento.Cards != null)
			{
				//Add Desc Cards
				if ( oDocumento.Cards.List != null && oDocumento.Cards.List.Count > 0  )
				{
					//Ciclo Cards
					foreach(DictionaryEntry de in oDocumento.Cards.List)
					{
						if (oTab == null)
						{
							oTab = new PdfPTable(new float[] {100.0f});
							oTab.WidthPercentage = 100.0f;
							oTab.TotalWidth = GetWidthPrintArea();
							oTab.DefaultCell.BorderColor = new BaseColor(Color.Black);
							oTab.DefaultCell.BorderWidth = 0.0f;
						}
						
						clsCard oCard = (clsCard)de.Value;
						// The text is the card type description plus the translated "Nr." prefix
						// only when the code is non-blank. For example, type "Gift" with code
						// "123" gives "Gift Nr. 123", while a blank code gives "Gift " followed by
						// the blank code.
						oCell = GetDeafultCell(false,oCard.TipoCard.Descr + " " + (oCard.CardCode.Trim() == "" ? "" : GetTranslatePrintDocument("Nr.") + " " ) + oCard.CardCode  ,oNoteFont, 0);
						oCell.VerticalAlignment= PdfPCell.ALIGN_TOP;
						// Card cells get a full box border, unlike the borderless note rows.
						oCell.Border = PdfPCell.TOP_BORDER + PdfPCell.BOTTOM_BORDER + PdfPCell.LEFT_BORDER + PdfPCell.RIGHT_BORDER;
						oTab.AddCell(oCell);
					}
					
					
				}
			}
			
			
			//Note integrative
			Dictionary<long, List<clsDescrizioneIntegrativaDocumento>> DescIntegrative = clsDescrizioneIntegrativaDocumento.GetDescrizioniIntegrative(oDocumento.Connection, true, oDocumento.TipoDocumento.IdTipoDocumento);
			// The lookup needs the key to be present and the list to be non-empty, and texts that
			// are blank after trimming are skipped below.
			if (DescIntegrative != null && DescIntegrative.ContainsKey(oDocumento.TipoDocumento.IdTipoDocumento) && DescIntegrative[oDocumento.TipoDocumento.IdTipoDocumento].Count > 0)
			{
				foreach(clsDescrizioneIntegrativaDocumento oDesc in DescIntegrative[oDocumento.TipoDocumento.IdTipoDocumento])
				{
					if (oDesc.TestoFooter.Trim() != "")
					{
						if (oTab == null)
						{
							oTab = new PdfPTable(new float[] {100.0f});
							oTab.WidthPercentage = 100.0f;
							oTab.TotalWidth = GetWidthPrintArea();
							oTab.DefaultCell.BorderColor = new BaseColor(Color.Black);
							oTab.DefaultCell.BorderWidth = 0.0f;
						}
						
						oCell = GetDeafultCell(false,oDesc.TestoFooter,oNoteFont, 0);
						oCell.VerticalAlignment= PdfPCell.ALIGN_TOP;
						oCell.Border = PdfPCell.TOP_BORDER + PdfPCell.BOTTOM_BORDER + PdfPCell.LEFT_BORDER + PdfPCell.RIGHT_BORDER;
						oTab.AddCell(oCell);
					}
				}
			}			
			
			
			return oTab;
			
		}
		//Creo la table con al footer
		private PdfPTable GetFooterPage(bool LastPage,long nTotalPages)
		{
			// The relative widths 30:40:30 are scaled to the print area width, giving left, centre
			// and right slots.
			PdfPTable oTab = new PdfPTable(new float[] {30.0f, 40.0f, 30.0f});
			oTab.WidthPercentage = 100.0f;
			oTab.TotalWidth = GetWidthPrintArea();
			oTab.DefaultCell.BorderColor = new BaseColor(Color.Black);
			oTab.DefaultCell.BorderWidth = 1.0f;
			
			PdfPCell oCell;
			
			Font oNoteFont = oPdfDoc.GetFont(FontStyle.Regular, 6);
			Font oInfoFont = oPdfDoc.GetFont(FontStyle.Regular, 10);

			// Both branches build the same left cell, and only the centre cell differs: a
			// placeholder, or the copy description.
			if (DescCopia.Trim() == "")
			{
				// The leading placeholder and line break push the counter down one line. With
				// nPageNumber 2 and nTotalPages 5 the text is the translated "Pagina" followed by
				// "2 di 5", and a total of 0 drops the " di" part.
				oCell = GetDeafultCell(false, EmptyChar + "\r\n" + GetTranslatePrintDocument("Pagina") + " " + nPageNumber.ToString() + (nTotalPages == 0 ? "" : string.Format(" di {0}", nTotalPages.ToString())), oNoteFont, 0);
				oCell.VerticalAlignment= PdfPCell.ALIGN_TOP;
				oCell.Border = 0;
				oTab.AddCell(oCell);
				
				oCell = GetDeafultCell(false, EmptyChar  , oInfoFont, 1);
				oCell.VerticalAlignment= PdfPCell.ALIGN_TOP;
				oCell.Border = 0;
				oTab.AddCell(oCell);
			}
			else
			{
				
				oCell = GetDeafultCell(false, EmptyChar + "\r\n" + GetTranslatePrintDocument("Pagina") + " " + nPageNumber.ToString() + (nTotalPages == 0 ? "" : string.Format(" di {0}", nTotalPages.ToString())), oNoteFont, 0);
				oCell.VerticalAlignment= PdfPCell.ALIGN_TOP;
				oCell.Border = 0;
				oTab.AddCell(oCell);
					
				oCell = GetDeafultCell(false, DescCopia  , oInfoFont, 1);
				oCell.VerticalAlignment= PdfPCell.ALIGN_TOP;
				oCell.Border = 0;
				oTab.AddCell(oCell);
			}
				
			// The last argument selects paragraph alignment: 0 is left, 1 is centre and 2 is
			// right. On a page that is not the last, page 3 shows the continuation text followed
			// by 4.
			oCell = GetDeafultCell(false, EmptyChar + "\r\n" + (LastPage ?  GetTranslatePrintDocument("ultima pagina") :  GetTranslatePrintDocument("segue a pagina") + " " + (nPageNumber + 1).ToString()),oNoteFont, 2);
			oCell.VerticalAlignment= PdfPCell.ALIGN_TOP;
			oCell.Border = 0;
			oTab.AddCell(oCell);
			
			return oTab;
			
		}
		
		/// <summary>
		/// This receipt variant uses one 8-point font for all cells and shows no total page count.
		/// </summary>
		private PdfPTable GetFooterPage_Scontrino(bool LastPage)
		{
			PdfPTable oTab = new PdfPTable(new float[] {30.0f, 40.0f, 30.0f});
			oTab.WidthPercentage = 100.0f;
			oTab.TotalWidth = GetWidthPrintArea();
			oTab.DefaultCell.BorderColor = new BaseColor(Color.Black);
			oTab.DefaultCell.BorderWidth = 1.0f;
			
			PdfPCell oCell;
			
			Font oInfoFont = oPdfDoc.GetFont(FontStyle.Regular, 8);

			if (DescCopia.Trim() == "")
			{
				oCell = GetDeafultCell(false, EmptyChar + "\r\n" + GetTranslatePrintDocument("Pagina") + " " + nPageNumber.ToString() , oInfoFont, 0);
				oCell.VerticalAlignment= PdfPCell.ALIGN_TOP;
				oCell.Border = 0;
				oTab.AddCell(oCell);
				
				oCell = GetDeafultCell(false, EmptyChar  , oInfoFont, 1);
				oCell.VerticalAlignment= PdfPCell.ALIGN_TOP;
				oCell.Border = 0;
				oTab.AddCell(oCell);
			}
			else
			{

				oCell = GetDeafultCell(false, EmptyChar + "\r\n" + GetTranslatePrintDocument("Pagina") + " " + nPageNumber.ToString() , oInfoFont , 0);
				oCell.VerticalAlignment= PdfPCell.ALIGN_TOP;
				oCell.Border = 0;
				oTab.AddCell(oCell);
					
				oCell = GetDeafultCell(false, DescCopia  , oInfoFont, 1);
				oCell.VerticalAlignment= PdfPCell.ALIGN_TOP;
				oCell.Border = 0;
				oTab.AddCell(oCell);
			}
				
			oCell = GetDeafultCell(false, EmptyChar + "\r\n" + (LastPage ?  GetTranslatePrintDocument("ultima pagina") :  GetTranslatePrintDocument("segue a pagina") + " " + (nPageNumber + 1).ToString()), oInfoFont, 2);
			oCell.VerticalAlignment= PdfPCell.ALIGN_TOP;
			oCell.Border = 0;
			oTab.AddCell(oCell);
			
			return oTab;
			
		}		
		
		/// <summary>
		/// Writing to DirectContentUnder places the text beneath the page's normal content. The
		/// 10-point font only supplies the BaseFont, and the size comes from sizeFont. Any
		/// exception is swallowed, so a failure leaves the page without the text.
		/// </summary>
		private void AddTextOver(string text,float sizeFont,float degree,float nX,float nY)
		{
			try 
			{
				Font oFont = oPdfDoc.GetFont(FontStyle.Regular, 10);

				PdfContentByte cb = oPdfDoc.Writer.DirectContentUnder;

				cb.BeginText();
				cb.SetColorFill( new BaseColor( Color.DarkGray) );
				cb.SetFontAndSize(oFont.BaseFont, sizeFont);
				cb.ShowTextAligned(Element.ALIGN_CENTER, text, nX, nY, degree);
				cb.EndText();
			}
			catch (Exception)
			{
				
			}
		}
		
		private void AddTextOver(string text,float sizeFont,float degree)
		{
			try
			{		
				PdfContentByte cb = oPdfDoc.Writer.DirectContentUnder;
				
				int nWPageSize = (int) cb.PdfDocument.PageSize.Width;
				int nHPageSize = (int) cb.PdfDocument.PageSize.Height;
				
				int nLung = text.Length;
				
				// Integer arithmetic is used here. On an A4 page 595 wide with a 10-character
				// text, nX is 297 - 5 = 292, and ShowTextAligned then centres the text on that
				// point.
				float nX = nWPageSize / 2 - nLung /2;
				float nY  = nHPageSize /2 ;

				AddTextOver(text,sizeFont,degree,nX,nY);
			}
			catch (Exception)
			{
				
			}
		}
		
		//Aggiunge un testo con angolo e spazio dal top, il testo viene centrato
		private void AddTextOver(string text,float sizeFont,float degree,float topMargin)
		{
			try
			{		
				PdfContentByte cb = oPdfDoc.Writer.DirectContentUnder;
				
				int nWPageSize = (int) cb.PdfDocument.PageSize.Width;
				// topMargin is subtracted before halving, so the vertical centre moves down. With
				// a height of 842 and topMargin 100, nY is 742 / 2 = 371.
				int nHPageSize = (int) cb.PdfDocument.PageSize.Height - (int)topMargin;
				
				int nLung = text.Length;
				
				float nX = nWPageSize / 2 - nLung /2;
				float nY  = nHPageSize /2 ;

				AddTextOver(text,sizeFont,degree,nX,nY);
			}
			catch (Exception)
			{
				
			}
		}		

	}
	
}
