/*
 * Display alignment: right is 1 and left is 2, under the name ALIGH_LEFT.
 */
using System.Runtime.InteropServices;

namespace MelreRa {
    [Guid("E702A778-4DBD-47AD-9E0F-7888D7B81FF2")]
    public enum enum_EPS_DISPLAY_ALIGNMENT {
        ALIGN_RIGHT = 1,
        ALIGH_LEFT = 2
    }
}
