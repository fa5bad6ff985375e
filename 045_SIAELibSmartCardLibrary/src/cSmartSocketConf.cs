/*
 * Attaches a start mode string to a socket's row id.
 */
namespace SIAELib.SmartCardLibrary
{
    public class cSmartSocketConf
    {
        public long Idsocket { get; set; }

        public string StartMode { get; set; }

    }
}
