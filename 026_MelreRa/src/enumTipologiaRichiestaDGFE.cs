/*
 * DGFE request kind: 0 prints and 1 reads.
 */
using System.Runtime.InteropServices;

namespace MelreRa {
    [Guid("D89C97C1-A0C4-4B6C-B044-C244EA3B071E")]
    public enum enumTipologiaRichiestaDGFE {
        DGFE_PRINT = 0,
        DGFE_READ = 1
    }
}
