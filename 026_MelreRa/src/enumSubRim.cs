/*
 * Chooses SUBTOTAL as 1 or RIM as 2; 0 has no name.
 */
using System.Runtime.InteropServices;

namespace MelreRa {
    [Guid("059AE2A4-8C87-4939-8CED-086947D41245")]
    public enum enumSubRim {
        SUBTOTAL = 1,
        RIM = 2
    }
}
