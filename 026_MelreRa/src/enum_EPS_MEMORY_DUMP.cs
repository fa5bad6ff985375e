/*
 * Memory area for a dump: FLASH is 0, MF is 1 and RAM is 2.
 */
using System.Runtime.InteropServices;

namespace MelreRa {
    [Guid("3E0CB6DA-D6B7-4CA1-998B-B18DBD3917E8")]
    public enum enum_EPS_MEMORY_DUMP {
        FLASH = 0,
        MF = 1,
        RAM = 2
    }
}
