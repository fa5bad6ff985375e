/*
 * Paper target; EPS_SCONTRINO_GIORNALE is 3, the sum of the other two values, 1 and 2.
 */
using System.Runtime.InteropServices;

namespace MelreRa {
    [Guid("258F14FD-7518-4A2E-8A45-E46D8E460FA1")]
    public enum enumEPS_PAPER {
        EPS_SCONTRINO = 1,
        EPS_GIORNALE = 2,
        EPS_SCONTRINO_GIORNALE = 3
    }
}
