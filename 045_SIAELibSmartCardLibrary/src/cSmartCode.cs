/*
 * Keeps a card's PIN and PUK under its card id.
 */
namespace SIAELib.SmartCardLibrary
{
    public class cSmartCode
    {
        public long Idcard { get; set; }
        public string Pin { get; set; }
        public string Puk { get; set; }
    }
}
