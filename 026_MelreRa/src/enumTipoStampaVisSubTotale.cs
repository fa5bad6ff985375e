/*
 * Subtotal mode, numbered 0 to 3: print and view, print only, view only, or get only.
 */
using System.Runtime.InteropServices;

namespace MelreRa {
    [Guid("49636160-35FD-4194-A3BF-AF0C78674577")]
    public enum enumTipoStampaVisSubTotale {
        PRINT_AND_VIEW = 0,
        PRINT_ONLY = 1,
        VIEW_ONLY = 2,
        GET_ONLY = 3
    }
}
