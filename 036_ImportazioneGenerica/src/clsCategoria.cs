/*
 * Plain data record of four long ids and two strings, description and external code, that start
 * empty rather than null.
 */
namespace ImportazioneGenerica
{
    /// <summary>
    /// classe categoria
    /// </summary>
    public class clsCategoria
    {
        public long IdCategoria;
        public long IdCategoriaParent;
        public long IdCategoriaSuperParent;
        public string Descr = "";
        public long IdStatistico;
        public string CodExtern = "";
    }
}
