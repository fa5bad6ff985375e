/*
 * Alignment choices; EpsLIGHTALIGN_LEFT is an alias that shares value 1 with EPS_ALIGN_SX.
 */
using System.Runtime.InteropServices;

namespace MelreRa {
    [Guid("84A42C6A-8731-4847-BADE-467A9A80F8C1")]
    public enum enumEPS_ALIGNLIGHT {
        EPS_ALIGN_DX = 2,
        EPS_ALIGN_SX = 1,
        EpsLIGHTALIGN_LEFT = EPS_ALIGN_SX
    }
}
