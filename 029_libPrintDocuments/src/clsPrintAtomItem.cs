/*
 * Holds one printable element: a box size, a type tag, the value to print, a type-specific extra
 * value such as the barcode type, and font size and style. Its constructors copy another item, set
 * every field, or build a text item tagged "TEXT" or a barcode item tagged "BARCODE".
 */
using System.Drawing;
using System.Drawing.Drawing2D;

namespace libPrintDocuments
{	
	/// <summary>
	/// Elemento di stampa (testo o codice a barre) con dimensioni e font.
	/// </summary>
	public class clsPrintAtomItem
	{
		public Size BoxSize = new Size(0,0);
		public string ItemType = "";
		public string ItemTypeValue = "";
		public string ItemValue = "";
		
		public int FontSize;
		public FontStyle FontStyle;
		
		public clsPrintAtomItem()
		{
		}
		public clsPrintAtomItem(clsPrintAtomItem oItemToClone)
		{
			this.BoxSize = new  Size(oItemToClone.BoxSize.Width ,oItemToClone.BoxSize.Height );
			this.ItemType = oItemToClone.ItemType;
			this.ItemValue = oItemToClone.ItemValue;
			this.ItemTypeValue = oItemToClone.ItemTypeValue;
			this.FontSize = oItemToClone.FontSize;
			this.FontStyle = oItemToClone.FontStyle ;
		}
		public clsPrintAtomItem(Size oSize,string cItemType,string cItemValue,string cItemTypeValue,int nFontSize,FontStyle oFontStyle)
		{
			this.BoxSize = oSize;
			this.ItemType = cItemType;
			this.ItemValue = cItemValue;
			this.ItemTypeValue = cItemTypeValue;
			this.FontSize = nFontSize;
			this.FontStyle = oFontStyle;
		}
		public clsPrintAtomItem(Size oSize,string cTextValue,int nFontSize,FontStyle oFontStyle)
		{
			this.BoxSize = oSize;
			this.ItemType = "TEXT";
			this.ItemValue = cTextValue;
			this.FontSize = nFontSize;
			this.FontStyle = oFontStyle;
		}
		public clsPrintAtomItem(Size oSize,string cBarCodeValue,string cBarCodeType)
		{
			this.BoxSize = oSize;
			// Barcode items leave FontSize at 0 and FontStyle at its default value, since this
			// constructor never sets them.
			this.ItemType = "BARCODE";
			this.ItemValue = cBarCodeValue;
			this.ItemTypeValue = cBarCodeType;
		}
	}
}
