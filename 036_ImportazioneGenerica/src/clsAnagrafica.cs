/*
 * Plain data record holding a long id, a description that starts empty, and a category id.
 */
namespace ImportazioneGenerica
{
    /// <summary>
    /// classe anagrafica
    /// </summary>
    public class clsAnagrafica
    {
        public long IdAnagrafica;
        public string Descr = "";
        public long IdCategoria;
    }
}
