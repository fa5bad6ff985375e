namespace ImportazioneGenerica
{
    /// <summary>
    /// classe di una proprieta articolo
    /// </summary>
    public class clsNomeProprietaArticolo
    {
        public long IdProprieta;
        public string Descr = "";
        /// <summary>
        /// Column name this property maps to.
        /// </summary>
        public string NomeColonna = "";
        public long IdTipoDato;
    }
}
