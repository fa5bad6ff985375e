using System.Collections.Generic;
using System.ComponentModel;

namespace ImportazioneGenerica
{
    /// <summary>
    /// classe di un modello di importazione
    /// </summary>
    public class clsModello
    {
        /// <summary>
        /// Hidden from property grids and bound grids; 0 means the template has not been stored
        /// yet.
        /// </summary>
        [Browsable(false)]
        public long IdModello { set; get; }
        public string Descrizione { set; get; }
        /// <summary>
        /// A field, not a property, so data binding does not list it as a column.
        /// </summary>
        public List<clsItemModello> Items;

        [Browsable(false)]
        public bool Updated { set; get; }

        /// <summary>
        /// costruttore classe
        /// </summary>
        public clsModello()
        {
            IdModello = 0;
            Descrizione = "";
            Items = new List<clsItemModello>();
            Updated = false;
        }

        /// <summary>
        /// restituisce se il modello contiene una determinata informazione
        /// </summary>
        /// <param name="CodiceInformazione"></param>
        /// <returns></returns>
        public bool CheckContainInfo(string CodiceInformazione)
        {
            bool Contains = false;

            // Comparison is ordinal and case-sensitive. An empty list returns false, and the loop
            // stops at the first match.
            foreach (clsItemModello i in Items)
            {
                if (i.CodiceInformazione == CodiceInformazione)
                {
                    Contains = true;
                    break;
                }
            }

            return Contains;
        }


    }
}
