/*
 * Connection kind, serial or TCP; EPS_SERIAL is an alias of serial value 0.
 */
using System.Runtime.InteropServices;

namespace MelreRa {
    [Guid("23142FE3-5C00-42B8-A933-DAD4286C9248")]
    public enum enumEPS_COMM_MODALITY {
        EPS_SERIAL_COMM = 0,
        EPS_TCP_COMM = 1,
        EPS_SERIAL = EPS_SERIAL_COMM
    }
}
