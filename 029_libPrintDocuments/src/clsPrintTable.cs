using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Data;
using iTextSharp.text;
using iTextSharp.text.pdf;
using Font = iTextSharp.text.Font;
using Image = iTextSharp.text.Image;

namespace libPrintDocuments
{
	public class clsPrintTable
	{
		
		private System.Data.DataTable Table;
		private clsPdfDocument oPdfDoc;
		private int nPageNumber;
		/// <summary>
		/// The NUL string counts as non-empty for Trim() checks, so a cell given it still gets a
		/// paragraph and keeps its height.
		/// </summary>
		private string EmptyChar = '\0'.ToString();
		private string Title="";
		private System.Windows.Forms.DataGridView Grid;
		public System.Collections.Generic.List<DataTable> ListTables;
		
		public SortedList ListBarCodeField = new SortedList();
		
		public clsPrintTable(DataTable oTable,string cTitle)
		{
			Table = oTable;
			Title = cTitle;
		}
		
		public clsPrintTable(List<DataTable> oTables,string cTitle)
		{
			ListTables = oTables;
			Title = cTitle;
		}
		
		
		
		
		private float GetWidthPrintArea()
		{
			return oPdfDoc.DocPdf.PageSize.Width - oPdfDoc.DocPdf.LeftMargin - oPdfDoc.DocPdf.RightMargin;
		}
		
		private float GetHeightPrintArea()
		{
			return oPdfDoc.DocPdf.PageSize.Height - oPdfDoc.DocPdf.TopMargin - oPdfDoc.DocPdf.BottomMargin;
		}
		
		//Definisce la cella di base per la talella della stampa
		private PdfPCell GetDeafultCell(bool Borders)
		{
			
			return GetDeafultCell(Borders,"", null,0);
		}
		
		//Definisce la cella di base per la talella della stampa con valore dentro
		private PdfPCell GetDefaultCell(bool Borders,string cContent, Font oFont)
		{
			return GetDeafultCell(Borders,cContent,oFont,0);
		}
		
		private PdfPCell GetDefaultCell(bool Borders,string cContent, Font oFont, int nAlign)
		{
			return GetDeafultCell(Borders,cContent,oFont,nAlign);
		}
		
		//Definisce la cella di base per la talella della stampa
		private PdfPCell GetDeafultCell(bool Borders,string cContent, Font oFont,int nAlign)
		{
			
			PdfPCell oCell = new PdfPCell();
			
			if (Borders)
			{
				oCell.Border = PdfPCell.TOP_BORDER + PdfPCell.BOTTOM_BORDER + PdfPCell.LEFT_BORDER + PdfPCell.RIGHT_BORDER;
			}
			else
			{
				oCell.Border = 0;
			}

			oCell.HorizontalAlignment=PdfPCell.ALIGN_LEFT;
			oCell.VerticalAlignment=PdfPCell.ALIGN_MIDDLE;
			
			oCell.PaddingBottom=3;
			
			// Empty or whitespace content adds no paragraph, so the cell takes only its padding
			// height.
			if ( cContent.Trim() !="" )
			{
				Paragraph oParagraph = new Paragraph(cContent,oFont);
				oParagraph.Alignment=nAlign;
				oParagraph.Trim();
				oCell.AddElement(oParagraph);
				
				oCell.Normalize();
				}

			return oCell;
		}
		
		#region Print

		//Print on file PDF
		public void PrintToFile(string FilePdf)
		{
			if (Table != null)
				PrintToFileSingleTable(FilePdf);
			else
			{
				if (ListTables != null)
					PrintToFileListTables(FilePdf);
			}
		}
		
		private void PrintToFileSingleTable(string FilePdf)
		{

			//Setto i margin del doc
			float nLeftMargin = 10.0f;
			float nRightMargin = 10.0f;
			float nTopMargin = 10.0f;
			float nBottomMargin = 10.0f;


			oPdfDoc = new clsPdfDocument(FilePdf);

			oPdfDoc.DocPdf.SetPageSize(PageSize.A4);
			oPdfDoc.DocPdf.SetMargins(nLeftMargin, nTopMargin ,nRightMargin,nBottomMargin);
			oPdfDoc.DocPdf.Open();
			
			
			//A4 72 points X 1 inch  Width = 595 , Height = 842   (A4 72 dpi è circa l'1% di qualità rispetto a 300dpi)
			float DocumentHeight = GetHeightPrintArea();
			
			nPageNumber = 0;
			
			PdfPTable oHeader = GetHeader();
			PdfPTable oHeaderBody = GetHeaderBody(Table);
			PdfPTable oTabBody = GetTabBody(Table);
			
			// Considero la somma delle Table
			float HeaderHeight = oHeader.TotalHeight + oHeaderBody.TotalHeight;
			float nFooterNote = 0;
			// Rows may fill the printable height minus the title and column header tables, less a
			// 5 point margin; nFooterNote is always zero here.
			float nNewHeightPrintArea  = DocumentHeight - HeaderHeight - nFooterNote - 5f; //5 x sicurezza
			
			int PartoDaQui = 0;
			int ArrivaAQui = 0;
			float nNewRowsEngaged = 0;
			//Aggiungo le right nel body
			foreach(DataRow oRow in Table.Rows)
			{
				//Aggiungo una row
				AddRowBody(oTabBody,Table,oRow,ArrivaAQui==Table.Rows.Count-1 ? true : false); //In pratica mi dice se è l'ultima iterazione
				float nRowHeight = oTabBody.GetRowHeight(oTabBody.Rows.Count-1);
				

				//Se lo spazio è sufficiente a contenere la mia table aggiungo la RIGA
				//E se arrivo alla fine allora scrivo e chiudo comunque lo stesso
				if (nNewRowsEngaged + nRowHeight > nNewHeightPrintArea || ArrivaAQui == Table.Rows.Count-1)
				{
					//Check if last row, you have to recover this row 
					if (ArrivaAQui == Table.Rows.Count-1 && nNewRowsEngaged + nRowHeight <= nNewHeightPrintArea)
					{
						nNewRowsEngaged = nNewRowsEngaged + nRowHeight;
						ArrivaAQui++;
					}
						
					nPageNumber++;
						
					//Stampo le 2 tabelle di header e l'ordine che ho nella pagina
					oHeader.WriteSelectedRows(0, -1, nLeftMargin, DocumentHeight ,oPdfDoc.Writer.DirectContent);
					oHeaderBody.WriteSelectedRows(0, -1, nLeftMargin, DocumentHeight - oHeader.TotalHeight - 5f /*Sicurezza*/,oPdfDoc.Writer.DirectContent);
					// WriteSelectedRows takes an exclusive end index, so rows
					// PartoDaQui..ArrivaAQui-1 go out; the row just added is printed only when
					// ArrivaAQui was advanced above it.
					oTabBody.WriteSelectedRows(PartoDaQui,ArrivaAQui,nLeftMargin, DocumentHeight - HeaderHeight - 5f /*Sicurezza*/,oPdfDoc.Writer.DirectContent);
						
					//Azzero valori x stampare nuova pagina, vado a capo
					if (nNewRowsEngaged + nRowHeight > nNewHeightPrintArea)
					{
						nNewRowsEngaged = 0.0f;
						PartoDaQui = ArrivaAQui;
						
						oPdfDoc.DocPdf.NewPage();
						
						//L'ultima riga non entrava: la stampo nella nuova pagina
						if (ArrivaAQui == Table.Rows.Count-1)
						{
							nPageNumber++;
							oHeader.WriteSelectedRows(0, -1, nLeftMargin, DocumentHeight ,oPdfDoc.Writer.DirectContent);
							oHeaderBody.WriteSelectedRows(0, -1, nLeftMargin, DocumentHeight - oHeader.TotalHeight - 5f /*Sicurezza*/,oPdfDoc.Writer.DirectContent);
							oTabBody.WriteSelectedRows(ArrivaAQui,ArrivaAQui+1,nLeftMargin, DocumentHeight - HeaderHeight - 5f /*Sicurezza*/,oPdfDoc.Writer.DirectContent);
						}
					}
						
					
				}
				
				//Aggiorno e vado avanti
				nNewRowsEngaged = nNewRowsEngaged + nRowHeight;
				ArrivaAQui++;
			}
			
			//Chiudo il documento
			oPdfDoc.DocPdf.Close();			
		}
		
		private void PrintToFileListTables(string FilePdf)
		{

			//Setto i margin del doc
			float nLeftMargin = 10.0f;
			float nRightMargin = 10.0f;
			float nTopMargin = 10.0f;
			float nBottomMargin = 10.0f;


			oPdfDoc = new clsPdfDocument(FilePdf);

			oPdfDoc.DocPdf.SetPageSize(PageSize.A4);
			oPdfDoc.DocPdf.SetMargins(nLeftMargin, nTopMargin ,nRightMargin,nBottomMargin);
			oPdfDoc.DocPdf.Open();
			
			
			//A4 72 points X 1 inch  Width = 595 , Height = 842   (A4 72 dpi è circa l'1% di qualità rispetto a 300dpi)
			float DocumentHeight = GetHeightPrintArea();
			
			nPageNumber = 0;
			
			foreach(DataTable Table in ListTables)
			{
				PdfPTable oHeader = GetHeader();
				PdfPTable oHeaderBody = GetHeaderBody(Table);
				PdfPTable oTabBody = GetTabBody(Table);
				
				// Considero la somma delle Table
				float HeaderHeight = oHeader.TotalHeight + oHeaderBody.TotalHeight;
				float nFooterNote = 0;
				float nNewHeightPrintArea  = DocumentHeight - HeaderHeight - nFooterNote - 5f; //5 x sicurezza
				
				int PartoDaQui = 0;
				int ArrivaAQui = 0;
				float nNewRowsEngaged = 0;
				//Aggiungo le right nel body
				foreach(DataRow oRow in Table.Rows)
				{
					//Aggiungo una row
					AddRowBody(oTabBody,Table,oRow,ArrivaAQui==Table.Rows.Count-1 ? true : false); //In pratica mi dice se è l'ultima iterazione
					float nRowHeight = oTabBody.GetRowHeight(oTabBody.Rows.Count-1);
					
					
					//Se lo spazio è sufficiente a contenere la mia table aggiungo la RIGA
					//E se arrivo alla fine allora scrivo e chiudo comunque lo stesso
					if (nNewRowsEngaged + nRowHeight > nNewHeightPrintArea || ArrivaAQui == Table.Rows.Count-1)
					{
						//Check if last row, you have to recover this row 
						if (ArrivaAQui == Table.Rows.Count-1 && nNewRowsEngaged + nRowHeight <= nNewHeightPrintArea)
						{
							nNewRowsEngaged = nNewRowsEngaged + nRowHeight;
							ArrivaAQui++;
						}
						
						nPageNumber++;
						
						//Stampo le 2 tabelle di header e l'ordine che ho nella pagina
						oHeader.WriteSelectedRows(0, -1, nLeftMargin, DocumentHeight ,oPdfDoc.Writer.DirectContent);
						oHeaderBody.WriteSelectedRows(0, -1, nLeftMargin, DocumentHeight - oHeader.TotalHeight - 5f /*Sicurezza*/,oPdfDoc.Writer.DirectContent);
						oTabBody.WriteSelectedRows(PartoDaQui,ArrivaAQui,nLeftMargin, DocumentHeight - HeaderHeight - 5f /*Sicurezza*/,oPdfDoc.Writer.DirectContent);
						
						//Azzero valori x stampare nuova pagina, vado a capo
						if (nNewRowsEngaged + nRowHeight > nNewHeightPrintArea)
						{
							nNewRowsEngaged = 0.0f;
							PartoDaQui = ArrivaAQui;
							
							oPdfDoc.DocPdf.NewPage();
							
							//L'ultima riga non entrava: la stampo nella nuova pagina
							if (ArrivaAQui == Table.Rows.Count-1)
							{
								nPageNumber++;
								oHeader.WriteSelectedRows(0, -1, nLeftMargin, DocumentHeight ,oPdfDoc.Writer.DirectContent);
								oHeaderBody.WriteSelectedRows(0, -1, nLeftMargin, DocumentHeight - oHeader.TotalHeight - 5f /*Sicurezza*/,oPdfDoc.Writer.DirectContent);
								oTabBody.WriteSelectedRows(ArrivaAQui,ArrivaAQui+1,nLeftMargin, DocumentHeight - HeaderHeight - 5f /*Sicurezza*/,oPdfDoc.Writer.DirectContent);
							}
						}
						
						
					}
					
					//Aggiorno e vado avanti
					nNewRowsEngaged = nNewRowsEngaged + nRowHeight;
					ArrivaAQui++;
				}
				
				// Each table starts on a fresh page, and the page counter moves on once more for
				// each table.
				nPageNumber++;
				oPdfDoc.DocPdf.NewPage();
			}
			//Chiudo il documento
			oPdfDoc.DocPdf.Close();			
		}		
		
		
		//Grafica generale della testata della pagina se serve
		private PdfPTable GetHeader()
		{
			
			PdfPTable oTab = new PdfPTable(new float[] {100.0f});
			oTab.WidthPercentage = 100.0f;
			oTab.TotalWidth = GetWidthPrintArea();
			oTab.DefaultCell.BorderColor = new BaseColor(Color.Black);
			oTab.DefaultCell.BorderWidth = 1.0f;

			PdfPCell oCell;
			
			Font oNoteFont = oPdfDoc.GetFont(FontStyle.Bold, 10);

			oCell = GetDeafultCell(false,Title, oNoteFont, 1);
			oTab.AddCell(oCell);
				
			return oTab;
		}		
		
		//Creo una tabella con le intestazioni della tablebody che sto stampandoper le pagine successive alla prima
		private PdfPTable GetHeaderBody(DataTable oTable)
		{
			
			int nCol = oTable.Columns.Count;
			// Integer division: with 3 columns each weight is 33 rather than 33.33. Only the
			// ratios between weights matter, and all are equal, so the columns stay even. Zero
			// columns would throw DivideByZeroException.
			float nSizeCol = 100 / nCol;
			float[] nSizeColumns = new float[nCol];
			int n = 0;
			foreach(DataColumn oCol in oTable.Columns)
			{
				nSizeColumns[n] = nSizeCol;
				n++;
			}
			
			PdfPTable oTab = new PdfPTable(nSizeColumns);
			oTab.WidthPercentage = 100.0f;
			oTab.TotalWidth = GetWidthPrintArea();
			oTab.DefaultCell.BorderColor = new BaseColor(Color.Black);
			oTab.DefaultCell.BorderWidth = 1.0f;
			
			PdfPCell oCell;
			
			Font oTitleFont = oPdfDoc.GetFont(FontStyle.Bold, 14);
			Font oFieldFont = oPdfDoc.GetFont(FontStyle.Regular, 8);
			Font oInfoFont = oPdfDoc.GetFont(FontStyle.Bold, 10);

			n = 0;
			foreach(DataColumn oCol in oTable.Columns)
			{
				oCell = GetDeafultCell(false,oCol.ColumnName ,oFieldFont, 1);
				
				if (n==0)
				{
					// The outer left edge gets a 1 point border and inner separators 0.5; only the
					// last column closes on the right.
					oCell.Border = PdfPCell.TOP_BORDER + PdfPCell.LEFT_BORDER + PdfPCell.BOTTOM_BORDER;
					oCell.BorderWidthLeft = 1.0f;
				}
				else
				{
					if (n<oTable.Columns.Count-1)
					{
						oCell.Border = PdfPCell.TOP_BORDER + PdfPCell.LEFT_BORDER + PdfPCell.BOTTOM_BORDER;
						oCell.BorderWidthLeft = 0.5f;	
					}
					else
					{
						oCell.Border = PdfPCell.TOP_BORDER + PdfPCell.LEFT_BORDER + PdfPCell.BOTTOM_BORDER + PdfPCell.RIGHT_BORDER;
						oCell.BorderWidthLeft = 0.5f;
						oCell.BorderWidthRight = 1.0f;
					}
				}
				oCell.BorderWidthTop = 1.0f;
								
				oTab.AddCell(oCell);
				n++;
			}			
			
			return oTab;
		}
		
		//Creo una tabella con le intestazioni della tablebody
		private PdfPTable GetTabBody(DataTable oTable)
		{
			int nCol = oTable.Columns.Count;
			float nSizeCol = 100 / nCol;
			float[] nSizeColumns = new float[nCol];
			int n = 0;
			foreach(DataColumn oCol in oTable.Columns)
			{
				nSizeColumns[n] = nSizeCol;
				n++;
			}
			
			PdfPTable oTab = new PdfPTable(nSizeColumns);
			oTab.WidthPercentage = 100.0f;
			oTab.TotalWidth = GetWidthPrintArea();
			oTab.DefaultCell.BorderColor = new BaseColor(Color.Black);
			oTab.DefaultCell.BorderWidth = 1.0f;
			
			return oTab;
		}
		
		//Stampa una riga di dettaglio 
		//Col flag LastRow devo specificare se è l'ultima riga del documento
		private void AddRowBody(PdfPTable oTab, DataTable oTable, DataRow oRow, bool lLastRow)
		{
			PdfPCell oCell;
			
			Font oFieldFont = oPdfDoc.GetFont(FontStyle.Regular, 8);
			
			int n = 0;
			foreach(DataColumn c in oTable.Columns)
			{
				string cFieldValue = "";
				Image oImage = null;
				
				//Se non ho null scrivo il valore del campo
				if ( oRow[c.ColumnName] != null)
				{
					cFieldValue = oRow[c.ColumnName].ToString();
							if (ListBarCodeField != null)
							{
								if (ListBarCodeField.ContainsKey(c.ColumnName))
								{
									string TipoBarCode = ListBarCodeField[c.ColumnName].ToString();
									if (TipoBarCode.Trim() != "")
									{
										// The barcode image takes the place of the text; the
										// paragraph added below is then empty.
										oImage = clsPdfDocument.GetBarcode(oPdfDoc.Writer,cFieldValue,TipoBarCode,0);
										cFieldValue = "";
									}
								}
							}
				}
				
						
				if (n==0)
				{
					// The first column never receives an empty string, so the row keeps a
					// measurable height when that field is blank.
					if (cFieldValue.Trim()=="") cFieldValue = EmptyChar;
				}
								
				oCell = GetDeafultCell(false);
				
				
				//Aggiungo Testo
				Paragraph oParFieldName = new Paragraph(cFieldValue, oFieldFont);
				oParFieldName.Alignment=PdfPCell.ALIGN_LEFT;
				oCell.AddElement(oParFieldName);
				
				//Aggiungo eventuale immagine
				if (oImage != null)
				{
					// Extra bottom padding keeps the barcode from touching the cell's bottom
					// border.
					oCell.PaddingBottom = 10;
					oCell.AddElement(oImage);
				}
				
				if (n==0)
				{
					if (lLastRow)
					{
						oCell.Border = PdfPCell.LEFT_BORDER + PdfPCell.BOTTOM_BORDER;
						oCell.BorderWidthBottom = 1.0f;
					}
					else
					{
						oCell.Border = PdfPCell.LEFT_BORDER;
					}
					oCell.BorderWidthLeft = 1.0f;
				}
				else
				{
					if (n<oTable.Columns.Count-1)
					{
						if (lLastRow)
						{
							oCell.Border = PdfPCell.LEFT_BORDER + PdfPCell.BOTTOM_BORDER;
							oCell.BorderWidthBottom = 1.0f;
						}
						else
						{
							oCell.Border = PdfPCell.LEFT_BORDER;
						}
					}
					else
					{
						if (lLastRow)
						{
							oCell.Border = PdfPCell.LEFT_BORDER + PdfPCell.BOTTOM_BORDER + PdfPCell.RIGHT_BORDER;
							oCell.BorderWidthBottom = 1.0f;
						}
						else
						{
							oCell.Border = PdfPCell.LEFT_BORDER + PdfPCell.RIGHT_BORDER;
						}
						oCell.BorderWidthRight = 1.0f;
					}
				}
				
				oTab.AddCell(oCell);
				n++;
			}
			
		}
		

		
		#endregion
		

	}
}
