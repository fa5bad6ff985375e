using System.ComponentModel;
namespace ImportazioneGenerica
{

    /// <summary>
    /// classe di un item di un modello
    /// </summary>
    public class clsItemModello
    {

        /// <summary>
        /// Hidden from bound views. CheckContainInfo matches items on this code.
        /// </summary>
        [Browsable(false)]
        public string CodiceInformazione { set; get; }

        public string NomeInformazione { set; get; }
        /// <summary>
        /// Spreadsheet column this item is read from.
        /// </summary>
        public long Colonna { set; get; }
        public bool Chiave { set; get; }
        public bool Proprieta { set; get; }
    }
}
