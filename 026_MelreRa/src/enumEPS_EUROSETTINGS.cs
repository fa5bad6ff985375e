using System.Runtime.InteropServices;

namespace MelreRa {
    [Guid("4F7C54D2-C2DB-4486-87DC-2608E9EA5F08")]
    public enum enumEPS_EUROSETTINGS {
        EPS_EUROSETTINGS_UNKNOWN = 0,
        EPS_EUROSETTINGS_LIRE = 1,
        EPS_EUROSETTINGS_EURO = 2
    }
}
