/*
 * Report mode: 0 prints and 1 reads.
 */
using System.Runtime.InteropServices;

namespace MelreRa {
    [Guid("FDAD3330-2F1D-4680-9180-BFB630272DE6")]
    public enum enum_EPS_REPORT {
        REPORT_PRINT = 0,
        REPORT_READ = 1
    }
}
