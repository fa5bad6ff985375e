using System;
using System.Windows.Forms;
using System.Collections;
using System.Drawing;
using System.Windows;
using iTextSharp.text;
using iTextSharp.text.pdf;

namespace libPrintDocuments
{
	/// <summary>
	/// Classe per la generazione di un file PDF a partire dal Datagridview
	/// a gestione di tutti i formati personalizzati
	/// </summary>
	public class clsPrintDataGridView
	{
		private clsPdfDocument oPdfDoc;
		private int nPageNumber;
		private DataGridView Grid;

		/// <summary>
		/// A hook for custom cell rendering. If it returns true, oValue must be an iTextSharp
		/// IElement. That element is drawn instead of text or a barcode.
		/// </summary>
		public delegate bool DelegateGetFormattedCellValue( clsPdfDocument oPdfDoc, DataGridView oGrid,DataGridViewCell oCel,out object oValue);
		public DelegateGetFormattedCellValue GetFormattedValue;
		private string Title = "";
		/// <summary>
		/// This is a one-character string made from character code 0. It is used where a cell would
		/// otherwise be empty, so the cell still has text and keeps its height.
		/// </summary>
		private string EmptyChar = Convert.ToChar(0).ToString();
		/// <summary>
		/// Maps a column Name to a barcode type string. Columns with a blank type are printed as
		/// plain text.
		/// </summary>
		public SortedList ListBarCodeField = new SortedList();
		
		public clsPrintDataGridView(DataGridView oGrid,string cTitle)
		{
			this.Grid = oGrid;
			this.Title = cTitle;
		}
		
		private float GetWidthPrintArea(){
			return oPdfDoc.DocPdf.PageSize.Width - oPdfDoc.DocPdf.LeftMargin - oPdfDoc.DocPdf.RightMargin ;
		}
		
		/// <summary>
		/// Altezza della zona di stampa: l'altezza della pagina meno la top margin e la bottom margin
		/// </summary>
		private float GetHeightPrintArea(){
			return oPdfDoc.DocPdf.PageSize.Height - oPdfDoc.DocPdf.TopMargin - oPdfDoc.DocPdf.BottomMargin ;
		}
		
		
		private PdfPCell GetDeafultCell(bool Borders){
			return GetDeafultCell(Borders, "", null, 0);
		}
		
		private PdfPCell GetDefaultCell(bool Borders,string cContent,iTextSharp.text.Font oFont){
			return GetDeafultCell(Borders,cContent,oFont,0);
		}
		private PdfPCell GetDefaultCell(bool Borders,string cContent,iTextSharp.text.Font oFont,int nAlign){
			return GetDeafultCell(Borders,cContent, oFont, nAlign);
		}
        /// <summary>
        /// The content is added as a Paragraph only when it is not blank. Otherwise the cell is
        /// left empty, with only its borders and padding set.
        /// </summary>
        private PdfPCell GetDeafultCell(bool Borders,string cContent,iTextSharp.text.Font oFont,int nAlign){
			PdfPCell oCell = new PdfPCell();
			
			if (Borders){
				oCell.Border = PdfPCell.BOX;
			}else{
				oCell.Border = PdfPCell.NO_BORDER;
			}
			
			
			oCell.HorizontalAlignment = PdfPCell.ALIGN_LEFT;
			oCell.VerticalAlignment = PdfPCell.ALIGN_MIDDLE;
			oCell.PaddingBottom = 3;
			
			if (cContent.Trim()!=""){
				Paragraph Para;
				Para = new Paragraph(cContent,oFont);
				Para.Alignment = nAlign;
				Para.Trim();
				oCell.AddElement(Para);
				oCell.Normalize();
			}
			return oCell;
		}
		
		public void PrintToFile(string FilePdf){
			PrintToFile(FilePdf, false,false);
		}
		public void PrintToFile(string FilePdf, bool Landscape){
			PrintToFile(FilePdf, Landscape,false);
		}
		
		public void PrintToFile(string FilePdf, bool Landscape, bool Silent){
			// Crea la finestra di attesa (se richiesta)
			frmPrintWait oW;
			oW = null;
			if (!Silent){
                oW = new frmPrintWait();
			}
			if (oW!=null){
				oW.Show();
			}
            #region try/catch
			try{
				
				if (oW!=null){
					// Inizializzo la progress bar 0 valore corrente,0 partenza, Grid.Rows.Count end
					oW.UpdatePgBar(0,0,Grid.Rows.Count);
				}
				// Margini carta
				float l = 10.0f;
				float r = 10.0f;
				float t = 10.0f;
				float b = 10.0f;
				
				oPdfDoc = new clsPdfDocument(FilePdf);
				
				
				
				if (Landscape){
					oPdfDoc.DocPdf.SetPageSize(PageSize.A4.Rotate());
				}else{
					oPdfDoc.DocPdf.SetPageSize(PageSize.A4 );	
				}
				
				// Setto i margini destro, sinistro , alto , basso
				oPdfDoc.DocPdf.SetMargins(l,r,t,b);
				
				oPdfDoc.DocPdf.Open();
				
				float HeightPrintArea = GetHeightPrintArea();
				
				nPageNumber = 0;
				
				// Prendo la testata della pagina
				PdfPTable tabHeaderPage;
				tabHeaderPage = GetHeaderPage();
				PdfPTable tabFooterPage;
				tabFooterPage = GetFooterPage(false);
				
				PdfPTable tabHeaderBody;
				tabHeaderBody = GetHeaderBody();

				PdfPTable tabBody;
				tabBody = GetTabBody();
				
				// Calcolo l'altezza 
				float TotHeightHeader = tabHeaderPage.TotalHeight 
										+ tabHeaderBody.TotalHeight;
										
				// Measured once, before any page is written. The footer built here always says
				// page 0; each page gets a fresh footer later with its real page number.
				float TotHeightFooter = tabFooterPage.TotalHeight;	
				
				// Calcolo l'altezza massima utilizzabile per la tabella delle Righe
				float MaxHeightInPage = HeightPrintArea 
										- TotHeightHeader
										- TotHeightFooter
										- 5;// perdifferenza per 
											// non farmi sfuggire una riga
											// soprattutto nella prima pagina che
											// ha intestazione piu alta
				
				// Stampa le righe
				int n = 0;
				int rs = 0;
				
				float HeightUtilizedInPage = 0;


				// The page loop. Each row is added to tabBody first and measured there. A page is
				// written when the next row would not fit, or when the row is the last one. Rows
				// rs up to n-1 go on that page.
				foreach(DataGridViewRow oRow in Grid.Rows){
					AddRowBody(tabBody,oRow,(n == Grid.Rows.Count-1));
					
					float HeightRow = tabBody.GetRowHeight(tabBody.Rows.Count-1);
					// aggiorno il numero di righe su progressbar
					if (oW!=null){
						oW.UpdatePgBar(tabBody.Rows.Count);
					}
					// Se l'altezza utilizzata nella pagina + l'altezza della riga che ho appena aggiunto
					// supera la massima altezza utilizzabile
					// allora devo stampare la pagina
					bool PrintPage = (HeightUtilizedInPage + HeightRow > MaxHeightInPage || n  == Grid.Rows.Count-1);
					while (PrintPage){
						PrintPage = false;
						bool LastPage = false;
						// On the last row, when it fits or the page is still empty, n is raised early
						// so that WriteSelectedRows(rs,n) includes this row. The n++ at the end of the
						// loop then runs as well, after the loop is done.
						if (n  == Grid.Rows.Count-1 && (HeightUtilizedInPage + HeightRow <= MaxHeightInPage || rs == n)){
							LastPage = true;
							n++;
						
							// The last row's height counts toward the footer offset only if it
							// fits on this page.
							if (HeightUtilizedInPage + HeightRow <= MaxHeightInPage  ){
								HeightUtilizedInPage += HeightRow;
							}
						}
						nPageNumber = nPageNumber + 1;

						// testata della pagina
						tabHeaderPage.WriteSelectedRows(
							0,-1,
							l,
							HeightPrintArea , 
							oPdfDoc.Writer.DirectContent 
						);

						// intestazione delle colonne
						tabHeaderBody.WriteSelectedRows(
							0,-1,
							l, 
							HeightPrintArea - tabHeaderPage.TotalHeight - 5, 
							oPdfDoc.Writer.DirectContent 
						);
						

						// Metto il bordo basso all'ultima riga
						foreach(PdfPCell Cel in tabBody.Rows[n-1].GetCells()){
							Cel.Border = Cel.Border |  PdfPCell.BOTTOM_BORDER;
						}
						
						// righe della pagina
						tabBody.WriteSelectedRows(
							rs,n,
							l, 
							HeightPrintArea - TotHeightHeader - 5 , 
							oPdfDoc.Writer.DirectContent 
						);
						
						
						//  footer
						PdfPTable tabFooterPageToPrint;
						tabFooterPageToPrint = GetFooterPage(LastPage);
						tabFooterPageToPrint.WriteSelectedRows(
							0,-1,
							l, 
							HeightPrintArea - TotHeightHeader - HeightUtilizedInPage - 5, 
							oPdfDoc.Writer.DirectContent 
						);
						
						// The overflowing row is not written on this page. rs = n makes it the
						// first row of the next page. A page break happens only on overflow. If
						// the last row fits, no empty page is added after it.
						if (!LastPage && HeightUtilizedInPage + HeightRow > MaxHeightInPage){
							HeightUtilizedInPage = 0;
							rs = n;
							oPdfDoc.DocPdf.NewPage();
							// The last row then goes on a page of its own.
							PrintPage = (n == Grid.Rows.Count-1);
						}
						
					}
					// The height of the current row is added after any page break, so it counts
					// toward the page it will be printed on.
					HeightUtilizedInPage += HeightRow;
						
					n++;
				}
				
					
				oPdfDoc.DocPdf.Close();
				
			}catch{
				throw;
			}finally{
            #region Finally
				if (oW!=null){
					oW.Close();
					oW.Dispose();
				}
            #endregion Finally
			}
        #endregion try/catch
		
		}
		
		private PdfPTable GetHeaderPage(){

			PdfPTable Tab = new PdfPTable(new float[]{100});
			Tab.WidthPercentage = 		100;
			Tab.TotalWidth = GetWidthPrintArea();
			Tab.DefaultCell.BorderColor = new BaseColor(System.Drawing.Color.Black);
			Tab.DefaultCell.BorderWidth = 1;
			
			PdfPCell oCell;
			iTextSharp.text.Font oFont = oPdfDoc.GetFont(System.Drawing.FontStyle.Bold , 10);
			oCell = GetDeafultCell(false, Title, oFont,1);
			Tab.AddCell(oCell);
			
			
			return Tab;
		}
		
		private PdfPTable GetFooterPage(bool LastPage){

			PdfPTable Tab = new PdfPTable(new float[]{50,50});
			Tab.WidthPercentage = 		100;
			Tab.TotalWidth = GetWidthPrintArea();
			Tab.DefaultCell.BorderColor = new BaseColor(System.Drawing.Color.Black);
			Tab.DefaultCell.BorderWidth = 1;
			
			PdfPCell oCell;
			iTextSharp.text.Font oFont = oPdfDoc.GetFont(System.Drawing.FontStyle.Regular, 6);
			oCell = GetDeafultCell(false, EmptyChar + "\r\n" + "Pagina " + System.Convert.ToString(nPageNumber), oFont,0);
			oCell.VerticalAlignment = PdfPCell.ALIGN_TOP;
			oCell.Border = 0 ;
			Tab.AddCell(oCell);
			// The text for the next page assumes the next page is nPageNumber + 1.
			oCell = GetDeafultCell(false, EmptyChar + "\r\n" + (LastPage?"ultima pagina":"segue a pagina " + System.Convert.ToString(nPageNumber + 1)), oFont,2);
			oCell.VerticalAlignment = PdfPCell.ALIGN_TOP; 
			oCell.Border = 0 ;
			Tab.AddCell(oCell);			
			
			return Tab;
		}
		
		/// <summary>
		/// Returns the visible columns sorted by DisplayIndex, meaning the order on screen and not
		/// the order in the collection. Each pass picks the visible column with the smallest
		/// DisplayIndex not yet taken. This is O(n²) in the number of columns, and it is called
		/// again for each row.
		/// </summary>
		private DataGridViewColumn[] GetListColumnDisplay(){
			int n = 0;
			
			SortedList ColIndex = new SortedList();
			SortedList oSort = new SortedList();
			
			foreach (DataGridViewColumn cl in Grid.Columns ){
				if (cl.Visible){
					n++;
					// cerco la colonna visibile piu a sx
					DataGridViewColumn Col = null;
					foreach (DataGridViewColumn cl2 in Grid.Columns ){
						if (cl2.Visible){
							if (!ColIndex.ContainsKey(cl2.DisplayIndex)){
								if (Col == null || cl2.DisplayIndex< Col.DisplayIndex ){
									Col = cl2;
								}
							}
						}
					}
					if (Col==null){
						break;
					}else{
						ColIndex.Add(Col.DisplayIndex,true);
						oSort.Add(oSort.Count,Col);
					}
				}
			}
			
			DataGridViewColumn[] oCols = new DataGridViewColumn[oSort.Count];
			
			foreach(System.Collections.DictionaryEntry st in oSort){
				oCols[System.Convert.ToInt32(st.Key)] = (DataGridViewColumn)st.Value;
			}
			
			return oCols;
		}
		
		/// <summary>
		/// Column widths are percentages of the total on-screen width of the visible columns.
		/// Example: widths 50, 150 and 200 become 12.5, 37.5 and 50. If there are no visible
		/// columns, or their total width is zero, this fails.
		/// </summary>
		private PdfPTable GetHeaderBody(){
			float TotalWidth = 0;
			// Ciclo per calcolare la larghezza di tutte le colonne, roba che mi serve
			// per determinare le relative rispettive percentuali
			foreach (DataGridViewColumn cl in GetListColumnDisplay() ){
					TotalWidth += cl.Width ;
			}
			// Predisposizione del tavoletto dell'array delle larghezze di colonna
			float[] Cols = new float[GetListColumnDisplay().Length];
			int ic = 0;
			// Ciclo per assegnare in % al tavoletto dell'array delle larghezze di colonna
			// la larghezza percentuale della colonna stessa
			foreach (DataGridViewColumn cl in GetListColumnDisplay() ){
				Cols[ic] = cl.Width * 100 / TotalWidth;
				ic++;
			}
			
			// Creo la tabella vera e propria 
			PdfPTable Tab = new PdfPTable(Cols);
			Tab.WidthPercentage = 		100;
			Tab.TotalWidth = GetWidthPrintArea();
			Tab.DefaultCell.BorderColor = new BaseColor(System.Drawing.Color.Black);
			Tab.DefaultCell.BorderWidth = 1;
			
			
			iTextSharp.text.Font oFontBold23 = oPdfDoc.GetFont(System.Drawing.FontStyle.Bold, 14);
			iTextSharp.text.Font oFont = oPdfDoc.GetFont(System.Drawing.FontStyle.Regular, 8);
			iTextSharp.text.Font oFontBold = oPdfDoc.GetFont(System.Drawing.FontStyle.Bold, 10);
			
			// Riga di Intestazione tabella
			{
				PdfPCell oCell;
				
				int i = 0;
				DataGridViewColumn[] ListColumn = GetListColumnDisplay();
				foreach (DataGridViewColumn cl in ListColumn ){
					string sh = cl.Name;
					if (cl.HeaderText.Trim()!=""){
						sh = cl.HeaderText;
					}
					oCell = GetDeafultCell(false, sh, oFont,1); 
					// The first column gets a 1-point left edge. Inner separators are 0.5 points.
					// The last column closes the box with a 1-point right edge.
					if (i == 0){
						oCell.Border =  PdfPCell.NO_BORDER | PdfPCell.TOP_BORDER | PdfPCell.BOTTOM_BORDER | PdfPCell.LEFT_BORDER ;
						oCell.BorderWidthLeft = 1;
					}else if (i < ListColumn.Length-1){
						oCell.Border =  PdfPCell.NO_BORDER | PdfPCell.TOP_BORDER | PdfPCell.BOTTOM_BORDER | PdfPCell.LEFT_BORDER ;
						oCell.BorderWidthLeft = 0.5f;
					}else{
						oCell.Border =  PdfPCell.BOX ;
						oCell.BorderWidthLeft = 0.5f;
						oCell.BorderWidthRight = 1;
					}
					oCell.BorderWidthTop = 1;
					Tab.AddCell(oCell);
					i++;
				}
			}
			
			return Tab;
			
		}
		
		/// <summary>
		/// Uses the same width rule as GetHeaderBody, so header and body columns line up. Rows are
		/// added later by AddRowBody.
		/// </summary>
		private PdfPTable GetTabBody(){
			float TotalWidth = 0;
			// Ciclo per calcolare la larghezza di tutte le colonne, roba che mi serve
			// per determinare le relative rispettive percentuali
			foreach (DataGridViewColumn cl in GetListColumnDisplay() ){
					TotalWidth += cl.Width ;
			}
			// Predisposizione del tavoletto dell'array delle larghezze di colonna
			float[] Cols = new float[GetListColumnDisplay().Length];
			int ic = 0;
			// Ciclo per assegnare in % al tavoletto dell'array delle larghezze di colonna
			// la larghezza percentuale della colonna stessa
			foreach (DataGridViewColumn cl in GetListColumnDisplay() ){
				Cols[ic] = cl.Width * 100/ TotalWidth ;
				ic++;
			}
			
			// Creo la tabella vera e propria 
			PdfPTable Tab = new PdfPTable(Cols);
			Tab.WidthPercentage = 		100;
			Tab.TotalWidth = GetWidthPrintArea();
			Tab.DefaultCell.BorderColor = new BaseColor(System.Drawing.Color.Black);
			Tab.DefaultCell.BorderWidth = 1;
			
			return Tab;
			
		}
		
		private void AddRowBody(PdfPTable oTab, DataGridViewRow oRow,bool lLastRow){

			PdfPCell oCell;		
			
			iTextSharp.text.Font oFontBold = oPdfDoc.GetFont(System.Drawing.FontStyle.Bold, 8); 
			iTextSharp.text.Font oFont = oPdfDoc.GetFont(System.Drawing.FontStyle.Regular, 6);
			int i = 0;
			DataGridViewColumn[] ListColumn = GetListColumnDisplay();
			foreach (DataGridViewColumn cl in ListColumn ){
				string sr = "";
				
				// The cell is looked up by column Name. Columns must therefore have unique,
				// non-empty names.
				DataGridViewCell oCel = oRow.Cells[cl.Name];
				iTextSharp.text.Image imgBarCode = null;

				object oValue = null;
				// Verifico se è stata personalizzata la visualizzazione del dato
				if (GetFormattedValue==null || !GetFormattedValue(oPdfDoc,Grid,oCel,out oValue) ){

					if (oCel.Value != null){
						
						// Prendo come default la formattazione del dato
						sr = oCel.FormattedValue.ToString(); 
						// Se vi è il codice a barre, allora carico il campo 
						// come immagine del codice a barre
						if (ListBarCodeField!=null && ListBarCodeField.ContainsKey(cl.Name)){
							string BarCodeType = ListBarCodeField[cl.Name].ToString();
							if (BarCodeType.Trim()!=""){
								imgBarCode = clsPdfDocument.GetBarcode(oPdfDoc.Writer , sr,BarCodeType,0f);
							}
						}
					}
				}
				
				// When the first column is blank, it gets EmptyChar so that the row keeps a text
				// line and a height.
				if (i == 0 && sr.Trim()==""){
					sr = EmptyChar;
				}
				
				oCell = GetDeafultCell(false); 
				
	
				

				// Priority for cell content: custom element first, then the barcode image, then
				// formatted text.
				if (oValue != null){
					oCell.AddElement((IElement) oValue);
				}else if (imgBarCode!=null){
					oCell.AddElement(imgBarCode);
					
					// Il codice a barre non può partire subito sopra il bordo 
					// o altri elementi, serve una distanza di riferimento
					int dist = 5;
					if (oCell.PaddingLeft < dist){
						oCell.PaddingLeft = dist;
					}
					if (oCell.PaddingRight < dist){
						oCell.PaddingRight = dist;
					}
					if (oCell.PaddingTop < dist){
						oCell.PaddingTop = dist;
					}
					if (oCell.PaddingBottom < dist){
						oCell.PaddingBottom = dist;
					}
	
				}else{
					Paragraph Para;
					
					Para = new Paragraph(sr,oFontBold);
					// Alignment comes from the first level that is set: the cell style, then the
					// column's DefaultCellStyle, then the CellTemplate style. If none is set, the
					// text is left-aligned. Only the horizontal part is used.
					if (oCel.Style!=null && oCel.Style.Alignment != DataGridViewContentAlignment.NotSet){
						switch (oCel.Style.Alignment){
							case DataGridViewContentAlignment.TopLeft:
							case DataGridViewContentAlignment.MiddleLeft:
							case DataGridViewContentAlignment.BottomLeft:
								Para.Alignment = PdfPCell.ALIGN_LEFT;
								break;
								
							case DataGridViewContentAlignment.TopRight:
							case DataGridViewContentAlignment.MiddleRight:
							case DataGridViewContentAlignment.BottomRight:
								Para.Alignment = PdfPCell.ALIGN_RIGHT;
								break;

							case DataGridViewContentAlignment.TopCenter:
							case DataGridViewContentAlignment.MiddleCenter:
							case DataGridViewContentAlignment.BottomCenter:
								Para.Alignment = PdfPCell.ALIGN_CENTER;
								break;
						}
					}else if (cl.DefaultCellStyle!=null && cl.DefaultCellStyle.Alignment != DataGridViewContentAlignment.NotSet){
						switch (cl.DefaultCellStyle.Alignment){
							case DataGridViewContentAlignment.TopLeft:
							case DataGridViewContentAlignment.MiddleLeft:
							case DataGridViewContentAlignment.BottomLeft:
								Para.Alignment = PdfPCell.ALIGN_LEFT;
								break;
								
							case DataGridViewContentAlignment.TopRight:
							case DataGridViewContentAlignment.MiddleRight:
							case DataGridViewContentAlignment.BottomRight:
								Para.Alignment = PdfPCell.ALIGN_RIGHT;
								break;

							case DataGridViewContentAlignment.TopCenter:
							case DataGridViewContentAlignment.MiddleCenter:
							case DataGridViewContentAlignment.BottomCenter:
								Para.Alignment = PdfPCell.ALIGN_CENTER;
								break;
						}
					}else if (cl.CellTemplate!=null && cl.CellTemplate.Style!=null && cl.CellTemplate.Style.Alignment != DataGridViewContentAlignment.NotSet){
						switch (cl.CellTemplate.Style.Alignment){
							case DataGridViewContentAlignment.TopLeft:
							case DataGridViewContentAlignment.MiddleLeft:
							case DataGridViewContentAlignment.BottomLeft:
								Para.Alignment = PdfPCell.ALIGN_LEFT;
								break;
								
							case DataGridViewContentAlignment.TopRight:
							case DataGridViewContentAlignment.MiddleRight:
							case DataGridViewContentAlignment.BottomRight:
								Para.Alignment = PdfPCell.ALIGN_RIGHT;
								break;

							case DataGridViewContentAlignment.TopCenter:
							case DataGridViewContentAlignment.MiddleCenter:
							case DataGridViewContentAlignment.BottomCenter:
								Para.Alignment = PdfPCell.ALIGN_CENTER;
								break;
						}
					}else {
						Para.Alignment = PdfPCell.ALIGN_LEFT;
					}
					oCell.AddElement(Para);
					
				}

				// bordi della cella
				if (i == 0){
					// The body rows have only vertical borders. The bottom edge is drawn only on
					// the grid's last row, and at page breaks in PrintToFile.
					if (lLastRow){
						oCell.Border = PdfPCell.NO_BORDER | PdfPCell.LEFT_BORDER | PdfPCell.BOTTOM_BORDER ;
						oCell.BorderWidthBottom = 1;
					}else{
						oCell.Border = PdfPCell.NO_BORDER | PdfPCell.LEFT_BORDER ;
					}
					oCell.BorderWidthLeft = 1;
				}else if (i < ListColumn.Length-1){
					if (lLastRow){
						oCell.Border =  PdfPCell.NO_BORDER | PdfPCell.BOTTOM_BORDER | PdfPCell.LEFT_BORDER;
						oCell.BorderWidthBottom = 1;
					}else{
						oCell.Border =  PdfPCell.NO_BORDER | PdfPCell.LEFT_BORDER;
					}
				}else{
					if (lLastRow){
						oCell.Border =  PdfPCell.NO_BORDER | PdfPCell.RIGHT_BORDER | PdfPCell.BOTTOM_BORDER | PdfPCell.LEFT_BORDER ;
						oCell.BorderWidthBottom = 1;
					}else{
						oCell.Border =  PdfPCell.NO_BORDER | PdfPCell.RIGHT_BORDER | PdfPCell.LEFT_BORDER ;
					}
					oCell.BorderWidthRight = 1;
				}
				
				
				
				oTab.AddCell(oCell);
				i++;
			}
		}
		
		
		
		
	}
}
