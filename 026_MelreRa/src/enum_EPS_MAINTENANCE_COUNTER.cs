/*
 * One of four maintenance counters, numbered 1 to 4, with no member at 0.
 */
using System.Runtime.InteropServices;

namespace MelreRa {
    [Guid("2FCF788B-EAD8-4440-80B0-7DB7FDD57B3F")]
    public enum enum_EPS_MAINTENANCE_COUNTER {
        ROW = 1,
        THERMAL_HEAD = 2,
        NUMBER_OF_CUT = 3,
        PRINTING_TIME = 4
    }
}
