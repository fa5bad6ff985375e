/*
 * Holds one printable column's field code, header text, width percentage and alignment, and
 * converts that alignment to the horizontal code used by the PDF output: 0 left, 1 center, 2
 * right.
 */
using System;
using System.Drawing;
using System.Globalization;

namespace libPrintDocuments
{
    public class clsItemConfigCell
    {
        public string CodiceCampo = "";
        public string Descrizione = "";
        public int Percentuale;
        public ContentAlignment Align = ContentAlignment.MiddleCenter;

        public clsItemConfigCell()
        {
        }

        public clsItemConfigCell(string cCodiceCampo, string cDescrizione, int nPercentuale, ContentAlignment nAlign)
        {
            CodiceCampo = cCodiceCampo;
            Descrizione = cDescrizione;
            // A blank description is derived from the field code: underscores become spaces, then
            // the text is lower-cased and title-cased, so "TOT_NETTO" becomes "Tot Netto".
            if (Descrizione.Trim() == "")
                Descrizione = CultureInfo.CurrentCulture.TextInfo.ToTitleCase(CodiceCampo.Replace("_", " ").ToLower());
            Percentuale = nPercentuale;
            Align = nAlign;
        }

        public int PdfAling
        {
            get { return GetPdfAlign(Align); }
        }


        /// <summary>
        /// Only the horizontal part of the alignment counts and the vertical position is dropped,
        /// so TopRight, MiddleRight and BottomRight all give 2. A value outside the nine named
        /// members keeps the starting 1 (center).
        /// </summary>
        public static int GetPdfAlign(ContentAlignment nAlign)
        {
            int nHAlign = 1; //1= center,2=right
            switch (nAlign)
            {
                case ContentAlignment.TopLeft:
                case ContentAlignment.MiddleLeft:
                case ContentAlignment.BottomLeft:
                    nHAlign = 0;
                    break;
                case ContentAlignment.TopCenter:
                case ContentAlignment.MiddleCenter:
                case ContentAlignment.BottomCenter:
                    nHAlign = 1;
                    break;
                case ContentAlignment.TopRight:
                case ContentAlignment.MiddleRight:
                case ContentAlignment.BottomRight:
                    nHAlign = 2;
                    break;
            }
            return nHAlign;
        }

    }
}
