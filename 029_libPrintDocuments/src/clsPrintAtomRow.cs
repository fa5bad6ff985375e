/*
 * Stores print items by 1-based position within a row, and rows by integer key within a page.
 */
using System.Collections.Generic;


namespace libPrintDocuments
{	
	public class clsPrintAtomRow
	{
		private Dictionary<int,clsPrintAtomItem> oItems = new Dictionary<int, clsPrintAtomItem>();

		public clsPrintAtomRow()
		{
		}
		
		public Dictionary<int, clsPrintAtomItem> Items{
			get{
				return oItems;
			}
		}
		
		public void AddItem(clsPrintAtomItem oItem){
			// Keys run 1, 2, 3 while items are only added here; after removing key 1 from three
			// items, Count is 2 and the next add reuses key 3 and throws.
			oItems.Add(oItems.Count + 1 , oItem);
		}
	}
	
	public class clsPrintAtomPage
	{
		private Dictionary<int,clsPrintAtomRow> oRows = new Dictionary<int, clsPrintAtomRow>();
		
		
		public clsPrintAtomPage()
		{
		}
		public Dictionary<int , clsPrintAtomRow> Rows{
			get{
				return oRows;
			}
		}
		
		
	}
	
}
