using iTextSharp.text;

namespace libPrintDocuments
{
    /// <summary>
    /// iText 5's Phrase.Trim, which the served iTextSharp port lacks: drops the whitespace-only
    /// chunks at both ends; False when nothing is left.
    /// </summary>
    public static class clsPhraseTrim
    {
        public static bool Trim(this Phrase oPhrase)
        {
            while (oPhrase.Count > 0 && IsWhitespace(oPhrase[0])) oPhrase.RemoveAt(0);
            while (oPhrase.Count > 0 && IsWhitespace(oPhrase[oPhrase.Count - 1])) oPhrase.RemoveAt(oPhrase.Count - 1);
            return oPhrase.Count > 0;
        }

        private static bool IsWhitespace(IElement oElement)
        {
            return oElement is Chunk oChunk && oChunk.Content.Trim().Length == 0 && (oChunk.Attributes == null || oChunk.Attributes.Count == 0);
        }
    }
}
