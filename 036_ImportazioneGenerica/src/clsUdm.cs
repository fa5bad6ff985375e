/*
 * Plain data record: long id and scale, plus description and abbreviation strings starting empty.
 */
namespace ImportazioneGenerica
{

    /// <summary>
    /// classe udm
    /// </summary>
    public class clsUdm
    {
        public long IdUdm;
        public string Descr = "";
        public string Sigla = "";
        public long ScalaUdm;
    }
}
