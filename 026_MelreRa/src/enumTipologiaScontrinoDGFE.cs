/*
 * Filter for DGFE ticket types; 0 selects all, and value 2 has no member.
 */
using System.Runtime.InteropServices;

namespace MelreRa {
    [Guid("BDFF2FE3-65EA-4C83-B1B0-7646DFAC7A52")]
    public enum enumTipologiaScontrinoDGFE {
        DGFE_ALL = 0,
        DGFE_ONLY_FISCAL = 1,
        DGFE_ONLY_ACCESS_TICKET = 3,
        DGFE_ONLY_CREDIT_NOTE = 4,
        DGFE_ONLY_Z_REPORT = 5
    }
}
